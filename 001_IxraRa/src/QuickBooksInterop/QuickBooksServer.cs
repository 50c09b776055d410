using System;
using System.Runtime.InteropServices;
#pragma warning disable 1591
namespace QuickBooksInterop {
	/// <summary>
	/// Runs a small HTTP server that passes client requests to a single shared backend session held
	/// in qbCOM. Each socket moves through a per-connection state machine in OnDataIn, which reads
	/// the request line, the headers and the body. The body is checked by Authenticate, then
	/// ProcessRequest, then ProcessXMLRequest, and the answer goes back as an HTTP response before
	/// the socket is closed. Per-socket parse state lives in qbConnections, keyed by connection id.
	/// Configured accounts live in qbXMLConnections, addressed by list position.
	/// </summary>
	internal sealed class QuickBooksServer : ServerBase, IConnectorEvents, IConfigurable, ConnectionBase {
		/// <summary>Connection string of the current connection to QuickBooks.</summary>
		private string currentConnectionString;
		/// <summary>
		/// Used by Authenticate to release the token that LogonUser returns.
		/// </summary>
		[DllImport("kernel32.dll", CharSet = CharSet.Auto)]
		internal static extern bool CloseHandle(IntPtr handle);
		/// <summary>
		/// Used by Authenticate to validate accounts in Windows authentication mode. Success is
		/// judged by a non-zero token, not by the return value.
		/// </summary>
		[DllImport("advapi32.dll", SetLastError = true)]
		public static extern bool LogonUser(string userName, string domain, string password, int logonType, int logonProvider, out IntPtr token);
		/// <summary>Parent Service.</summary>
		private IConnectorListener qbServer = null;
		/// <summary>Authorized user connections.</summary>
		private ItemList qbXMLConnections = new ItemList();
		/// <summary>Default connection string.</summary>
		private string defaultConnectionString = "";
		/// <summary>Default authentication flags.</summary>
		private int qbAuthFlags = 0;
		/// <summary>QBC Object.</summary>
		private ObjectQuery qbCOM = null;
		/// <summary>Use the interactive QB logon dialog.</summary>
		private bool useInteractiveLogon = false;
		/// <summary>Allowed clients.</summary>
		private string allowedClients = "";
		/// <summary>Local authentication.</summary>
		private string localAuth = "";
		/// <summary>Flag indicating if last request needs to be logged.</summary>
		private bool qbLogLastRequest = false;
		/// <summary>Flag indicating if the check sum is needed.</summary>
		private bool enableCheckSum = false;
		/// <summary>Request state of each client connection.</summary>
		private ItemList qbConnections = new ItemList();
		
