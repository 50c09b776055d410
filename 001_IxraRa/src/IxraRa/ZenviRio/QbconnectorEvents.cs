using System;

namespace IxraRa.ZenviRio {
	/// <summary>
	/// Carries the data for the Authorization event. The Fire method fills the internal fields, and
	/// only Accept is read back after the handlers return.
	/// </summary>
	public class QbconnectorAuthorizationEventArgs : EventArgs {
		
		/// <summary>
		/// Set from the engine's charset just before the event is raised. It is a public field, so
		/// a handler can overwrite it, but nothing here reads it back.
		/// </summary>
		public string Charset;

		
		/// <summary>
		/// The internal fields are written only by the Fire method in this assembly. Handlers see
		/// them through read-only properties, apart from Accept.
		/// </summary>
		internal string _ConnectionId;
		internal int _UserIndex;
		internal string _User;
		internal string _Password;
		/// <summary>
		/// Seeded from the caller's accept[0] before the handlers run. Its final value is copied
		/// back into that array, so it is the handler's only way to influence the outcome.
		/// </summary>
		internal bool _Accept;
		



		/// <summary>
		/// The connection's unique ID.
		/// </summary>
/// <remarks>
///  The ConnectionId holds the connection's unique ID.  Each connection is assigned a unique ID which you can use to distinguish between connections to the same port.  This ID will always correspond to the same connection, even as other connections are disconnected.    
/// </remarks>
		public string ConnectionId { 
			get {
				return _ConnectionId;
			}
		}

		/// <summary>
		/// The user's index in the AuthorizedUsers collection of the component.  Specifies the name of an authorized user.                  
		/// </summary>
/// <remarks>
///  The UserIndex parameter specifies the index of a user within the AuthorizedUsers collection.  It is also used in an indirect way to specify which user name has been provided by the client.  If the event returns a value of −<B>1</B> instead, use the User parameter instead.    
/// </remarks>
		public int UserIndex { 
			get {
				return _UserIndex;
			}
		}

		/// <summary>
		/// Specifies the name of an authorized user.                  
		/// </summary>
/// <remarks>
///  The User parameter specifies the name of an authorized user.  It is also used to specify which user has been provided by the client.<br/><br/>If you set the UserIndex to return a value different than −<B>1</B>, the component will automatically store in this parameter the name of the authorized user.    
/// </remarks>
		public string User { 
			get {
				return _User;
			}
		}

		/// <summary>
		/// The client's password.                  
		/// </summary>
/// <remarks>
///  The Password parameter specifies the password of a user.<br/><br/>If you set the UserIndex to return a value different than −<B>1</B>, the component will automatically store in this parameter the password of the authorized user.    
/// </remarks>
		public string Password { 
			get {
				return _Password;
			}
		}

		/// <summary>
		/// The return value of the event (the default value is true).                  
		/// </summary>
/// <remarks>
///  This parameter specifies the value the component will return as a response to the client.<br/><br/>Set it to <B>false</B> to reject the request.    
/// </remarks>
		public bool Accept { 
			get {
				return _Accept;
			}
			set {
				_Accept = value;
			}
		}



		/// <summary>
		/// Creates a new instance of QbconnectorAuthorizationEventArgs.
		/// </summary>
		public QbconnectorAuthorizationEventArgs() : base() {
		}



	}

	/// <summary>
	/// Carries the data for the Connected event. It is read-only for handlers, and nothing is
	/// copied back after they return.
	/// </summary>
	public class QbconnectorConnectedEventArgs : EventArgs {
		
		public string Charset;

		
		internal string _ConnectionId;
		/// <summary>
		/// Compared with StatusCode in the Disconnected event, here 0 pairs with an "OK"
		/// Description.
		/// </summary>
		internal int _StatusCode;
		internal string _Description;
		



		/// <summary>
		/// The connection's unique ID.                  
		/// </summary>
/// <remarks>
///  The ConnectionId holds the connection's unique ID.  Each connection is assigned a unique ID which you can use to distinguish between connections to the same port.  This ID will always correspond to the same connection, even as other connections are disconnected.    
/// </remarks>
		public string ConnectionId { 
			get {
				return _ConnectionId;
			}
		}

