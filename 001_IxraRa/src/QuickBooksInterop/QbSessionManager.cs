/*
 * Runs requests against a local request processor or a remote connector on a dedicated STA worker
 * thread, and can keep a persistent session open between calls. Each public request method copies
 * its arguments into fields, starts the worker if needed, sets pendingOperation to a code and
 * blocks in WaitForCompletion. The worker, holding syncRoot, dispatches that code to
 * ProcessLocalRequest, ProcessRemoteRequest, OpenSession, CloseSession or ProcessPost and stores
 * the result in responseText. EnsureSession picks a session implementation from the POS flag and
 * the version string, and the two timeout checks close an idle session once its tick-count
 * deadline has passed.
 */
using System;
using System.Web;
using System.Threading;
using System.Text;

namespace QuickBooksInterop
{
	internal sealed partial class QbSessionManager : ConnectionBase
		{
		public QbSessionManager()
		{
		}

		/// <summary>
		/// Stored for later use: OpenSession passes it to the session, and ProcessRemoteRequest
		/// sends it as a header only when it is nonzero.
		/// </summary>
		public void SetAuthFlags(int val)
		{
			authFlags = val;
		}

		public int GetAuthFlags()
		{
			return authFlags;
		}

		public void SetUnattended(bool val)
		{
			unattended = val;
		}

		public bool IsUnattended()
		{
			return unattended;
		}

		public void SetAgentName(string val)
		{
			agentName = val;
		}

		public string GetAgentName()
		{
			return agentName;
		}

		/// <summary>
		/// Matching is case-insensitive because the text is lowercased with the invariant culture.
		/// Null becomes empty, and unrecognised text leaves the current mode unchanged rather than
		/// resetting it; for example "UMPRequired" stores 1.
		/// </summary>
		public void SetUmpMode(string val)
		{
	
				val = val == null ? "" : val.ToLower(System.Globalization.CultureInfo.InvariantCulture);
				if (val.Equals("umpoptional"))
					umpMode = 2;
				else if (val.Equals("umprequired"))
					umpMode = 1;
		
		}

		/// <summary>
		/// Maps the stored code back to its canonical spelling; any code other than 1 or 2 reports
		/// the optional spelling, which also matches the field's initial value of 2.
		/// </summary>
		public string GetUmpMode()
		{
			switch (umpMode)
			{
				case 2:
					return "umpOptional";
				case 1:
					return "umpRequired";
				default:
					return "umpOptional";
			}
		}

		/// <summary>
		/// Uses the same scheme as SetUmpMode with three recognised values: not-needed stores 3,
		/// optional stores 2 and required stores 1, while anything else keeps the previous mode.
		/// </summary>
		public void SetPdpMode(string val)
		{
			
			val = val == null ? "" : val.ToLower(System.Globalization.CultureInfo.InvariantCulture);
			if (val.Equals("pdpnotneeded"))
				pdpMode = 3;
			else if (val.Equals("pdpoptional"))
				pdpMode = 2;
			else if (val.Equals("pdprequired"))
				pdpMode = 1;
			
		}

		public string GetPdpMode()
		{
			switch (pdpMode)
			{
				case 3:
					return "pdpNotNeeded";
				case 2:
					return "pdpOptional";
				case 1:
					return "pdpRequired";
				default:
					return "pdpOptional";
			}
		}

		public void SetPosEnabled(bool val)
		{
			posEnabled = val;
		}

		public bool IsPosEnabled()
		{
			return posEnabled;
		}

		public void SetPosVersion(string val)
		{
			posVersion = val;
		}

		public string GetPosVersion()
		{
			return posVersion;
		}

		public void SetPosAuthorization(string val)
		{
			posAuthorization = val;
		}

		public string GetPosAuthorization()
		{
			return posAuthorization;
		}

		public void SetPosPractice(bool val)
		{
			posPractice = val;
		}

		public bool IsPosPractice()
		{
			return posPractice;
		}

		/// <summary>
		/// Treated as milliseconds, since OpenSession passes it straight to Thread.Sleep after a
		/// successful BeginSession; ProcessRemoteRequest also sends it as a header when it is
		/// positive.
		/// </summary>
		public int GetDelayAfterOpen()
		{
			return delayAfterOpen;
		}

		public void SetDelayAfterOpen(int val)
		{
			delayAfterOpen = val;
		}

		/// <summary>
		/// When non-empty, both remote requests and plain posts configure their request processor
		/// to record traffic to this file.
		/// </summary>
		public void SetRecordFile(string val)
		{
			recordFile = val;
		}

		public string GetRecordFile()
		{
			return recordFile;
		}

