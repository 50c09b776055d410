// The ways a request leaves the process: a session with the desktop program's request
// processor (created by its ProgId, as the program registers it), or an HTTP post to a remote
// connector or gateway.
using System;
using System.Net;
using System.Reflection;

namespace QuickBooksInterop
{
	/// <summary>A connection and session with a request processor.</summary>
	internal interface ISession
	{
		/// <summary>
		/// Every setter only stores its value in a field; OpenConnection and its Open step read
		/// them.
		/// </summary>
		void SetAuthFlags(int value);
		void SetUnattended(bool value);
		void SetUmpMode(int value);
		void SetPdpMode(int value);
		void SetCloseConnection(bool value);
		void SetPosVersion(string value);
		void SetPosPractice(bool value);
		void SetPosAuthorization(string value);
		/// <summary>
		/// In SessionBase, BeginSession returns the ticket that ProcessRequest,
		/// GetCurrentCompanyFileName, GetSupportedVersions and EndSession take; called before
		/// OpenConnection, each of these reports error -1 through GetErrorCode instead of throwing.
		/// </summary>
		void OpenConnection(string appId, string appName);
		string BeginSession(string companyFile, int mode);
		string ProcessRequest(string ticket, string request);
		string GetCurrentCompanyFileName(string ticket);
		string GetSupportedVersions(string ticket);
		int GetMajorVersion();
		int GetMinorVersion();
		void EndSession(string ticket);
		void CloseConnection();
		void Release();
		int GetErrorCode();
		string GetErrorMessage();
	}

	/// <summary>
	/// Drives a request processor created by ProgId and called late-bound. A failing call leaves
	/// its code and message for GetErrorCode/GetErrorMessage instead of throwing.
	/// </summary>
	internal abstract class SessionBase : ISession
	{
		/// <summary>
		/// Null until OpenConnection creates it and again after Release; a call made while it is
		/// null fails inside Call's try block and is recorded as error -1.
		/// </summary>
		protected object processor;
		private int errorCode;
		private string errorMessage = "";
		/// <summary>
		/// OpenConnection passes umpMode and pdpMode (both 2 unless set) to the auth preferences
		/// every time; an authFlags of 0 skips PutAuthFlags altogether.
		/// </summary>
		protected int authFlags, umpMode = 2, pdpMode = 2;
		protected bool unattended, closeConnection, posPractice;
		protected string posVersion = "", posAuthorization = "";

		/// <summary>
		/// Names the COM class OpenConnection creates; each subclass supplies its own.
		/// </summary>
		protected abstract string ProgId { get; }

		public void SetAuthFlags(int value) { authFlags = value; }
		public void SetUnattended(bool value) { unattended = value; }
		public void SetUmpMode(int value) { umpMode = value; }
		public void SetPdpMode(int value) { pdpMode = value; }
		public void SetCloseConnection(bool value) { closeConnection = value; }
		public void SetPosVersion(string value) { posVersion = value ?? ""; }
		public void SetPosPractice(bool value) { posPractice = value; }
		public void SetPosAuthorization(string value) { posAuthorization = value ?? ""; }
		public int GetErrorCode() { return errorCode; }
		public string GetErrorMessage() { return errorMessage; }

		/// <summary>
		/// Clears the error state first, so GetErrorCode always describes only the latest call.
		/// InvokeMethod together with GetProperty lets this one helper both call methods and read
		/// properties such as AuthPreferences or MajorVersion. Any failure returns null instead of
		/// throwing.
		/// </summary>
		protected object Call(object target, string method, params object[] args)
		{
			errorCode = 0; errorMessage = "";
			try
			{
				return target.GetType().InvokeMember(method, BindingFlags.InvokeMethod | BindingFlags.GetProperty, null, target, args);
			}
			catch (Exception ex)
			{
				// Reflection wraps an exception thrown by the target in TargetInvocationException;
				// unwrapping reports the processor's own error and message.
				Exception inner = ex is TargetInvocationException && ex.InnerException != null ? ex.InnerException : ex;
				// COM failures surface as ExternalException (COMException derives from it) and
				// carry the HRESULT; any other exception is reported as -1.
				errorCode = inner is System.Runtime.InteropServices.ExternalException ? ((System.Runtime.InteropServices.ExternalException)inner).ErrorCode : -1;
				// A failure must never read as success, so a zero code is forced to -1; callers
				// treat any nonzero code as failure.
				if (errorCode == 0) errorCode = -1;
				errorMessage = inner.Message;
				return null;
			}
		}