		/// <summary>
		/// When Description indicates success, is 0. Otherwise, holds an error code.     
		/// </summary>
/// <remarks>
///  StatusCode will be <B>0</B> if the body receive is completed successfully. Otherwise, it specifies a failure and the error code is provided in StatusCode.    
/// </remarks>
		public int StatusCode { 
			get {
				return _StatusCode;
			}
		}

		/// <summary>
		/// A description of the event. On success, the keyword &quot;OK&quot; is returned.   
		/// </summary>
/// <remarks>
///  If the client is connected successfully, Description will be "<B>OK</B>".<br/><br/>On a failure, this parameter provides information about the failure.    
/// </remarks>
		public string Description { 
			get {
				return _Description;
			}
		}




		/// <summary>
		/// Creates a new instance of QbconnectorConnectedEventArgs.
		/// </summary>
		public QbconnectorConnectedEventArgs() : base() {
		}



	}

	/// <summary>
	/// Carries the data for ConnectionRequest. It is raised before a connection ID exists, so only
	/// the remote address and port are given.
	/// </summary>
	public class QbconnectorConnectionRequestEventArgs : EventArgs {
		
		public string Charset;

		
		internal string _Address;
		internal int _Port;
		/// <summary>
		/// Seeded from accept[0]. Setting it to false in a handler is written back to the caller's
		/// array after every handler has run.
		/// </summary>
		internal bool _Accept;
		



		/// <summary>
		/// The address of the client making the request for connection. 
		/// </summary>
/// <remarks>
///  This parameter contains the IP address of the remote host making the connection request.    
/// </remarks>
		public string Address { 
			get {
				return _Address;
			}
		}

		/// <summary>
		/// The port of the client making the request for connection.
		/// </summary>
/// <remarks>
///  The port of the client making the connection request is reported in this parameter.    
/// </remarks>
		public int Port { 
			get {
				return _Port;
			}
		}

		/// <summary>
		/// The return value of the event (the default value is true).
		/// </summary>
/// <remarks>
///  This parameter can be used to reject the connection.  Set this parameter to <B>false</B> to refuse the connection.    
/// </remarks>
		public bool Accept { 
			get {
				return _Accept;
			}
			set {
				_Accept = value;
			}
		}



		/// <summary>
		/// Creates a new instance of QbconnectorConnectionRequestEventArgs.
		/// </summary>
		public QbconnectorConnectionRequestEventArgs() : base() {
		}



	}

	/// <summary>
	/// Carries the data for the Disconnected event. Nothing is copied back from it.
	/// </summary>
	public class QbconnectorDisconnectedEventArgs : EventArgs {
		
		public string Charset;

		
		internal string _ConnectionId;
		internal int _StatusCode;
		internal string _Description;
		



		/// <summary>
		/// The connection's unique ID.                 
		/// </summary>
/// <remarks>
///  The ConnectionId holds the connection's unique ID.  Each connection is assigned a unique ID which you can use to distinguish between connections to the same port.  This ID will always correspond to the same connection, even as other connections are disconnected.    
/// </remarks>
		public string ConnectionId { 
			get {
				return _ConnectionId;
			}
		}

		/// <summary>
		/// When Description indicates success, is 0. Otherwise, holds an error code.    
		/// </summary>
/// <remarks>
///  StatusCode will be <B>0</B> if the connection closes successfully. Otherwise, StatusCode specifies a failure and the error code is provided in StatusCode.    
/// </remarks>
		public int StatusCode { 
			get {
				return _StatusCode;
			}
		}

		/// <summary>
		/// A description of the event. On success, the keyword &quot;OK&quot; is returned.    
		/// </summary>
/// <remarks>
///  Description will contain "<B>OK</B>" if the component's connection is successfully closed.<br/><br/>On a failure, Description will contain information about the failure.    
/// </remarks>
		public string Description { 
			get {
				return _Description;
			}
		}




		/// <summary>
		/// Creates a new instance of QbconnectorDisconnectedEventArgs.
		/// </summary>
		public QbconnectorDisconnectedEventArgs() : base() {
		}



	}