		/// <summary>
		/// Read only by ProcessRemoteRequest, which always sends it as a True or False header.
		/// </summary>
		public void SetAllowForceClose(bool val)
		{
			allowForceClose = val;
		}

		public bool GetAllowForceClose()
		{
			return allowForceClose;
		}

		/// <summary>
		/// Constructor
		/// </summary>
		public QbSessionManager(object parent, object eventsVar)
		{
			// The parent object becomes the monitor that the calling thread and the worker lock
			// and pulse on, so both sides must share it; a listener of any other type is stored as
			// null, which silences logging and debug trace.
			syncRoot = parent;
			SetListener(eventsVar);
		}

		/// <summary>
		/// Gets and sets the amount of time after which persistent connections are closed because of inactivity.
		/// </summary>
		public int GetPersistentTimeout()
		{
			// Stored internally in milliseconds, and the getter uses integer division, so setting
			// 90 stores 90000 and reads back as 90.
			return (persistentTimeoutMs / 1000);
		}
		public void SetPersistentTimeout(int val)
		{
			// Zero disables the timeout: ResetTimeouts then stores a zero deadline and
			// CheckPersistentTimeout returns early.
			persistentTimeoutMs = val * 1000;
		}

		/// <summary>
		/// Gets and sets the amount of time after which non-persistent connections (see OpenSession for details) are closed because of inactivity.  Default value is 0 seconds, which disables the timeout altogether.
		/// </summary>
		public int GetConnectionTimeout()
		{
			return (connectionTimeoutMs / 1000);
		}
		public void SetConnectionTimeout(int val)
		{
			// Zero disables this timeout in the same way, through ResetTimeouts and
			// CheckConnectionTimeout.
			connectionTimeoutMs = val * 1000;
		}

		public string GetSessionTicket()
		{
			return this.sessionTicket;
		}

		/// <summary>
		/// Clears the pending code before setting the running flag and starting a new STA thread on
		/// RunWorkerLoop; each call creates a fresh thread, so the session calls for the dispatched
		/// operation run on that apartment-threaded worker.
		/// </summary>
		private void StartWorker()
		{
			pendingOperation = 0;
			workerRunning = true;
			workerThread = new Thread(new ThreadStart(RunWorkerLoop));
			workerThread.ApartmentState = System.Threading.ApartmentState.STA;
			workerThread.Start();
		}
		/// <summary>
		/// Runs on the calling thread after pendingOperation has been set: it locks syncRoot,
		/// pulses it to wake the worker, and then calls listener.ProcessEvents in 100 ms slices
		/// until the worker sets pendingOperation back to 0.
		/// </summary>
		private string WaitForCompletion()
		{
			lock (syncRoot)
			{
				ThreadWaiter.Pulse(syncRoot);
				while (pendingOperation != 0) listener.ProcessEvents(100);
			}

			// After a cancel, the result is a fixed string in the same "Error: " form as other
			// failures instead of whatever the worker left in responseText.
			if (cancelRequested)
			{
				String retVal = "Error: ";
				int errCode = 12345;
				return retVal + errCode.ToString();
			}
			else return responseText;
		}

		private void SetListener(object eventsVar)
		{
			if (eventsVar is ConnectionListener)
				listener = (ConnectionListener)eventsVar;
			else
				listener = null;
		}
		/// <summary>
		/// Status messages reach only a listener of the connector type; otherwise they are dropped.
		/// </summary>
		private void Log(string logMessage)
		{
			if (listener != null)
			{
				if (listener is QuickBooksConnector)
					((QuickBooksConnector)listener).RaiseStatus(logMessage);
			}
		}
		/// <summary>
		/// Trace defaults to off without a connector listener; when it is on, the request methods
		/// log the full request and response text.
		/// </summary>
		private bool IsDebugTraceEnabled()
		{
			if (listener != null)
			{
				if (listener is QuickBooksConnector)
					return ((QuickBooksConnector)listener).GetDebugTrace();
			}
			return false;
		}

		/// <summary>
		/// The first parameter is stored as the request body and the second as the URL that
		/// ProcessPost posts to. This always uses a fresh worker and operation code 5.
		/// </summary>
		public string PostData(string endpointUrl, string s)
		{
			cancelRequested = false;
			requestData = endpointUrl;
			postUrl = s;
			StartWorker();
			// The code is set after the thread starts; StartWorker zeroed it first, so the worker
			// idles in its wait until it sees this value.
			pendingOperation = 5;

			string result = WaitForCompletion();

			// Clearing the flag lets RunWorkerLoop leave its loop after its next wait, which ends
			// this one-shot thread.
			workerRunning = false;
			return result;
		}