		public void OpenConnection(string appId, string appName)
		{
			errorCode = 0; errorMessage = "";
			// An existing processor is reused, so repeated opens create only one object until
			// Release.
			if (processor == null)
			{
				// An empty server name creates the object on the local machine.
				try { processor = Microsoft.VisualBasic.Interaction.CreateObject(ProgId, ""); }
				catch (Exception ex) { errorCode = -1; errorMessage = "Could not create " + ProgId + ": " + ex.Message; return; }
			}
			Open(appId, appName);
			// A failed open stops here with its error still set, before any preferences are
			// touched.
			if (errorCode != 0) return;
			// Read as a property; when it fails, prefs is null and all preferences are skipped.
			object prefs = Call(processor, "AuthPreferences");
			if (prefs != null)
			{
				Call(prefs, "PutUnattendedModePref", umpMode);
				Call(prefs, "PutPersonalDataPref", pdpMode);
				// Read-only is requested only when unattended was set.
				if (unattended) Call(prefs, "PutIsReadOnly", true);
				if (authFlags != 0) Call(prefs, "PutAuthFlags", authFlags);
			}
			// Failures while setting preferences are discarded, so OpenConnection's outcome
			// depends only on creating the object and opening the connection.
			errorCode = 0; errorMessage = "";
		}

		/// <summary>
		/// The default opens with OpenConnection2 and a third argument of 1; SessionV2 and
		/// SessionDefault override this with the two-argument OpenConnection.
		/// </summary>
		protected virtual void Open(string appId, string appName) { Call(processor, "OpenConnection2", appId, appName, 1); }

		/// <summary>
		/// A failure yields "", the same as an empty result, so callers must check GetErrorCode to
		/// tell the two apart.
		/// </summary>
		public string BeginSession(string companyFile, int mode) { return (string)Call(processor, "BeginSession", companyFile, mode) ?? ""; }
		public string ProcessRequest(string ticket, string request) { return (string)Call(processor, "ProcessRequest", ticket, request) ?? ""; }
		public string GetCurrentCompanyFileName(string ticket) { return (string)Call(processor, "GetCurrentCompanyFileName", ticket) ?? ""; }
		public virtual string GetSupportedVersions(string ticket)
		{
			// The versions come back as an array; anything other than a string array yields "",
			// the same as a failure.
			object list = Call(processor, "QBXMLVersionsForSession", ticket);
			string[] versions = list as string[];
			// For example, a result of "1.0" and "2.0" becomes "1.0\n2.0".
			return versions == null ? "" : string.Join("\n", versions);
		}
		/// <summary>
		/// Returns -1 when there is no processor or the read failed; Convert accepts whatever
		/// numeric type the property returns.
		/// </summary>
		public int GetMajorVersion() { object v = processor == null ? null : Call(processor, "MajorVersion"); return v == null ? -1 : Convert.ToInt32(v); }
		public int GetMinorVersion() { object v = processor == null ? null : Call(processor, "MinorVersion"); return v == null ? -1 : Convert.ToInt32(v); }
		public void EndSession(string ticket) { Call(processor, "EndSession", ticket); }
		/// <summary>
		/// With no processor nothing is called, and the previous error state is left as it was.
		/// </summary>
		public void CloseConnection() { if (processor != null) Call(processor, "CloseConnection"); }
		public void Release()
		{
			// ReleaseComObject accepts only COM objects, hence the check before it.
			if (processor != null && System.Runtime.InteropServices.Marshal.IsComObject(processor))
				System.Runtime.InteropServices.Marshal.ReleaseComObject(processor);
			// Clearing the field makes the next OpenConnection create a new object.
			processor = null;
		}
	}