	/// <summary>
	/// Carries the data for the Error event. It is filled both by FireError and by
	/// ReportEventError. The second path leaves ConnectionId and Charset unset, so handlers may see
	/// null in both.
	/// </summary>
	public class QbconnectorErrorEventArgs : EventArgs {
		
		public string Charset;

		
		internal string _ConnectionId;
		internal int _ErrorCode;
		internal string _Description;
		



		/// <summary>
		/// The connection's unique ID.    
		/// </summary>
		public string ConnectionId { 
			get {
				return _ConnectionId;
			}
		}

		/// <summary>
		/// The error code.    
		/// </summary>
/// <remarks>
///  ErrorCode is a code uniquely identifying the error.    
/// </remarks>
		public int ErrorCode { 
			get {
				return _ErrorCode;
			}
		}

		/// <summary>
		/// A description corresponding to the error code. 
		/// </summary>
/// <remarks>
///  Description is a textual description of the error.    
/// </remarks>
		public string Description { 
			get {
				return _Description;
			}
		}




		/// <summary>
		/// Creates a new instance of QbconnectorErrorEventArgs.
		/// </summary>
		public QbconnectorErrorEventArgs() : base() {
		}



	}

	/// <summary>
	/// Carries one client header per event, as a name and value pair.
	/// </summary>
	public class QbconnectorHeaderEventArgs : EventArgs {
		
		public string Charset;

		
		internal string _ConnectionId;
		internal string _Header;
		internal string _Value;
		



		/// <summary>
		/// The connection's unique ID.    
		/// </summary>
/// <remarks>
///  The ConnectionId holds the connection's unique ID.  Each connection is assigned a unique ID which you can use to distinguish between connections to the same port.  This ID will always correspond to the same connection, even as other connections are disconnected.    
/// </remarks>
		public string ConnectionId { 
			get {
				return _ConnectionId;
			}
		}

		/// <summary>
		/// The name of the HTTP header.    
		/// </summary>
		public string Header { 
			get {
				return _Header;
			}
		}

		/// <summary>
		/// The value for the specified HTTP header.    
		/// </summary>
		public string Value { 
			get {
				return _Value;
			}
		}




		/// <summary>
		/// Creates a new instance of QbconnectorHeaderEventArgs.
		/// </summary>
		public QbconnectorHeaderEventArgs() : base() {
		}



	}

	/// <summary>
	/// Carries a client request. UserIndex refers to the AuthorizedUsers collection at the time the
	/// event is raised.
	/// </summary>
	public class QbconnectorRequestEventArgs : EventArgs {
		
		public string Charset;

		
		internal string _ConnectionId;
		internal int _UserIndex;
		internal string _Request;
		



		/// <summary>
		/// The connection's unique ID.      
		/// </summary>
/// <remarks>
///  The ConnectionId parameter holds the connection's unique ID.  Each connection is assigned a unique ID which you can use to distinguish between connections to the same port.  This ID will always correspond to the same connection, even as other connections are disconnected.    
/// </remarks>
		public string ConnectionId { 
			get {
				return _ConnectionId;
			}
		}

		/// <summary>
		/// Index of the authorized user that made the request.           
		/// </summary>
/// <remarks>
///  This parameter is an index to the AuthorizedUsers collection, specifying the user that made the request.    
/// </remarks>
		public int UserIndex { 
			get {
				return _UserIndex;
			}
		}

		/// <summary>
		/// The request's XML data.        
		/// </summary>
/// <remarks>
///  This parameter specifies the request that the client sent to the server.    
/// </remarks>
		public string Request { 
			get {
				return _Request;
			}
		}




		/// <summary>
		/// Creates a new instance of QbconnectorRequestEventArgs.
		/// </summary>
		public QbconnectorRequestEventArgs() : base() {
		}



	}

	/// <summary>
	/// Carries the response sent back to a client. It is read-only, so changing it here does not
	/// alter what is sent.
	/// </summary>
	public class QbconnectorResponseEventArgs : EventArgs {
		
		public string Charset;

		
		internal string _ConnectionId;
		internal int _UserIndex;
		internal string _Response;
		