		/// <summary>
		/// Arguments are stored by position, not by their names. The third becomes the remote URL,
		/// the fourth and fifth the remote user and password, and the sixth the timeout. The
		/// seventh and eighth become the application id and name, the ninth the company file path,
		/// the tenth the session mode and the eleventh the close delay. The request always runs as
		/// operation 2 on a fresh worker.
		/// </summary>
		public string SendRemoteRequest(string url, int ticketMode, string aid, string applicationName, string companyFile, int ownerID, string timeCreated, string timeModified, string protocol, int mode, int connectionMode, string qbXMLVersion, byte[] serverCert, bool acceptAnyCert)
		{
			cancelRequested = false;
			requestData = url;
			currentTicketMode = ticketMode;
			remoteUrl = aid;
			remoteUser = applicationName;
			remotePassword = companyFile;
			remoteTimeout = ownerID;
			appId = timeCreated;
			appName = timeModified;
			companyFilePath = protocol;
			this.sessionMode = mode;
			closeDelay = connectionMode;
			qbXmlVersion = qbXMLVersion;
			// The certificate bytes and the accept-all flag are read by
			// FireSSLServerAuthentication when a server certificate is reported.
			trustedServerCert = serverCert;
			acceptAllCerts = acceptAnyCert;

			StartWorker();
			pendingOperation = 2;
			string result = WaitForCompletion();
			workerRunning = false;
			return result;
		}

		/// <summary>
		/// If a persistent session is open but no longer matches the new identity, it is closed
		/// first so that OpenSession can reopen with the new values. A worker is started only when
		/// no session ticket exists; with an open session, the worker still looping from an earlier
		/// call serves the request.
		/// </summary>
		public string SendQbRequest(string url, int ticketMode, string aid, string applicationName, string companyFile, int ownerID, bool closeConnection, int connectionMode, string qbXMLVersion)
		{
			cancelRequested = false;
			if (NeedsReconnect(ticketMode, aid, applicationName, companyFile, ownerID, qbXMLVersion))
			{
				Log("Need to close old persistent connection.");
				CloseSession();
			}

			requestData = url;
			currentTicketMode = ticketMode;
			appId = aid;
			appName = applicationName;
			companyFilePath = companyFile;
			// The parameter named ownerID is stored as the session mode, which OpenSession later
			// passes to BeginSession.
			sessionMode = ownerID;
			closeDelay = connectionMode;
			qbXmlVersion = qbXMLVersion;
			closeAfterRequest = closeConnection;

			if (sessionTicket.Equals(""))
				StartWorker();
	
			// Ticket mode 101 dispatches OpenSession (code 3), mode 102 dispatches CloseSession
			// (code 4), and every other mode goes to ProcessLocalRequest (code 1), which handles
			// the remaining modes itself.
			if (ticketMode == 101)
				pendingOperation = 3;
			else if (ticketMode == 102)
				pendingOperation = 4;
			else
				pendingOperation = 1;

			string result = WaitForCompletion();

			// If the request left a session open, the worker keeps running so the next call can
			// reuse it; otherwise the thread is told to exit.
			if (sessionTicket.Equals(""))
				workerRunning = false;
			return result;
		}
		
		/// <summary>
		/// Causes the control to stop the current asynchronous operation.
		/// </summary>
		public void CancelOperation()
		{
			// Sets the flag that WaitForCompletion checks after the worker finishes, then
			// interrupts the worker thread; each request method clears the flag again when it
			// starts.
			cancelRequested = true;
			workerThread.Interrupt();
		}

		/// <summary>
		/// called when the thread starts
		/// </summary>
		public void RunWorkerLoop()
		{
			// Holds syncRoot for its whole life except while inside Wait. Each pass runs the
			// pending operation if there is one, resets the code to 0 to signal completion to the
			// caller, pulses, and waits up to 100 ms for the next code.
			lock (syncRoot)
			{
				while (workerRunning)
				{
					if (pendingOperation != 0)
					{
						switch (pendingOperation)
						{
							case 1:
								responseText = ProcessLocalRequest();
								break;
							case 2:
								responseText = ProcessRemoteRequest();
								break;
							case 3:
								responseText = OpenSession();
								break;
							case 4:
								CloseSession();
								break;
							case 5:
								responseText = ProcessPost();
								break;
						}

						pendingOperation = 0;
					}
					ThreadWaiter.Pulse(syncRoot);
					// A cancel interrupts this thread; the interrupt ends this wait, not the thread.
					try { ThreadWaiter.Wait(syncRoot, 100); }
					catch (ThreadInterruptedException) { }
				}
			}
		}