	/// <summary>The request processor of qbXML 3.0 and earlier.</summary>
	internal sealed class SessionV2 : SessionBase
	{
		protected override string ProgId { get { return "QBXMLRP.RequestProcessor"; } }
		protected override void Open(string appId, string appName) { Call(processor, "OpenConnection", appId, appName); }
	}

	/// <summary>The request processor of later qbXML versions.</summary>
	internal sealed class SessionV3 : SessionBase
	{
		protected override string ProgId { get { return "QBXMLRP2.RequestProcessor"; } }
	}

	/// <summary>The point-of-sale request processor.</summary>
	internal sealed class SessionDefault : SessionBase
	{
		protected override string ProgId { get { return "QBPOSXMLRPLib.RequestProcessor"; } }
		protected override void Open(string appId, string appName) { Call(processor, "OpenConnection", appId, appName); }
	}

	/// <summary>Firewall settings handed to an HTTP request.</summary>
	internal sealed class FirewallSettings
	{
		internal string Host = "", User = "", Password = ""; internal int Port, Type;
		public void SetHost(string v) { Host = v ?? ""; }
		public void SetUser(string v) { User = v ?? ""; }
		public void SetPassword(string v) { Password = v ?? ""; }
		public void SetPort(int v) { Port = v; }
		public void SetFirewallType(int v) { Type = v; }
	}

	/// <summary>Proxy settings handed to an HTTP request.</summary>
	internal sealed class ProxySettings
	{
		/// <summary>
		/// An empty Server means Send sets no proxy; a Port of 0 becomes 80.
		/// </summary>
		internal string Server = "", User = "", Password = "", Authorization = ""; internal int Port, AuthScheme;
		public void SetServer(string v) { Server = v ?? ""; }
		public void SetUser(string v) { User = v ?? ""; }
		public void SetPassword(string v) { Password = v ?? ""; }
		public void SetAuthorization(string v) { Authorization = v ?? ""; }
		public void SetPort(int v) { Port = v; }
		public void SetAuthScheme(int v) { AuthScheme = v; }
	}

	/// <summary>One HTTP exchange: posts data (or gets a URL) and keeps the reply's body.</summary>
	internal sealed class RequestProcessor
	{
		/// <summary>
		/// contentType alone starts as null; Send falls back to form encoding when it is null or
		/// empty.
		/// </summary>
		private string accept = "", user = "", password = "", userAgent = "", otherHeaders = "", contentType = null, localHost = "", recordFile = "";
		/// <summary>
		/// timeout is in seconds; zero or less means no timeout.
		/// </summary>
		private int timeout = 60, localPort;
		private long startByte;
		/// <summary>
		/// Starts empty, so GetTransferredData never returns null before the first exchange; each
		/// response body replaces it, error bodies included.
		/// </summary>
		private byte[] postData, transferred = new byte[0];
		private FirewallSettings firewall = new FirewallSettings();
		private ProxySettings proxy = new ProxySettings();

		public RequestProcessor(object listener, object syncRoot) { }

		public void SetAccept(string v) { accept = v ?? ""; }
		public void SetUser(string v) { user = v ?? ""; }
		public void SetPassword(string v) { password = v ?? ""; }
		public void SetTimeout(int seconds) { timeout = seconds; }
		public void SetUserAgent(string v) { userAgent = v ?? ""; }
		public void SetOtherHeaders(string v) { otherHeaders = v ?? ""; }
		public void SetContentType(string v) { contentType = v; }
		public void SetLocalHost(string v) { localHost = v ?? ""; }
		public void SetLocalPort(int v) { localPort = v; }
		public void SetPostData(byte[] data) { postData = data; }
		public void SetStartByte(long v) { startByte = v; }
		public FirewallSettings GetFirewall() { return firewall; }
		public ProxySettings GetProxy() { return proxy; }
		public byte[] GetTransferredData() { return transferred; }