		/// <summary>
		/// The connection's unique ID.        
		/// </summary>
/// <remarks>
///  The ConnectionId parameter holds the connection's unique ID.  Each connection is assigned a unique ID which you can use to distinguish between connections to the same port.  This ID will always correspond to the same connection, even as other connections are disconnected.    
/// </remarks>
		public string ConnectionId { 
			get {
				return _ConnectionId;
			}
		}

		/// <summary>
		/// Index of authorized user that should receive this response.          
		/// </summary>
/// <remarks>
///  The index of the authorized user that made the request.    
/// </remarks>
		public int UserIndex { 
			get {
				return _UserIndex;
			}
		}

		/// <summary>
		/// The response XML data.      
		/// </summary>
/// <remarks>
///  This is the response XML data that the server sent back to the client.    
/// </remarks>
		public string Response { 
			get {
				return _Response;
			}
		}




		/// <summary>
		/// Creates a new instance of QbconnectorResponseEventArgs.
		/// </summary>
		public QbconnectorResponseEventArgs() : base() {
		}



	}

	/// <summary>
	/// Carries the client certificate data for SSLClientAuthentication. Only Accept flows back to
	/// the caller.
	/// </summary>
	public class QbconnectorSSLClientAuthenticationEventArgs : EventArgs {
		
		public string Charset;

		
		internal string _ConnectionId;
		/// <summary>
		/// Holds the same array reference the engine passed in. The shown code makes no copy, so
		/// handlers should not change its contents.
		/// </summary>
		internal byte[] _CertEncodedB;
		internal string _CertSubject;
		internal string _CertIssuer;
		internal string _Status;
		/// <summary>
		/// Seeded from accept[0] and written back after the handlers run. It is the only writable
		/// member of this class.
		/// </summary>
		internal bool _Accept;
		



		/// <summary>
		/// The connection's unique ID.    
		/// </summary>
/// <remarks>
///  Each connection is assigned a unique ID that you can use to distinguish between connections to the same port.  This ID will always correspond to the same connection, even as other connections are disconnected.    
/// </remarks>
		public string ConnectionId { 
			get {
				return _ConnectionId;
			}
		}

		/// <summary>
		/// The encoded client certificate, exposed as the very array handed to the Fire method.
		/// </summary>
		public byte[] CertEncodedB { 
			get {
				return _CertEncodedB;
			}
		}

		/// <summary>
		/// A string that represents the entity associated with this certificate.                       
		/// </summary>
/// <remarks>
///  Use the CertSubject parameter to obtain a string that represents the entity associated with the certificate.<br/><br/><i>S</i> = State or province name<br/><i>CN</i> = Common name (e.g. domain name such as www.myserver.com)<br/><i>C</i> = Country<br/><i>E</i> = Email address of the entity represented by the certificate<br/><i>O</i> = Organization name<br/><i>OU</i> = Organization Unit name<br/><i>L</i> = Locality<br/><br/>Each <i>keyword</i> will be preceded by a back-slash (e.g. <i>/CN=www.server.com/O=Server</i>)    
/// </remarks>
		public string CertSubject { 
			get {
				return _CertSubject;
			}
		}

		/// <summary>
		/// A string representing the issuer of this certificate (i.e. the certifying authority).                       
		/// </summary>
/// <remarks>
///  Use the CertIssuer parameter to retrieve a string representing the issuer of the certificate (i.e. the certifying authority).<br/><br/><i>S</i> = State or province name<br/><i>CN</i> = Common name (e.g. domain name such as www.myserver.com)<br/><i>C</i> = Country<br/><i>E</i> = Email address of the entity represented by the certificate<br/><i>O</i> = Organization name<br/><i>OU</i> = Organization Unit name<br/><i>L</i> = Locality<br/><br/>Each <i>keyword</i> will be preceded by a back-slash (e.g. <i>/CN=www.server.com/O=Server</i>)    
/// </remarks>
		public string CertIssuer { 
			get {
				return _CertIssuer;
			}
		}

		/// <summary>
		/// A string representing the status of the connection.                       
		/// </summary>
/// <remarks>
///  The Status parameter will provide extended information including which cipher will be used, server information, and handshake information.    
/// </remarks>
		public string Status { 
			get {
				return _Status;
			}
		}