		/// <summary>
		/// Ranks the current session as 0 (none), 1 (V2) or 2 (V3). The required rank is 1, or 2
		/// when IsVersionGreater reports the version above 3.0 or the version is empty. A session
		/// of equal or higher rank is kept; otherwise it is closed and replaced. For example, with
		/// "2.1" a V3 session is kept, while with "4.0" a V2 session is replaced by V3. A default
		/// session left over from POS mode ranks 0 and is always replaced.
		/// </summary>
		private void EnsureSession()
		{
			if (!posEnabled)
			{
				int type = 0;
				if (session == null)
					type = 0;
				else if (session is SessionV2)
					type = 1;
				else if (session is SessionV3)
					type = 2;

				int qvtype = 1;
				if (QuickBooksConnector.IsVersionGreater(qbXmlVersion, "3.0"))
					qvtype = 2;
				if (qbXmlVersion.Length == 0)
					qvtype = 2;

				if (type >= qvtype)
					return;

				if (session != null)
					CloseSession();

				if (qvtype == 1)
					session = new SessionV2();
				else if (qvtype == 2)
					session = new SessionV3();
			}
            else
            {
                // In POS mode only the default session kind is used, so any other kind is closed
                // and discarded before a default one is created.
                if (session != null && !(session is SessionDefault))
                {
                    CloseSession();
                    session = null;
                }

                if (session == null)
                {
                    session = new SessionDefault();
                }
            }
		}

		/// <summary>
		/// Intended to be polled. It acts only when a timeout is configured, ResetTimeouts has
		/// armed a deadline and a session ticket exists; the deadline is an Environment.TickCount
		/// value, so the comparison is in milliseconds.
		/// </summary>
		public void CheckPersistentTimeout()
		{
			if (persistentTimeoutMs == 0)
				return;
			if (persistentDeadline == 0)
				return;
			if (sessionTicket.Length == 0)
				return;

			if (Environment.TickCount > persistentDeadline)
			{
				Log("QuickBooks persistent connection timeout. Closing the connection/session.");
				CloseSession();
			}
		}

		/// <summary>
		/// Makes the same three checks against the connection deadline; CloseSession clears both
		/// deadlines.
		/// </summary>
		public void CheckConnectionTimeout()
		{
			if (connectionTimeoutMs == 0)
				return;
			if (connectionDeadline == 0)
				return;
			if (sessionTicket.Length == 0)
				return;

			if (Environment.TickCount > connectionDeadline)
			{
				Log("QuickBooks connection timeout. Closing the connection/session.");
				CloseSession();
			}
		}

		/// <summary>
		/// Returns false when no session is open or when the request is mode 102, which closes the
		/// session anyway. Otherwise a change in application id, name, company file or session mode
		/// forces a reconnect. Outside POS mode, so does EnsureSession's rank check applied to the
		/// stored version string and the current session.
		/// </summary>
		private bool NeedsReconnect(int ticketMode, string aid, string applicationName, string companyFile, int ownerID, string qbXMLVersion)
		{
			if (sessionTicket.Length == 0)
				return false;

			if (ticketMode == 102)
				return false;

			if (!aid.Equals(appId))
				return true;
			if (!applicationName.Equals(appName))
				return true;
			if (!companyFile.Equals(companyFilePath))
				return true;
			if (ownerID != sessionMode)
				return true;

			if (!posEnabled)
			{
				int type = 0;
				if (session == null)
					type = 0;
				else if (session is SessionV2)
					type = 1;
				else if (session is SessionV3)
					type = 2;

				int qvtype = 1;
				if (QuickBooksConnector.IsVersionGreater(qbXmlVersion, "3.0"))
					qvtype = 2;
				if (qbXmlVersion.Length == 0)
					qvtype = 2;

				if (type < qvtype)
					return true;
			}

			return false;
		}