		#region Public Members
		/// <summary>
		/// qbCOM must exist before ResetConnection runs, because the reset closes and reconfigures
		/// it.
		/// </summary>
		public QuickBooksServer(object owner, object activationContext) : base(owner, activationContext) {
			if (owner is IConnectorListener)
				qbServer = (IConnectorListener)owner;
			qbCOM = new ObjectQuery(this, activationContext);
			ResetConnection();
		}
		/// <summary>Gets the list of authorized connections.</summary>
		/// <value>List of connection strings for authorization.</value>
		public ItemList GetSessions() {
			return qbXMLConnections;
		}
		/// <summary>Returns true if connected to QuickBooks via the persistent connection.</summary>
		/// <value>Returns true if connected to QuickBooks via the persistent connection.</value>
		public bool IsConnected() {
			// A session counts as open exactly when the backend holds a non-empty session ticket.
			return qbCOM.backend.GetSessionTicket().Length > 0;
		}
		/// <summary>Gets the connection count.</summary>
		/// <value>The connection count.</value>
		public int GetConnectionCount() {
			return ConnectionCount();
		}
		/// <summary>Returns true if the server accepts connections in SSL mode.</summary>
		/// <value>Returns true if the server accepts connections in SSL mode.</value>
		public bool IsSSLEnabled() {
			// Only server state 1 reads as SSL enabled. Every other state, including the 3 used on
			// reset, returns false.
			return (GetServerState() == 1 ? true : false);
		}
		/// <summary>Gets the allowed clients.</summary>
		/// <value>The allowed clients.</value>
		public string GetAllowedClients() {
			return allowedClients;
		}
		/// <summary>Gets the local auth.</summary>
		/// <value>The local auth.</value>
		public string GetLocalAuth() {
			return localAuth;
		}
		/// <summary>Gets the log last request flag.</summary>
		/// <value>If true the last request is logged.</value>
		public bool IsLogLastRequest() {
			return qbLogLastRequest;
		}
		/// <summary>Instructs the agent to log the last request in case the processing hangs.</summary>
		/// <value>Set to true to log the last request.</value>
		public void SetLogLastRequest(bool newValue) {
			qbLogLastRequest = newValue;
		}
		/// <summary>Sets the allowed clients.</summary>
		/// <value>The allowed clients.</value>
		public void SetAllowedClients(string newValue) {
			allowedClients = newValue;
			// Pushing the filter into the base class is what makes the IsClientAllowed checks in
			// ProcessRequest use the new list.
			SetClientFilter(newValue);
		}
		/// <summary>Sets the local auth.</summary>
		/// <value>The local auth.</value>
		public void SetLocalAuth(string newValue) {
			localAuth = newValue;
		}
		/// <summary>Sets the timeout.</summary>
		/// <value>The timeout.</value>
		public void SetTimeout(int newValue) {
			// Only zero is rejected, with code 105. Any other value, including a negative one, is
			// passed through to the base timeout.
			if (newValue == 0)
				throw new EngineException(105, "Invalid timeout. All connections must be synchronous.");
			base.SetConnectionTimeout(newValue);
		}
		/// <summary>Sets the SSL mode of the connections the server accepts.</summary>
		/// <value>Set to true to accept connections in SSL mode.</value>
		public void SetSSLEnabled(bool newValue) {
			if (newValue) {
				SetServerState(1);
			} else {
				// Disabling closes open client connections first, then switches to state 3, the
				// same state ResetConnection uses.
				CloseConnection(false);
				SetServerState(3);
			}
		}
		/// <summary>Called by the agent thread when initializing.</summary>
		public override void ResetConnection() {
			// Stops the listener and the backend session, then restores defaults: state 3, port
			// 2080, a 30-second timeout, empty connection strings, zero auth flags and an empty
			// account list. The timeout of 30 passes the non-zero check in SetTimeout.
			ShutdownServer();
			if (IsConnected())
				qbCOM.CloseConnection();
			CloseConnection(false);
			SetServerState(3);
			SetLocalPort(2080);
			qbCOM.ResetRequestState();
			// "ParseResponse=False" is re-applied after every ResetRequestState in this class, so
			// the setting holds after each reset.
			qbCOM.Config("ParseResponse=False");
			currentConnectionString = "";
			defaultConnectionString = "";
			qbAuthFlags = 0;
			SetTimeout(30);
			qbXMLConnections = new ItemList();
		}
		/// <summary>Called by the agent thread when shutting down.</summary>
		public void ShutdownServer() {
			RaiseStatus("", "Shutting down server.");
			// The finally block closes the backend session even when Stop throws.
			try {
				Stop();
			} finally {
				if (IsConnected())
					qbCOM.CloseConnection();
			}
		}
		/// <summary>Start listener.</summary>
		protected internal override void OnStart() {
			// The idle checker thread starts only when a persistent timeout is set. It starts
			// before base.OnStart, so it first waits for the listening flag.
			if (qbCOM.backend.GetPersistentTimeout() != 0) {
				System.Threading.Thread t = new System.Threading.Thread(new System.Threading.ThreadStart(CheckIdleTimeout));
				t.Start();
			}
			base.OnStart();
		}
		/// <summary>Checks idle timout for each connection.</summary>
		private void CheckIdleTimeout() {
			// Spins until the listener reports listening, so the timeout checks never run before
			// startup.
			while (!listening) {
			}
			while (listening) {
				// Each pass holds listenLock while it checks the connection and persistent
				// timeouts, wakes waiters and sleeps 100 ms, so other users of the lock wait at
				// least that long each cycle.
				lock (listenLock) {
					// Re-checks the flag inside the lock. If listening stopped between the loop
					// test and taking the lock, the thread closes any backend session, wakes
					// waiters and exits.
					if (!listening) {
						if (IsConnected()) {
							qbCOM.backend.CloseSession();
							ThreadWaiter.PulseAll(listenLock);
						}
						return;
					}
					qbCOM.backend.CheckConnectionTimeout();
					qbCOM.backend.CheckPersistentTimeout();
					ThreadWaiter.PulseAll(listenLock);
					System.Threading.Thread.Sleep(100);
				}
			}
		}
		/// <summary>Sets the status message.</summary>
		/// <param name="connectionId">Connection ID.</param>
		/// <param name="status">Status message.</param>
		private void SetStatus(string connectionId, string status) {
			string timeNow = "[" + DateFormatter.Format(System.DateTime.Now, "MM/dd/yyyy HH:mm:ss");
			if (!(connectionId.Equals("-1"))) {
				if (connectionId.Length > 0) {
					timeNow += " - " + GetRemoteIP(connectionId);
				}
			}
			timeNow += "] " + status;
			RaiseStatus(connectionId.Length > 0 ? connectionId : "-1", timeNow);
		}
		/// <summary>Logs the last reqeust processed by the agent and how long it took to process.</summary>
		/// <param name="connectionId">Connection ID.</param>
		private void LogLastRequest(string connectionId, string status, System.DateTime requestTime, int index) {
			// Does nothing unless LogLastRequest is enabled, so callers can call it on every exit
			// path.
			if (!qbLogLastRequest)
				return;
			string timeNow = DateFormatter.Format(System.DateTime.Now, "HH:mm:ss");
			string Output = "[NOTIFY] Last request processed at " + timeNow + " ";
			if (!(connectionId.Equals("-1")))
				if (connectionId.Length > 0) {
					// The user name is added only when index refers to an account in
					// qbXMLConnections. Local users (-1) show no name.
					if (!(index == -1)) {
						AuthCredentials tempConnection = (AuthCredentials)qbXMLConnections.GetItem(index);
						Output += "(from " + tempConnection.GetUserName() + "@" + GetRemoteIP(connectionId) + ") ";
					}
				}
			Output += status;
			System.TimeSpan timeElapsed = System.DateTime.Now - requestTime;
			// Elapsed time is shown in seconds with two decimals. For example, 1534 ms becomes
			// "1.53". requestTime comes from ConnectionOptions.Created, which OnClientConnected
			// sets only while logging is on.
			double secondsElapsed = timeElapsed.TotalMilliseconds / 1000;
			Output += " in " + secondsElapsed.ToString("0.00") + " seconds.";
			SetStatus(connectionId, Output);
		}
		/// <summary>Processes an XML Request.</summary>
		/// <param name="xmlRequest">XML request.</param>
		/// <param name="connectionString">Connection string.</param>
		/// <param name="interactionType">Interaction type.</param>
		/// <param name="useQBPOS">Set to true if this is a QB POS request.</param>
		/// <param name="qbposPractice">Set to true for QB POS practice mode.</param>
		/// <param name="qbposVersion">QB POS version.</param>
		/// <param name="delayAfterOpen">Delay after QB opens.</param>
		/// <param name="authID">The QB authorization user.</param>
		/// <param name="forceClose">Set to true to force QuickBooks to close.</param>
		/// <returns>String.</returns>
		private string ProcessXMLRequest(string xmlRequest, string connectionString, int interactionType, bool useQBPOS, bool qbposPractice, string qbposVersion, int delayAfterOpen, string authID, bool forceClose) {
			string xmlResponse = "";
			// Maps -1 to 0, so such a request takes the raw-XML path.
			if (interactionType == -1)
				interactionType = 0;
			// Make sure the agent is using the correct connection type.
			if (!(useQBPOS == ((QuickBooksConnector)qbCOM).IsQbpos())) {
				qbCOM.CloseConnection();
				qbCOM.ResetRequestState();
				qbCOM.Config("ParseResponse=False");
			}
			if (IsConnected() && useQBPOS) {
				// A POS session is also reopened when the requested practice flag or POS version
				// differs from the session's.
				if (qbposPractice != qbCOM.backend.IsPosPractice() || !(qbposVersion.Equals(qbCOM.backend.GetPosVersion()))) {
					qbCOM.CloseConnection();
					qbCOM.ResetRequestState();
					qbCOM.Config("ParseResponse=False");
				}
			}
			if (IsConnected()) {
				// We need to close the connection if the connection string has changed.
				if (!(currentConnectionString.Equals(connectionString))) {
					qbCOM.CloseConnection();
					qbCOM.ResetRequestState();
					qbCOM.Config("ParseResponse=False");
				}
			}
			// The connection string is set and recorded only when no session is open. A live
			// session keeps the string it was opened with.
			if (!(IsConnected())) {
				qbCOM.SetConnectionString(connectionString);
				qbCOM.Config("ParseResponse=False");
				currentConnectionString = connectionString;
			}
			// Auth flags, mode and delay are applied on every request, even when a session is
			// already open.
			qbCOM.Config("AuthFlags=" + qbAuthFlags.ToString());
			qbCOM.SetQbposMode(useQBPOS);
			qbCOM.backend.SetDelayAfterOpen(delayAfterOpen);
			if (useQBPOS) {
				qbCOM.backend.SetPosPractice(qbposPractice);
				qbCOM.backend.SetPosVersion(qbposVersion);
			}
			// 103 returns the DLL version, 104 the supported version list and 1 the open company
			// file. 0 sends the raw XML. 101 opens and 102 closes the persistent session. 105
			// tests authorization and 106 reports company-file status. Any other value returns an
			// empty string.
			switch (interactionType) {
				case 103:
					xmlResponse = qbCOM.GetDllVersion();
					break;
				case 104:
					xmlResponse = qbCOM.GetSupportedVersionList();
					break;
				case 1:
					xmlResponse = qbCOM.GetOpenCompanyFile();
					break;
				case 0:
					try {
						// On failure the session is closed so the next request starts clean. The
						// exception is rethrown so ProcessRequest answers with status 517.
						xmlResponse = qbCOM.SendRawXml(xmlRequest);
					} catch (System.Exception ex) {
						qbCOM.CloseConnection();
						SetStatus("-1", "QuickBooks Error: " + ex.Message);
						SetStatus("", "Closed persistent connection to QuickBooks.");
						throw ex;
					}
					break;
				case 101:
					if (!(IsConnected())) {
						qbCOM.Connect();
						SetStatus("", "Opened persistent connection to QuickBooks.");
					}
					break;
				case 102:
					// A positive persistent timeout keeps the session open unless the request set
					// X-AllowForceClose to true.
					if (!forceClose && qbCOM.backend.GetPersistentTimeout() > 0)
						SetStatus("", "Persistent connection enabled, ignoring close connection request.");
					else {
						if (IsConnected())
							qbCOM.CloseConnection();
						SetStatus("", "Closed persistent connection to QuickBooks.");
					}
					break;
				case 105:
					try {
						SetStatus("", string.Format("Authorizing connection to QuickBooks (User {0}).", authID));
						// Opens and at once closes a session, only to learn whether the backend
						// accepts the connection for this user. Failure is rethrown.
						qbCOM.Connect();
						qbCOM.CloseConnection();
						SetStatus("", string.Format("Authorization to QuickBooks succeeded (User {0}).", authID));
					} catch (System.Exception ex) {
						qbCOM.CloseConnection();
						SetStatus("-1", "Authorization to QuickBooks failed: " + ex.Message);
						throw ex;
					}
					break;
				case 106:
					// Returns "0" when no session is open or when the status check throws, since
					// exceptions here are swallowed. Otherwise it returns IsCompanyFileChanged's
					// value as text.
					int qbStatus = 0;
					if (IsConnected()) {
						try {
							// The requested string is set on the live session so the comparison
							// uses the requested company file.
							qbCOM.SetConnectionString(connectionString);
							SetStatus("", "Getting company file status.");
							qbStatus = qbCOM.IsCompanyFileChanged();
							SetStatus("", "Finished getting company file status.");
							if (qbStatus > 0) {
								SetStatus("-1", "The specified company file is different from the currently open company file. Specified company file: " + qbCOM.GetCompanyFile());
							} 
						} catch (System.Exception) {}
					}
					xmlResponse = qbStatus.ToString();
					break;
			}
			return xmlResponse;
		}
		/// <summary>Processes requests from client.</summary>
		/// <param name="connectionId">Connection ID.</param>
		private void ProcessRequest(string connectionId) {
			string requestData = "";
			string xmlResponse = "";
			ConnectionOptions info = null;
			try {
				// If the id has no record, the failure is reported as status and the request is
				// dropped without any HTTP reply.
				info = (ConnectionOptions)qbConnections.GetItem(qbConnections.IndexOf(connectionId));
			} catch (System.Exception) {
				SetStatus(connectionId, "No data at specified ConnectionId. (ProcessXMLRequest)");
				return;
			}
			// Prefix holds the body collected in OnDataIn.
			requestData = info.Prefix;
			try {
				// A checksum mismatch surfaces as QbStatusException and is answered with 400.
				if (enableCheckSum)
					Checksum.VerifyChecksum(requestData, info.Vendor);
			} catch (QbStatusException) {
				string response = "HTTP/1.0 400 Bad Request\r\n";
				response += "Connection: close\r\n";
				response += "\r\n\r\n";
				Send(connectionId, StringUtil.ToBytes(response));
				SetStatus(connectionId, "Integrity check failed, request was refused.");
				LogLastRequest(connectionId, "refused: integrity check failed", info.Created, info.Level);
				Disconnect(connectionId, false);
				return;
			}
			// Begins with the default string. For listed accounts it is replaced by the account's
			// company file, and header values are appended further down.
			string sTemp = defaultConnectionString;
			int index = info.Level;
			string authUser = "";
			if (!(index == -1)) {
				AuthCredentials conn = (AuthCredentials)qbXMLConnections.GetItem(index);	
				// Re-applies the stored client filter so the check below uses the current list.
				SetAllowedClients(GetAllowedClients());
				if (!IsClientAllowed(((ClientEndpoint)Clients()[connectionId]).GetRemoteHost())) {
					string response = "HTTP/1.0 403 Forbidden\r\n";
					response += "Connection: close\r\n";
					response += "\r\n\r\n";
					Send(connectionId, StringUtil.ToBytes(response));
					SetStatus(connectionId, "Request refused: The IP address is not allowed.");
					LogLastRequest(connectionId, "refused: The IP address is not allowed", info.Created, index);
					Disconnect(connectionId, false);
					return;
				}
				// IsEncrypted is the flag that the ReadOnly setting reads and writes. For such
				// accounts only interaction types 0 and -1, the raw-XML ones, are checked; types
				// such as version queries pass.
				if (conn.IsEncrypted()) {
					if (info.FirstId == 0 || info.FirstId == -1) {
						if (!CheckReadOnly(connectionId, requestData)) {
							string response = "HTTP/1.0 403 Forbidden\r\n";
							response += "Connection: close\r\n";
							response += "\r\n\r\n";
							Send(connectionId, StringUtil.ToBytes(response));
							SetStatus(connectionId, "Request refused: The user account is read-only and the current request would modify QuickBooks data.");
							LogLastRequest(connectionId, "refused: The user account is read-only and the current request would modify QuickBooks data", info.Created, index);
							Disconnect(connectionId, false);
							return;
						}
					}
				}
				sTemp = conn.GetCompanyFile();
				authUser = conn.GetUserName();
			} else {
				// Unlisted users are checked with the overload that also takes "localhost".
				if (!IsClientAllowed(((ClientEndpoint)Clients()[connectionId]).GetRemoteHost(), "localhost")) {
					string response = "HTTP/1.0 403 Forbidden\r\n";
					response += "Connection: close\r\n";
					response += "\r\n\r\n";
					Send(connectionId, StringUtil.ToBytes(response));
					SetStatus(connectionId, "Request refused: The IP address is not allowed.");
					LogLastRequest(connectionId, "refused: The IP address is not allowed", info.Created, index);
					Disconnect(connectionId, false);
					return;
				}
				// Decodes the Basic credential again, only to get the user name for events and
				// status text.
				string localUserPass = info.Category.Trim();
				if (localUserPass.StartsWith("Basic ", System.StringComparison.Ordinal))
					localUserPass = localUserPass.Substring(6).Trim();
				localUserPass = StringUtil.FromBytes(StringUtil.DecodeBase64(StringUtil.ToBytes(localUserPass))).Trim();
				string localUserName = HttpHeaderParser.GetKey(localUserPass);
				authUser = localUserName;
			}
			// The header's application name is appended only when the string has no
			// "applicationname=", matched case-insensitively. For example, companyfile="a.qbw"
			// with header App becomes companyfile="a.qbw" ApplicationName="App".
			if (sTemp.ToLower().IndexOf("applicationname=", System.StringComparison.Ordinal) == -1 && info.Description.Length > 0) {
				if (sTemp.Length > 0) {
					sTemp += " ";
				}
				sTemp += "ApplicationName=\"" + info.Description + "\"";
			}
			// The X-AcctSyncCompanyFile value is added the same way, only when no "companyfile="
			// is already present.
			if (sTemp.ToLower().IndexOf("companyfile=", System.StringComparison.Ordinal) == -1 && info.Unit.Length > 0) {
				if (sTemp.Length > 0) {
					sTemp += " ";
				}
				sTemp += "companyfile=\"" + info.Unit + "\"";
			}
			try {
				// Header fields map to the parameters as follows: FirstId is the interaction type,
				// IsVisible the POS flag, IsLocked practice mode, Revision the POS version, Count
				// the delay and IsRestricted force-close.
				xmlResponse = ProcessXMLRequest(requestData, sTemp, info.FirstId, info.IsVisible, info.IsLocked, info.Revision, info.Count, authUser, info.IsRestricted);
			} catch (System.Exception ex) {
				string errorMessage = "Error: " + ex.Message;
				SetStatus(connectionId, errorMessage);
				// Any processing error becomes status 517, with the message in both the status
				// line and the body.
				string response = "HTTP/1.0 517 Server " + errorMessage + "\r\n";
				response += "X-AcctSyncConnectorVersion: 2.0\r\n";
				response += "\r\n" + errorMessage + "\r\n";
				Send(connectionId, StringUtil.ToBytes(response));
				LogLastRequest(connectionId, "failed: " + ex.Message, info.Created, index);
				Disconnect(connectionId, false);
				return;
			}
			string message = "HTTP/1.0 200 OK\r\n";
			message += "Content-Type: text/plain\r\n";
			message += "X-AcctSyncConnectorVersion: 2.0\r\n";
			// The length counts the response text plus the trailing CRLF. A 10-character response
			// gives "Content-Length: 12".
			message += "Content-Length: " + (xmlResponse.Length+2).ToString() + "\r\n";
			message += "\r\n" + xmlResponse + "\r\n";
			try {
				Send(connectionId, StringUtil.ToBytes(message));
			} catch (EngineException ex) {
				SetStatus(connectionId, "Send Error: " + ex.Message);
				LogLastRequest(connectionId, "failed: " + ex.Message, info.Created, index);
				Disconnect(connectionId, false);
			}
			// The response event and the completion log still run after a failed send, since the
			// catch above does not return.
			RaiseResponse(connectionId, index, xmlResponse);
			LogLastRequest(connectionId, "completed", info.Created, index);
			Disconnect(connectionId, false);
		}
		/// <summary>Called when connection is closed.</summary>
		/// <param name="connectionId">Connection ID.</param>
		/// <param name="close">Close connection flag.</param>
		private void Disconnect(string connectionId, bool close) {
			// Closes the base client for this id, passing the close flag through. Every path in
			// this class passes false.
			base.GetClient(connectionId).Close(close);
		}
		/// <summary>Sends data to the client.</summary>
		/// <param name="connectionId">Connection ID.</param>
		/// <param name="msg">Message to send.</param>
		/// <param name="msgLength">Length of message to send.</param>
		private void PostData(string connectionId, string msg, int msgLength) {
			// Writes the first msgLength bytes of the encoded message. OnClientConnected sends
			// "\r\n" with length 2.
			base.GetClient(connectionId).Write(StringUtil.ToBytes(msg), 0, msgLength);
		}
		/// <summary>Returns the remote IP for the specified connection.</summary>
		/// <param name="connectionId">Connection ID.</param>
		/// <returns>String.</returns>
		private string GetRemoteIP(string connectionId) {
			return base.GetClient(connectionId).GetRemoteHost();
		}
		/// <summary>Processes data request from listener when it received incoming data.</summary>
		/// <param name="connectionId">Connection Id.</param>
		/// <param name="data">Data.</param>
		/// <param name="flag">Data flag.</param>
		protected internal override void OnDataIn(string connectionId, byte[] data, bool flag) {
			HttpRequestParser qbData = new HttpRequestParser();
			qbData.Load(data);
			ConnectionOptions tempConnection = null;
			try {
				tempConnection = (ConnectionOptions)qbConnections.GetItem(qbConnections.IndexOf(connectionId));
			} catch (System.Exception) {
				SetStatus(connectionId, "No data at specified ConnectionId (DataIn).");
				return;
			}
			switch(tempConnection.Quantity) {
				case 4:
					// Any chunk containing "POST / HTTP" moves to header reading. Anything else
					// gets 405 and the socket is closed.
					if (!(qbData.IndexOf("POST / HTTP") == -1)) {
						tempConnection.Quantity = 2;
					} else {
						SetStatus(connectionId, "Invalid request refused: "+qbData.GetText());
						Send(connectionId, StringUtil.ToBytes("HTTP/1.0 405 Method Not Allowed\r\nAllow: POST\r\nConnection: close\r\n\r\n\r\n"));
						LogLastRequest(connectionId, "refused, invalid request", tempConnection.Created, tempConnection.Level);
						Disconnect(connectionId, false);
						// State 0 makes later data on this socket fall through to the ignoring
						// default branch.
						if(tempConnection != null)
							tempConnection.Quantity = 0;
					}
					break;
				case 2:
					// RaiseHeader receives the key as sent. Only the local copy is lowercased, for
					// case-insensitive matching.
					string key = HttpHeaderParser.GetKey(qbData.GetText());
					string keyValue = HttpHeaderParser.GetValue(qbData.GetText());
					RaiseHeader(connectionId, key, keyValue);
					key = key.ToLower();
					if(key.Equals("content-length")) {
						// Sequence is the expected body length. Without this header it stays 0,
						// and the end of headers then gets 411.
						tempConnection.Sequence = ParseInt(keyValue.Trim());
					} else if(key.Equals("authorization")) {
						tempConnection.Category = keyValue.Trim();
					} else if (key.Equals("x-qbxmlversion")) {
						tempConnection.ItemName = keyValue.Trim();
					} else if(key.Equals("x-acctsyncversion")) {
						tempConnection.ItemCode = keyValue.Trim();
					} else if(key.Equals("x-acctsyncinteractiontype")) {
						tempConnection.FirstId = ParseInt(keyValue.Trim());
					} else if (key.Equals("x-acctsyncapplicationname")) {
						tempConnection.Description = keyValue.Trim();
					} else if (key.Equals("x-acctsynccompanyfile")) {
						tempConnection.Unit = keyValue.Trim();
					} else if (key.Equals("x-acctsyncconnectionmode")) {
						tempConnection.SecondId = ParseInt(keyValue.Trim());
					} else if (key.Equals("x-acctsyncmic")) {
						tempConnection.Vendor = keyValue.Trim();
					} else if (key.Equals("x-acctsyncauthflags")) {
						tempConnection.Notes = keyValue.Trim();
					} else if (key.Equals("x-qbpos")) {
						// Boolean headers count as true only for the text "true" in any case.
						// Every other value is false.
						tempConnection.IsVisible = keyValue.ToLower().Equals("true");
					} else if (key.Equals("x-qbpospractice")) {
						tempConnection.IsLocked = keyValue.ToLower().Equals("true");
					} else if (key.Equals("x-qbposversion")) {
						tempConnection.Revision = keyValue.Trim();
					} else if (key.Equals("x-delayafteropen")) {
						tempConnection.Count = ParseInt(keyValue.Trim());
					} else if (key.Equals("x-allowforceclose")) {
						tempConnection.IsRestricted = keyValue.ToLower().Equals("true");
					} else if (qbData.GetLength() == 0) {
						if(tempConnection.Sequence == 0) {
							SetStatus(connectionId, "Invalid request refused: missing content-length.");
							Send(connectionId, StringUtil.ToBytes("HTTP/1.0 411 Length Required\r\nConnection: close\r\n\r\n\r\n"));
							LogLastRequest(connectionId, "refused, invalid request", tempConnection.Created, tempConnection.Level);
							Disconnect(connectionId, false);
							tempConnection.Quantity = 0;
						} else {
							// Moves to body reading and clears Prefix so the body collects from
							// empty.
							tempConnection.Quantity = 3;
							PostData(connectionId, "", 0);
							tempConnection.Prefix = "";
						}
					}
					break;
				case 3:
					// Authentication runs on every body chunk, and a failure there has already
					// sent 401 and closed the socket.
					if (Authenticate(connectionId, tempConnection)) {
						tempConnection.Prefix += qbData.GetText();
						RaiseRequest(connectionId, tempConnection.Level, qbData.GetText());
						// Processing starts once the collected text reaches Content-Length. For
						// example, with Sequence 120, chunks of 80 and 40 characters trigger it on
						// the second chunk.
						if(!(tempConnection.Prefix.Length < tempConnection.Sequence)) 
							ProcessRequest(connectionId);
					}
					break;
				default:
					break;
			}
		}
		/// <summary>Gets the index of a connection.</summary>
		/// <param name="user">Authorization user.</param>
		/// <returns>Index of connection.</returns>
		private int GetConnectionIndex(string user) {
			int retVal = -1; // -1 indicates localhost if there are no connections
			for (int i = 0; i < qbXMLConnections.GetCount(); i++) {
				AuthCredentials tempConnection = (AuthCredentials)qbXMLConnections.GetItem(i);
				if (StringUtil.EqualsIgnoreCase(tempConnection.GetUserName(), user)) {
					retVal = i;
					break;
				}
			}
			return retVal;
		}
		/// <summary>Authenticates users to agent.</summary>
		/// <param name="connectionId">Connection ID.</param>
		/// <param name="tempConnection">Connection to authorize.</param>
		private bool Authenticate(string connectionId, ConnectionOptions tempConnection) {
			// Level is cleared first so a failed attempt never leaves a previous index behind.
			tempConnection.Level = -1;
			string localUserPass = tempConnection.Category.Trim();
			if (localUserPass.StartsWith("Basic ", System.StringComparison.Ordinal))
				localUserPass = localUserPass.Substring(6).Trim();
			localUserPass = StringUtil.FromBytes(StringUtil.DecodeBase64(StringUtil.ToBytes(localUserPass))).Trim();
			string localUser = HttpHeaderParser.GetKey(localUserPass);
			string localPassword = HttpHeaderParser.GetValue(localUserPass);
			if (localUser == null)
				localUser = "";
			if (localPassword == null)
				localPassword = "";
			// A one-element array lets the authorization event handler change the outcome by
			// reference.
			bool[] authorized = new bool[1];
			authorized[0] = false;
			int index = -1;
			try {
				index = GetConnectionIndex(localUser);
				if (!(index == -1)) {
					AuthCredentials user = (AuthCredentials)qbXMLConnections.GetItem(index);
					if (user.GetAuthMode() == 1) {
						// We are dealing with a windows user
						string domain = "";
						string useraccount = localUser;
						int domainPos = useraccount.IndexOf("\\");
						if (domainPos > -1) {
							domain = useraccount.Substring(0, domainPos);
							useraccount = useraccount.Substring(domainPos+1);
						}
						System.IntPtr token = System.IntPtr.Zero;
						int logonProvider = 0;
						if (useInteractiveLogon)
							logonProvider = 2; // LOGON32_LOGON_INTERACTIVE
						else
							logonProvider = 3; // LOGON32_LOGON_NETWORK
						// The token is closed at once; it serves only to prove the credentials.
						LogonUser(useraccount, domain, localPassword, logonProvider, 0, out token);
						if (!(token == System.IntPtr.Zero)) {
							authorized[0] = true;
							CloseHandle(token);
						} else {
							FireStatus(StatusMessages.GetLastError());
							authorized[0] = false;
						}
					} else {
						// The stored password is first compared as given. Failing that, the
						// supplied password is converted, hashed with the settings below, and the
						// hex of the result is compared with the stored value.
						if (localPassword.Equals(user.GetPassword())) {
							// Straight text
							authorized[0] = true;
						} else {
							// Encrypted password
							QbRequest pwdDecoder = new QbRequest(null, new System.Object());
							pwdDecoder.SetMode(2);
							pwdDecoder.SetAlphabet(true);
							pwdDecoder.SetMessage(StringUtil.GetBytes(localPassword));
							pwdDecoder.Convert();
							QbResponse hashEncoder = new QbResponse(null, new System.Object());
							hashEncoder.SetMessage(pwdDecoder.GetResult());
							hashEncoder.Algorithm = 8;
							hashEncoder.Sum();
							if (StringUtil.ToHex(hashEncoder.GetResult()).Equals(user.GetPassword())) {
								authorized[0] = true;
							}
						}
					}
				} else {
					// Unlisted users are accepted only under the literal name "\localuser\" with a
					// non-empty password.
					if (localUser.Equals("\\localuser\\") && !string.IsNullOrEmpty(localPassword)) {
						if (StringUtil.IsEncrypted(GetLocalAuth())) {
							try {
								// The stored value comes from QuickBooksConnector.GetLocalAuth,
								// with a flag that is true when the UseHKCU setting equals "true"
								// in any case. If it throws, a warning is reported and the user
								// stays unauthorized.
								authorized[0] = localPassword.Equals(QuickBooksConnector.GetLocalAuth(StringUtil.EqualsIgnoreCase(Config("UseHKCU"), "true")));
							}
							catch (System.Exception ex) {
								SetStatus(connectionId, "Warning: " + ex.Message);
							}
						} else {
							authorized[0] = localPassword.Equals(GetLocalAuth());
						}
					}
				}
			} catch (System.Exception) {
				authorized[0] = false;
			}
			// The event sees the decision and index before it is acted on, so a handler can grant
			// or deny access.
			RaiseAuthorization(connectionId, index, localUser, localPassword, authorized);
			if (!authorized[0]) {
				string response = "HTTP/1.0 401 Authorization Required\r\n";
				response += "WWW-Authenticate: Basic realm=\"IBizQB Remote Connector\"\r\n";
				response += "Connection: close\r\n";
				response += "\r\n\r\n";
				Send(connectionId, StringUtil.ToBytes(response));
				SetStatus(connectionId, "Connection refused: " + localUser);
				LogLastRequest(connectionId, "refused: authorization required", tempConnection.Created, index);
				Disconnect(connectionId, false);
				return false;
			} else {
				// A successful local user gets Level -1, which ProcessRequest treats as the
				// unlisted path.
				tempConnection.Level = index;
				return true;
			}
		}
		/// <summary>Checks a request to make sure a read-only account can process it.</summary>
		/// <param name="connectionId">Connection ID.</param>
		/// <param name="qbRequestToCheck">Request to check.</param>
		/// <returns>Boolean</returns>
		private bool CheckReadOnly(string connectionId, string qbRequestToCheck) {
			try {
				XmlTextCodec xmlParse = new XmlTextCodec();
				xmlParse.SetStrict(true);
				xmlParse.PutDataBuffer(qbRequestToCheck);
				// The path comes from the product name and the connector's current POS mode, not
				// the request's header. For product name "P" in non-POS mode it is
				// "/P/QBXMLMsgsRq".
				string xmlSearch = "/" + qbCOM.GetProductName() + "/" + (((QuickBooksConnector)qbCOM).IsQbpos() ? "QBPOSXMLMsgsRq" : "QBXMLMsgsRq");
				if (xmlParse.CheckElementExists(xmlSearch)) {
					xmlParse.FindElement(xmlSearch);
					int childCount = xmlParse.GetChildCount();
					if (childCount > 0) {
						ItemList childList = xmlParse.GetItems();
						for (int i = 0; i < childCount; i++) {
							QbRequestItem requestElement = (QbRequestItem) childList.ItemAt(i);
							string currRequestName = requestElement.GetName();
							if (!currRequestName.EndsWith("QueryRq", System.StringComparison.Ordinal))
								return false;
						}
						return true;
					} else {
						SetStatus(connectionId, "Error when checking if request is read-only: invalid request.");
						return false;
					}
				} else {
					SetStatus(connectionId, "Error when checking if request is read-only: invalid request.");
					return false;
				}
			} catch (System.Exception ex) {
				SetStatus(connectionId, "Error when checking if request is read-only: " + ex.Message);
				return false;
			}
		}
		/// <summary>Add connection to static list.</summary>
		/// <param name="user">Authorization user.</param>
		/// <param name="password">Authorization password.</param>
		/// <param name="connectionString">Connection string.</param>
		/// <param name="authMode">Authentication mode.</param>
		public void AddConnection(string user, string password, string connectionString, int authMode) {
			// Appends without checking duplicates. The new entry's position becomes its index for
			// Level, events and the ReadOnly setting.
			qbXMLConnections.Add(new AuthCredentials(user, password, connectionString, authMode));
		}
		/// <summary>Called when a connection is detected.</summary>
		/// <param name="connectionId">ConnectionId.</param>
		/// <param name="ipAddress">Remote IP address.</param>
		/// <param name="id">Remote ID.</param>
		protected internal override void OnClientConnected(string connectionId, int ipAddress, string id) {
			// Sends an initial CRLF, notifies the listener, and registers a record in state 4 so
			// OnDataIn expects a request line.
			SetStatus(connectionId, "Client has connected.");
			PostData(connectionId, "\r\n", 2);
			if (qbServer != null)
				qbServer.FireConnected(connectionId, ipAddress, id);
			// Setup the listener stuff
			ConnectionOptions newConnection = new ConnectionOptions(connectionId, 4);
			// Created is set only while logging is enabled, since only LogLastRequest reads it.
			if (qbLogLastRequest)
				newConnection.Created = System.DateTime.Now;
			qbConnections.Append(newConnection);
		}
		/// <summary>Called when a connection is closed.</summary>
		/// <param name="connectionId">ConnectionId.</param>
		/// <param name="ipAddress">Remote IP address.</param>
		/// <param name="id">Remote ID.</param>
		protected internal override void OnClientDisconnected(string connectionId, int ipAddress, string id) {
			SetStatus(connectionId, "Client has disconnected.");
			// The finally block notifies the listener even if removing the record throws.
			try {
				qbConnections.RemoveAt(qbConnections.IndexOf(connectionId));
			} finally {
				if (qbServer != null)
					qbServer.FireDisconnected(connectionId, ipAddress, id);
			}
		}
		/// <summary>Fires the status message.</summary>
		/// <param name="connectionId">Connector ID.</param>
		/// <param name="status">Status message</param>
		protected internal void RaiseStatus(string connectionId, string status) {
			// The Raise methods forward to the parent listener only when one was supplied.
			if (qbServer != null) qbServer.FireStatus(connectionId, status);
		}
		/// <summary>Process that occurs after the user is authorized.</summary>
		/// <param name="connectionId">Connector ID.</param>
		/// <param name="index">Request index to the database.</param>
		/// <param name="user">Authorizing user.</param>
		/// <param name="password">Authorizing password.</param>
		/// <param name="authorized">Authorization flags.</param>
		protected internal void RaiseAuthorization(string connectionId, int index, string user, string password, bool[] authorized) {
			if (qbServer != null) qbServer.FireAuthorization(connectionId, index, user, password, authorized);
		}
		/// <summary>Fires when a request is received.</summary>
		/// <param name="connectionId">Connector ID.</param>
		/// <param name="index">Request index to the database.</param>
		/// <param name="qbRequest">Request text.</param>
		protected internal void RaiseRequest(string connectionId, int index, string qbRequest) {
			if (qbServer != null) qbServer.FireRequest(connectionId, index, qbRequest);
		}
		/// <summary>Fires when an responsed is received.</summary>
		/// <param name="connectionId">Connector ID.</param>
		/// <param name="index">Request index to the database.</param>
		/// <param name="qbResponse">Response text.</param>
		protected internal void RaiseResponse(string connectionId, int index, string qbResponse) {
			if (qbServer != null) qbServer.FireResponse(connectionId, index, qbResponse);
		}
		/// <summary>Fires when a header is received.</summary>
		/// <param name="connectionId">Connector ID.</param>
		/// <param name="key">Header key.</param>
		/// <param name="value">Header value.</param>
		protected internal void RaiseHeader(string connectionId, string key, string value) {
			if (qbServer != null) qbServer.FireHeader(connectionId, key, value);
		}
		/// <summary>Gets or sets a configuration setting.</summary>
		/// <param name="config">Setting to get or set.</param>
		/// <returns>String.</returns>
		protected internal override string HandleSpecialField(RequestReader config) {
			if (config.Is("DefaultAuthFlags") || config.Is("AuthFlags")) {
				if (config.Func()) {
					return qbAuthFlags.ToString();
				} else {
					qbAuthFlags = config.Number();
				}
			} else if (config.Is("DefaultConnectionString")) {
				if (config.Func()) {
					return defaultConnectionString;
				} else {
					defaultConnectionString = config.String();
				}
			} else if (config.Is("ConnectedToQB")) {
				if (config.Func()) {
					return IsConnected() ? "True" : "False";
				} else {
					// Setting false closes the session. Setting true opens one with the default
					// string, and throws code 104 if a session is already open.
					if (!config.Bool()) {
						qbCOM.CloseConnection();
						return "";
					}
					if (IsConnected())
						throw new EngineException(104, "Already connected to QuickBooks.");
					qbCOM.SetConnectionString(defaultConnectionString);
					qbCOM.Connect();
					SetStatus("", "Opened persistent connection to QuickBooks.");
				}
			} else if (config.Is("UseInteractiveLogon")) {
				if (config.Func()) {
					return useInteractiveLogon.ToString();
				} else {
					useInteractiveLogon = config.Bool();
				}
			} else if (config.Is("PersistentIdleTimeout")) {
				if (config.Func()) {
					return qbCOM.backend.GetPersistentTimeout().ToString();
				} else {
					qbCOM.backend.SetPersistentTimeout(config.Number());
				}
			} else if (config.Is("IdleTimeout")) {
				if (config.Func()) {
					return qbCOM.backend.GetConnectionTimeout().ToString();
				} else {
					qbCOM.backend.SetConnectionTimeout(config.Number());
				}
			} else if (config.Is("QBPOS")) {
				if (config.Func()) {
					return qbCOM.backend.IsPosEnabled().ToString();
				} else {
					qbCOM.backend.SetPosEnabled(config.Bool());
				}
			} else if (config.Is("QBPOSVersion")) {
				if (config.Func()) {
					return qbCOM.backend.GetPosVersion();
				} else {
					qbCOM.backend.SetPosVersion(config.String());
				}
			} else if (config.Is("QBPOSComputerName")) {
				if (config.Func()) {
					return qbCOM.backend.GetQbposComputerName();
				} else {
					qbCOM.backend.SetQbposComputerName(config.String());
				}
			} else if (config.Is("QBPOSPractice")) {
				if (config.Func()) {
					return qbCOM.backend.IsPosPractice().ToString();
				} else {
					qbCOM.backend.SetPosPractice(config.Bool());
				}
			} else if (config.Is("DelayAfterOpen")) {
				if (config.Func()) {
					return qbCOM.backend.GetDelayAfterOpen().ToString();
				} else {
					qbCOM.backend.SetDelayAfterOpen(config.Number());
				}
			} else if (config.Is("ReadOnly")) {
				// Works on one account by index. An out-of-range index returns "" for both reading
				// and writing.
				int index = config.ConnIdx();
				if (index < 0 || index >= qbXMLConnections.GetCount())
					return "";
				AuthCredentials tempConnection = (AuthCredentials) qbXMLConnections.ItemAt(index);
				if (config.Func()) {
					return tempConnection.IsEncrypted() ? "True" : "False"; 
				} else {
					tempConnection.SetEncrypted(config.Bool());
				}
			} else if (config.Is("AllowedClients")) {
				if (config.Func()) {
					return GetAllowedClients();
				} else {
					SetAllowedClients(config.String());
				}
			} else if (config.Is("LogLastRequest")) {
				if (config.Func()) {
					return IsLogLastRequest() ? "True" : "False";
				} else {
					SetLogLastRequest(config.Bool());
				}
			} else if (config.Is("LocalAuth")) {
				if (config.Func()) {
					return GetLocalAuth();
				} else {
					SetLocalAuth(config.String());
				}
			} else if (config.Is("EnableCheckSum")) {
				if (config.Func()) {
					return enableCheckSum ? "True" : "False";
				} else {
					enableCheckSum = config.Bool();
				}
			} else {
				return base.HandleSpecialField(config);
			}
			return "";
		}
		public void FireWarning(int code, string description) {
		}
		/// <summary>
		/// Forwards to the listener under connection id "-1". Authenticate uses it to report
		/// LogonUser errors.
		/// </summary>
		public void FireStatus(string statusInfo) {
			RaiseStatus("-1", statusInfo);
		}
		#endregion
	}
}
#pragma warning restore 1591