		/// <summary>
		/// If set to false, the connection is terminated.             
		/// </summary>
/// <remarks>
///  The Accept parameter is initially set by the component to True to indicate that all is well thus far.  It can be set to False to indicate that the connection is undesirable.  If set to False, the connection will be terminated.    
/// </remarks>
		public bool Accept { 
			get {
				return _Accept;
			}
			set {
				_Accept = value;
			}
		}



		/// <summary>
		/// Creates a new instance of QbconnectorSSLClientAuthenticationEventArgs.
		/// </summary>
		public QbconnectorSSLClientAuthenticationEventArgs() : base() {
		}



	}

	/// <summary>
	/// Carries the data for SSLConnectionRequest. The four certificate properties are seeded from
	/// one-element arrays and all four are copied back, so a handler can choose the certificate for
	/// this connection.
	/// </summary>
	public class QbconnectorSSLConnectionRequestEventArgs : EventArgs {
		
		public string Charset;

		
		internal string _ConnectionId;
		internal string _SupportedCipherSuites;
		internal string _SupportedSignatureAlgs;
		/// <summary>
		/// Not checked here. Any int a handler sets is passed back to the engine unchanged.
		/// </summary>
		internal int _CertStoreType;
		internal string _CertStore;
		internal string _CertPassword;
		internal string _CertSubject;
		



		/// <summary>
		/// The connection's unique ID.          
		/// </summary>
/// <remarks>
///  The ConnectionId parameter holds the connection's unique ID.  Each connection is assigned a unique ID which you can use to distinguish between connections to the same port.  This ID will always correspond to the same connection, even as other connections are disconnected.    
/// </remarks>
		public string ConnectionId { 
			get {
				return _ConnectionId;
			}
		}

		/// <summary>
		/// The cipher suite supported by the client.    
		/// </summary>
/// <remarks>
///  The SupportedCipherSuites parameter contains a list of SSL/TLS cipher suites supported by the remote client.    
/// </remarks>
		public string SupportedCipherSuites { 
			get {
				return _SupportedCipherSuites;
			}
		}

		/// <summary>
		/// The SSL/TLS signature signing algorithms supported by the client.    
		/// </summary>
/// <remarks>
///  The SupportedSignatureAlgs parameter contains a list of SSL/TLS signature signing algorithms supported by the remote client. Each signature signing algorithm is listed as its name.    
/// </remarks>
		public string SupportedSignatureAlgs { 
			get {
				return _SupportedSignatureAlgs;
			}
		}

		/// <summary>
		/// Type of certificate store containing the certificate.   
		/// </summary>
/// <remarks>
///  The CertStoreType indicates the type of certificate store containing the certificate. The possible values are described in the CertStoreType settings.    
/// </remarks>
		public int CertStoreType { 
			get {
				return _CertStoreType;
			}
			set {
				_CertStoreType = value;
			}
		}

		/// <summary>
		/// The name of the certificate store for the client certificate.    
		/// </summary>
/// <remarks>
///  The CertStore parameter contains the name of the certificate store for the client certificate. The type of the certificate store is given by CertStoreType.<br/><br/>If <I>CertStoreType</I> is cstPFXFile (2), CertStore is the name of a file that contains the certificate and private key.<br/><br/>If <I>CertStoreType</I> is cstPFXBlob (3) then <I>CertStore</I> is a binary encoded string that contains the certificate and private key.<br/><br/>If <I>CertStoreType</I> is cstPEMKeyFile (6), CertStore is the name of a file containing X.509 certificate and PKCS#8 private key PEM, base64-encoded strings.<br/><br/>If <I>CertStoreType</I> is cstPPKFile (7), CertStore is the name of a PPK file containing the certificate and private key.<br/><br/><I>CertStore</I> is not used with other <I>CertStoreType</I>s. However, for cstPKCS11, <I>CertPassword</I> should contain the PKCS#11 module name and <I>CertStoreB</I> should point to the PIN/password for the PKCS#11 store.<br/><br/><I>CertSubject</I> must also be set, whether or not <I>CertStore</I> is used.    
/// </remarks>
		public string CertStore { 
			get {
				return _CertStore;
			}
			set {
				_CertStore = value;
			}
		}