		/// <summary>
		/// Called after each successful local request to push both deadlines forward, while a zero
		/// timeout stores 0, which the check methods treat as disarmed. For example, a 60 s
		/// persistent timeout at TickCount 1,000,000 gives a deadline of 1,060,000.
		/// </summary>
		private void ResetTimeouts()
		{
			if (persistentTimeoutMs > 0)
			{
				persistentDeadline = Environment.TickCount + persistentTimeoutMs;
			}
			else
			{
				persistentDeadline = 0 ;
			}

			if (connectionTimeoutMs > 0)
			{
				connectionDeadline = Environment.TickCount + connectionTimeoutMs;
			}
			else
			{
				connectionDeadline = 0;
			}
		}
		/// <summary>
		/// Starts a non-persistent connection or a persistent session with the QuickBooks company file.
		/// </summary>
		public string OpenSession()
		{
			// EnsureSession runs first, so session is non-null when the settings are copied onto
			// it.
			EnsureSession();

			openError = "";

			session.SetAuthFlags(authFlags);
			session.SetUnattended(unattended);
			session.SetUmpMode(umpMode);
			session.SetPdpMode(pdpMode);
			session.SetCloseConnection(closeAfterRequest);

			if (posEnabled)
			{
				session.SetPosVersion(posVersion);
				session.SetPosPractice(posPractice);
				if (posAuthorization.Length > 0)
				{
					session.SetPosAuthorization(posAuthorization);
				}
			}

			// In POS mode an empty application id is replaced with a fixed placeholder id before
			// connecting.
			string aidFinal = appId;
			if (posEnabled && aidFinal.Length == 0)
			{
				aidFinal = "POSAppID";
			}

			session.OpenConnection(aidFinal, appName);
			// If connecting fails, the session reference is dropped and the error text is both
			// stored in openError and returned. POS errors include the session's message, others
			// only the code, and an empty return means success.
			if (session.GetErrorCode() != 0)
			{
				openError = IsPosEnabled() ? ("Error: " + session.GetErrorCode().ToString() + " " + session.GetErrorMessage()) : ("Error: " + session.GetErrorCode().ToString());
				session = null;
				return openError;
			}
			Log("Connection to QuickBooks opened.");

			// Every other method treats a non-empty ticket as the sign that a session is open.
			sessionTicket = session.BeginSession(companyFilePath, sessionMode);
			if (session.GetErrorCode() != 0)
			{
				openError = IsPosEnabled() ? ("Error: " + session.GetErrorCode().ToString() + " " + session.GetErrorMessage()) : ("Error: " + session.GetErrorCode().ToString());
				// A failed BeginSession closes the connection opened above before the session is
				// dropped.
				session.CloseConnection();
				session = null;
				return openError;
			}

			if (delayAfterOpen > 0)
			{
				System.Threading.Thread.Sleep(delayAfterOpen);
			}

			Log("Session with company file opened.");

			return "";
		}

		/// <summary>
		/// Ends a persistent session with the QuickBooks company file.
		/// </summary>
		public void CloseSession()
		{
			// Returns at once without a ticket, so a second call does nothing. Otherwise it ends
			// the session, closes the connection, clears the ticket and both deadlines, sleeps
			// closeDelay milliseconds if positive, and releases the session object; the session
			// field itself is not cleared here.
			if (sessionTicket.Equals(""))
				return;

			openError = "";

			session.EndSession(sessionTicket);
			Log("Session with company file closed.");

			session.CloseConnection();
			Log("Connection to QuickBooks closed.");
			sessionTicket = "";
			persistentDeadline = 0;
			connectionDeadline = 0;
			if (closeDelay > 0)
				System.Threading.Thread.Sleep(closeDelay);
			session.Release();
		}

		/// <summary>
		/// forceClose records whether the call began without an open session. Such a temporary
		/// session is closed at the end, unless a persistent timeout is configured, in which case
		/// it stays open for CheckPersistentTimeout to close.
		/// </summary>
		private string ProcessLocalRequest()
		{
			string responseXml = "";
			bool forceClose = sessionTicket.Equals("");

			// Mode 106 checks whether the open company file differs from the configured one. It
			// switches temporarily to mode 1 with an empty path to fetch the current file name
			// recursively, then restores both fields. It returns "1" when the names differ after
			// turning slashes into backslashes, so "C:/data/file" and "C:\data\file" count as
			// equal and give "0". An empty configured path or an inner error also gives "0".
			if (currentTicketMode == 106)
			{
				if (companyFilePath.Length > 0)
				{
					string oldCompanyFile = companyFilePath;
					companyFilePath = "";
					currentTicketMode = 1;
					string name = ProcessLocalRequest();
					currentTicketMode = 106;
					companyFilePath = oldCompanyFile;
					if (!name.Contains("Error:"))
					{
						string ext1 = oldCompanyFile.Replace('/', '\\');
						string ext2 = name.Replace('/', '\\');
						if (!ext2.Equals(ext1))
						{
							return "1";
						}
					}
				}
				return "0";
			}

			// Mode 1 clears the company path, so any session opened below passes an empty path to
			// BeginSession.
			if (currentTicketMode == 1)
				companyFilePath = "";

			EnsureSession();

			// A session is opened on demand for every mode except 102; if opening fails, the
			// stored open error is returned and no request is sent.
			if (sessionTicket.Equals("") && currentTicketMode != 102)
				if (!OpenSession().Equals(""))
					return openError;

			Log("Posting data to QuickBooks request processor.");
			// Mode 0 sends the request text. Modes 1, 103 and 104 query the current file name, the
			// processor version as major.minor, and the supported versions. Each of these branches
			// refreshes the deadlines, and any other mode gives an empty response.
			switch (currentTicketMode)
			{
				case 0:
					if (IsDebugTraceEnabled())
						Log(requestData);
					responseXml = session.ProcessRequest(sessionTicket, requestData);
					ResetTimeouts();
					if (forceClose && persistentTimeoutMs > 0)
						forceClose = false;
					break;
				case 1:
					responseXml = session.GetCurrentCompanyFileName(sessionTicket);
					ResetTimeouts();
					if (forceClose && persistentTimeoutMs > 0)
						forceClose = false;
					break;
				case 103:
					int majDLL = session.GetMajorVersion();
					int minDLL = session.GetMinorVersion();
					// Either part being -1 means the version could not be read, so a message
					// replaces the number; otherwise for example 13 and 0 give "13.0".
					if (minDLL == -1 || majDLL == -1)
						responseXml = "Unable to determine Request Processor DLL version.";
					else
						responseXml = majDLL.ToString() + "." + minDLL.ToString();
					ResetTimeouts();
					if (forceClose && persistentTimeoutMs > 0)
						forceClose = false;
					break;
				case 104:
					responseXml = session.GetSupportedVersions(sessionTicket);
					ResetTimeouts();
					if (forceClose && persistentTimeoutMs > 0)
						forceClose = false;
					break;
				default:
					responseXml = "";
					break;
			}
			Log("Response received from QuickBooks request processor.");

			// A nonzero session error code replaces any response text with "Error: " followed by
			// the code.
			if (session.GetErrorCode() != 0)
				responseXml = "Error: " + session.GetErrorCode().ToString();

			if (forceClose)
				CloseSession();

			if (IsDebugTraceEnabled())
				Log(responseXml);

			return responseXml;
		}
		