		/// <summary>
		/// RecordToFile is the only setting: reading it returns the current path, and writing it
		/// stores the value and returns "". Any other name throws error -1.
		/// </summary>
		public string Config(string setting)
		{
			RequestReader r = new RequestReader(setting);
			if (r.Matches("RecordToFile")) { if (r.IsGet()) return recordFile; recordFile = r.GetValue(); return ""; }
			throw new EngineException(-1, "Unknown configuration setting: " + r.GetFieldName());
		}

		public void Post(string url) { Send(url, "POST"); }
		public void Get(string url) { Send(url, "GET"); }

		private void Send(string url, string method)
		{
			// A new request is built from the stored settings on every call.
			HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);
			request.Method = method;
			// Seconds become milliseconds, e.g. 60 becomes 60000.
			request.Timeout = timeout > 0 ? timeout * 1000 : System.Threading.Timeout.Infinite;
			if (accept.Length > 0) request.Accept = accept;
			if (userAgent.Length > 0) request.UserAgent = userAgent;
			if (user.Length > 0) request.Credentials = new NetworkCredential(user, password);
			// Asks the server for the body from that byte offset onward.
			if (startByte > 0) request.AddRange(startByte);
			if (proxy.Server.Length > 0)
			{
				WebProxy p = new WebProxy(proxy.Server, proxy.Port == 0 ? 80 : proxy.Port);
				if (proxy.User.Length > 0) p.Credentials = new NetworkCredential(proxy.User, proxy.Password);
				request.Proxy = p;
			}
			// Each CRLF-separated "Name: value" line becomes a header, e.g. "X-A: 1\r\nX-B: 2"
			// sets two headers; a line with no colon, or one that starts with a colon, is ignored.
			foreach (string line in otherHeaders.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries))
			{
				int colon = line.IndexOf(':');
				if (colon > 0) request.Headers[line.Substring(0, colon).Trim()] = line.Substring(colon + 1).Trim();
			}
			if (method == "POST")
			{
				request.ContentType = string.IsNullOrEmpty(contentType) ? "application/x-www-form-urlencoded" : contentType;
				byte[] body = postData ?? new byte[0];
				// The recording holds exactly the bytes about to be sent.
				if (recordFile.Length > 0) System.IO.File.WriteAllBytes(recordFile, body);
				// The length must be set before GetRequestStream opens the body stream.
				request.ContentLength = body.Length;
				using (System.IO.Stream s = request.GetRequestStream()) s.Write(body, 0, body.Length);
			}
			try
			{
				using (HttpWebResponse response = (HttpWebResponse)request.GetResponse()) transferred = ReadAll(response);
			}
			catch (WebException ex)
			{
				HttpWebResponse response = ex.Response as HttpWebResponse;
				// With no response at all, as on a timeout or a failed connection, the error is
				// raised with code 301 and the exception's message.
				if (response == null) throw new EngineException(ex, 301, ex.Message);
				// The error body is still kept so the caller can read the server's reply. The
				// status becomes both the code and the text, e.g. 404 with "404 Not Found".
				transferred = ReadAll(response);
				throw new EngineException(ex, (int)response.StatusCode, (int)response.StatusCode + " " + response.StatusDescription);
			}
		}

		private static byte[] ReadAll(HttpWebResponse response)
		{
			using (System.IO.Stream s = response.GetResponseStream())
			using (System.IO.MemoryStream ms = new System.IO.MemoryStream())
			{
				// The whole body is buffered in memory before it is returned.
				s.CopyTo(ms);
				return ms.ToArray();
			}
		}
	}
}