		/// <summary>
		/// The password for opening PFX/PKCS12-formatted certificate data.   
		/// </summary>
/// <remarks>
///  The client can use this parameter to specify a password (if necessary) to open the certificate contained in the certificate store. CertPassword is also used to open a private key file such as Ppk (PuTty private keys) and PKCS#8.    
/// </remarks>
		public string CertPassword { 
			get {
				return _CertPassword;
			}
			set {
				_CertPassword = value;
			}
		}

		/// <summary>
		/// The subject for client certificate to use in the SSL authentication with the client.   
		/// </summary>
/// <remarks>
///  If CertStore is non-empty, CertSubject is used in conjunction with CertStore to locate the certificate for the client. The subject is more or less a descriptive name for the resource that owns a public encryption key. Alternatively, if CertStore is not specified, the certificate can be specified using either:<br/><br/>1. A string containing a SHA1 hash (thumbprint of the certificate, encoded as 40 hexidecimal characters. If the component finds a match for the hash value specified, SSL authentication with the client will proceed using the corresponding certificate.<br/><br/>2. The string "*". The component will select the first certificate found that is not explicitly designated for use by the server (i.e., the first certificate that would not be selected if "*" were not specified for CertSubject). Thus, specifying "*" is most useful when used in conjunction an external application that implements its own certificate lookup or creation.<br/><br/>If CertSubject is empty and CertStore is empty the auto generated test certificate is used for SSL authentication with the client. It is recommended to specify a certificate (and private key) for SSL authentication.<br/><br/>If CertStoreType is cstPEMKeyFile (6), CertStore is the name of a file containing a X.509 certificate and a PKCS#8 private key in PEM base64-encoded strings. In this case, CertSubject is ignored.    
/// </remarks>
		public string CertSubject { 
			get {
				return _CertSubject;
			}
			set {
				_CertSubject = value;
			}
		}



		/// <summary>
		/// Creates a new instance of QbconnectorSSLConnectionRequestEventArgs.
		/// </summary>
		public QbconnectorSSLConnectionRequestEventArgs() : base() {
		}



	}

	/// <summary>
	/// Carries one SSL/TLS progress message per event.
	/// </summary>
	public class QbconnectorSSLStatusEventArgs : EventArgs {
		
		public string Charset;

		
		internal string _ConnectionId;
		internal string _Message;
		



		/// <summary>
		/// The connection's unique ID.               
		/// </summary>
/// <remarks>
///  The ConnectionId parameter holds the connection's unique ID.  Each connection is assigned a unique ID which you can use to distinguish between connections to the same port.  This ID will always correspond to the same connection, even as other connections are disconnected.    
/// </remarks>
		public string ConnectionId { 
			get {
				return _ConnectionId;
			}
		}

		/// <summary>
		/// Message is reporting the SSL/TLS connection state.                  
		/// </summary>
/// <remarks>
///  The SSLStatus event is reporting the state of the SSL/TLS connection.    
/// </remarks>
		public string Message { 
			get {
				return _Message;
			}
		}




		/// <summary>
		/// Creates a new instance of QbconnectorSSLStatusEventArgs.
		/// </summary>
		public QbconnectorSSLStatusEventArgs() : base() {
		}



	}

	/// <summary>
	/// Carries one general status message per event.
	/// </summary>
	public class QbconnectorStatusEventArgs : EventArgs {
		
		public string Charset;

		
		internal string _ConnectionId;
		internal string _Message;
		



		/// <summary>
		/// A string identifying the connection (corresponds to the Connection parameter of the component).              
		/// </summary>
/// <remarks>
///  Each connection is assigned a unique ID that you can use to distinguish between connections to the same port.  This ID will always correspond to the same connection, even as other connections are disconnected.    
/// </remarks>
		public string ConnectionId { 
			get {
				return _ConnectionId;
			}
		}

		/// <summary>
		/// The status message passed by the server.             
		/// </summary>
/// <remarks>
///  The Message parameter holds the description text of the remote host status.    
/// </remarks>
		public string Message { 
			get {
				return _Message;
			}
		}




		/// <summary>
		/// Creates a new instance of QbconnectorStatusEventArgs.
		/// </summary>
		public QbconnectorStatusEventArgs() : base() {
		}



	}

} // end of namespace