		/// <summary>
		/// Builds a new request processor for each remote call. It sets credentials and a timeout
		/// of 30 when none is given, adds headers that describe the interaction, and copies
		/// firewall and proxy settings from a connector listener. It then posts the request text to
		/// the remote URL and decodes the reply. Any exception becomes "Error: -4", with the
		/// cleaned message left in LastError.
		/// </summary>
		private string ProcessRemoteRequest()
		{
			try
			{
				RequestProcessor remote = new RequestProcessor(this, new object());
				try
				{
					// A failure to set the accept value is ignored, so the request still goes
					// ahead.
					remote.SetAccept("*");
				}
				catch(EngineException)
				{}
					
				remote.SetUser(remoteUser);
				remote.SetPassword(remotePassword);
				remote.SetTimeout(remoteTimeout == 0?30 : remoteTimeout);

				if (agentName != null && agentName.Length > 0)
				{
					remote.SetUserAgent(agentName);
				}

				// Headers are joined with CRLF. The checksum header has no trailing CRLF, so every
				// later header is prefixed with one instead, and the block never ends with a line
				// break.
				string requestHeader = "";
				requestHeader += "X-AcctSyncVersion: 1.0.2\r\n";
				requestHeader += "X-AcctSyncInteractionType: " + currentTicketMode.ToString() + "\r\n";
				if (appId != null && !appId.Equals(""))
					requestHeader += "X-AcctSyncApplicationId: " + appId + "\r\n";
				requestHeader += "X-AcctSyncApplicationName: " + appName + "\r\n";
				if (companyFilePath != null && !companyFilePath.Equals(""))
					requestHeader += "X-AcctSyncCompanyFile: " + companyFilePath + "\r\n";
				requestHeader += "X-AcctSyncConnectionMode: " + sessionMode.ToString() + "\r\n";
				requestHeader += "X-QBXMLVersion: " + qbXmlVersion + "\r\n";

				requestHeader += "X-QBPOS: " + (IsPosEnabled() ? "True" : "False") + "\r\n";
				if (IsPosEnabled())
				{
					requestHeader += "X-QBPOSPractice: " + (IsPosPractice() ? "True" : "False") + "\r\n";
					requestHeader += "X-QBPOSVersion: " + GetPosVersion() + "\r\n";
				}
				
				if (GetDelayAfterOpen() > 0)
				{
					requestHeader += "X-DelayAfterOpen: " + GetDelayAfterOpen().ToString() + "\r\n";
				}

				// The checksum covers exactly the request text that is posted below.
				requestHeader += "X-AcctSyncMIC: " + Checksum.ComputeChecksum(requestData).ToString();

				if (authFlags != 0)
				{
					requestHeader += "\r\n" + "X-AcctSyncAuthFlags: " + authFlags.ToString();
				}

				requestHeader += "\r\n" + "X-AllowForceClose: " + (GetAllowForceClose()?"True":"False");

				remote.SetOtherHeaders(requestHeader);

				if(recordFile != null && !recordFile.Equals(""))
					remote.Config("RecordToFile=\"" + recordFile + "\"");

				if (listener != null && listener is QuickBooksConnector)
				{
					remote.GetFirewall().SetHost(((QuickBooksConnector)listener).firewallHost);
					remote.GetFirewall().SetPassword(((QuickBooksConnector)listener).firewallPassword);
					remote.GetFirewall().SetPort(((QuickBooksConnector)listener).firewallPort);
					remote.GetFirewall().SetFirewallType(((QuickBooksConnector)listener).firewallType);
					remote.GetFirewall().SetUser(((QuickBooksConnector)listener).firewallUser);
					remote.GetProxy().SetAuthorization(((QuickBooksConnector)listener).proxyAuthorization);
					remote.GetProxy().SetPassword(((QuickBooksConnector)listener).proxyPassword);
					remote.GetProxy().SetPort(((QuickBooksConnector)listener).proxyPort);
					remote.GetProxy().SetAuthScheme(((QuickBooksConnector)listener).proxyAuthScheme);
					remote.GetProxy().SetServer(((QuickBooksConnector)listener).proxyServer);
					remote.GetProxy().SetUser(((QuickBooksConnector)listener).proxyUser);
					remote.SetLocalHost(((QuickBooksConnector)listener).localHost);
					remote.SetLocalPort(((QuickBooksConnector)listener).localPort);
				}

				remote.SetPostData(StringUtil.GetBytes(requestData));
				remote.SetStartByte(0);
				Log("Posting data to Remote Connector.");
				if (IsDebugTraceEnabled())
					Log(requestData);
				remote.Post(remoteUrl);
				Log("Response received from Remote Connector.");
				byte[] responseBytes = remote.GetTransferredData();
				if (IsDebugTraceEnabled())
					Log(responseBytes.ToString());
				// A reply ending in CR LF has those two bytes cut before decoding, and POS replies
				// use a separate decoder. For example, a 10-byte reply ending 13, 10 is decoded
				// from its first 8 bytes.
				if (responseBytes.Length > 1)
					if (responseBytes[responseBytes.Length - 1] == 10)
						if (responseBytes[responseBytes.Length - 2] == 13)
						{
							if (!IsPosEnabled())
							{
								return StringUtil.GetString(responseBytes, 0, responseBytes.Length - 2);
							}
							else
							{
								return StringUtil.GetPosString(responseBytes, 0, responseBytes.Length - 2);
							}
						}
				if (!IsPosEnabled())
				{
					return StringUtil.GetString(responseBytes);
				}
				else
				{
					return StringUtil.GetPosString(responseBytes);
				}
			}
			catch (System.Exception e)
			{
				string err = EngineException.GetMessage(e);
				// The server error prefix is removed wherever it appears in the message, and the
				// text before and after it is joined; for example "x 517 Server Error: bad"
				// becomes "x bad".
				string tok = "517 Server Error: ";
				int j = err.IndexOf(tok, StringComparison.Ordinal);
				if (j != -1)
					err = StringUtil.Substring(err, 0, j) + StringUtil.SubstringFrom(err,j+tok.Length);
				
				LastError = err;
				return "Error: -4";
			}
		}
		
		/// <summary>
		/// Posts the stored body to postUrl with an empty content type and the connector's timeout,
		/// or 30 when that is zero, and returns the reply decoded as a string. It reads the timeout
		/// by casting listener, so it expects a connector listener. On an engine exception,
		/// LastError gets the error code plus at most the first 500 characters transferred, and the
		/// caller receives "Error: -4".
		/// </summary>
		private string ProcessPost()
		{
			RequestProcessor remote = null;
			try
			{
				if (IsDebugTraceEnabled())
				{
					Log("Posting Data.");
					Log(requestData);
				}

				remote = new RequestProcessor(this, new object());
				remote.SetPostData(StringUtil.GetBytes(requestData));
				remote.SetStartByte(0);
				int timeout = ((QuickBooksConnector)listener).timeout;
				remote.SetTimeout(timeout == 0?30 : timeout);
				
				remote.SetContentType("");
				if(recordFile != null && !recordFile.Equals(""))
					remote.Config("RecordToFile=\"" + recordFile + "\"");
				if (listener != null && listener is QuickBooksConnector)
				{
					remote.GetFirewall().SetHost(((QuickBooksConnector)listener).firewallHost);
					remote.GetFirewall().SetPassword(((QuickBooksConnector)listener).firewallPassword);
					remote.GetFirewall().SetPort(((QuickBooksConnector)listener).firewallPort);
					remote.GetFirewall().SetFirewallType(((QuickBooksConnector)listener).firewallType);
					remote.GetFirewall().SetUser(((QuickBooksConnector)listener).firewallUser);
					remote.GetProxy().SetAuthorization(((QuickBooksConnector)listener).proxyAuthorization);
					remote.GetProxy().SetPassword(((QuickBooksConnector)listener).proxyPassword);
					remote.GetProxy().SetPort(((QuickBooksConnector)listener).proxyPort);
					remote.GetProxy().SetAuthScheme(((QuickBooksConnector)listener).proxyAuthScheme);
					remote.GetProxy().SetServer(((QuickBooksConnector)listener).proxyServer);
					remote.GetProxy().SetUser(((QuickBooksConnector)listener).proxyUser);
				}

				remote.Post(postUrl);
				if (IsDebugTraceEnabled())
				{
					Log("Received Response.");
					Log(StringUtil.GetString(remote.GetTransferredData()));
				}
				return StringUtil.GetString(remote.GetTransferredData());
			}
			catch (EngineException ce)
			{
				string resp = StringUtil.GetString(remote.GetTransferredData());
				if (resp.Length > 500)
				 resp = StringUtil.Substring(resp, 0 ,500);
				LastError = ce.GetCode() + ": " + resp;
				return "Error: -4";
			}
		}
		public void FireSSLStatus(string message)
		{
			if (listener != null)
			{
				if ( listener is QuickBooksConnector)
					((QuickBooksConnector)listener).RaiseSslStatus(message);
			}
		}

		/// <summary>
		/// The accept decision is passed as a one-element array so it can be set by reference. It
		/// becomes true when the reported certificate bytes equal the trusted certificate or when
		/// all certificates are accepted, and a connector listener is then given the same array.
		/// </summary>
		public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept)
		{
			if (trustedServerCert != null)
				if (StringUtil.BytesEqual(certEncoded, trustedServerCert))
					accept[0] = true;
			if (acceptAllCerts)
				accept[0] = true;

			if (listener != null)
			{
				if (listener is QuickBooksConnector)
					((QuickBooksConnector)listener).RaiseSslServerAuthentication(certEncoded, certSubject, certIssuer, status, accept);
			}
		}
		/// <summary>
		/// Request body for the current operation: the request text for local and remote calls, or
		/// the posted body for PostData.
		/// </summary>
		private string requestData;
		private string appId;
        private string appName;
        private string companyFilePath;
        private string responseText;
        private string remoteUrl;
        private string remoteUser;
        private string remotePassword;
        private bool cancelRequested = false;
        private int remoteTimeout;
        private int currentTicketMode;
        private int sessionMode;
        /// <summary>
        /// Milliseconds that CloseSession sleeps between closing the connection and releasing the
        /// session.
        /// </summary>
        private int closeDelay;
	
		internal string LastError = "";
		private string qbXmlVersion = "";
		private string recordFile = "";
		private string postUrl = "";
		private string agentName = "/n software QuickBooks Integrator - www.nsoftware.com";
		/// <summary>
		/// Operation code shared by caller and worker: 0 idle, 1 local request, 2 remote request, 3
		/// open session, 4 close session, 5 post; the worker resets it to 0 when an operation
		/// finishes.
		/// </summary>
		private int pendingOperation = 0;
		private int authFlags = 0;
		private bool unattended = false;
		private int umpMode = 2;
		private int pdpMode = 2;
		private bool posEnabled = false;
		private string posVersion = "11";
		private string posAuthorization = "";
		private bool posPractice = false;
		private bool closeAfterRequest = false;
		private bool acceptAllCerts = false;
		private int delayAfterOpen = 0;
		private bool allowForceClose = false;
		private bool workerRunning = false;
		private ISession session = null;
		/// <summary>
		/// An empty ticket means no session is open, and the request methods use this to decide
		/// whether to start a worker and whether to keep it running.
		/// </summary>
		private string sessionTicket = "";
		private string openError = "";
		private ConnectionListener listener;
		private byte[] trustedServerCert;
		/// <summary>
		/// Timeouts are held in milliseconds, and the deadline fields hold absolute
		/// Environment.TickCount values, where 0 means disarmed.
		/// </summary>
		private int persistentTimeoutMs = 0;
		/// <summary>
		/// Monitor shared by the calling thread and the worker for the pulse and wait handshake.
		/// </summary>
		private object syncRoot;
		private int persistentDeadline = 0;
		private int connectionTimeoutMs = 0;
		private int connectionDeadline = 0;
		private System.Threading.Thread workerThread;
}

}
