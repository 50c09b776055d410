/*
 * Wraps a CreditCardCreditTransaction engine object as a designer-visible Component. Its methods
 * and properties forward to that engine and rethrow EngineException as ZenviRioCccreditException.
 * The constructor settles licensing either from a supplied runtime key or through LicenseManager;
 * operations such as Add and Delete then call RTKCheck before using the engine, while property
 * accessors go straight to it. The hidden Fire methods build event-args objects and run subscribed
 * handlers directly or marshalled through the InvokeThrough SynchronizationContext. An exception
 * thrown by a handler becomes an EngineException with code -1 that is passed back to the engine.
 */
using System;
using System.ComponentModel;
using System.Threading;

using QuickBooksInterop;

namespace IxraRa.ZenviRio {
  	/// <summary>
  	/// The CCCredit component provides support for creating QuickBooks credit card credit transactions.
  	/// </summary>
  	[DefaultEvent("OnWarning")]
  	[LicenseProvider(typeof(CccreditExtraValues))]
  	public class Cccredit : Component, IEventSink, IConfigurable, ConnectionBase {
  		/// <summary>
  		/// Key object passed to LicenseManager.LockContext and UnlockContext; unlocking only
  		/// succeeds with the same object that locked, so it is one static instance.
  		/// </summary>
  		private static readonly object licenseManagerLock = new object();
  		private static object httpCtx = null;
  		/// <summary>
  		/// Returns httpCtx when it is set and otherwise falls back to GetHttpContextBase; any
  		/// exception yields null, which sends the constructor to the plain Validate branch.
  		/// </summary>
  		private static object GetHttpContext() {
  			try {
  				return httpCtx ?? GetHttpContextBase();
  			} catch {
  				return null;
  			}
  		}
  		private static object GetHttpContextBase() {
  			return null;
  		}

  		/// <summary>
  		/// The engine that carries all transaction state; every property and method below reads or
  		/// writes through it.
  		/// </summary>
  		private CreditCardCreditTransaction obj;
  		/// <summary>
  		/// Shared with the engine at construction and locked by InvokeEvent, so event marshalling
  		/// and the engine use the same monitor.
  		/// </summary>
  		private object syncObj;

  		/// <summary>
  		/// Creates a new instance of Cccredit.
  			/// </summary>
  		public Cccredit() : this(null, null) { }
  		/// <summary>
  		/// Creates a new instance of Cccredit.
  		/// </summary>
  		public Cccredit(string rtk) : this(null, rtk) { }
  		/// <summary>
  		/// Creates a new instance of Cccredit.
  		/// </summary>
  		public Cccredit(System.ComponentModel.IContainer container)  : this(container, null) { }

  		/// <summary>
  		/// Runtime license key: set by the constructor or the RuntimeLicense setter, or filled
  		/// lazily by the RuntimeLicense getter.
  		/// </summary>
  		private string rtk;
  		/// <summary>
  		/// Becomes true only after ValidateRuntimeKey returns without throwing, so a key that
  		/// failed validation is checked again on the next call.
  		/// </summary>
  		private bool rtk_pass = false;
  		/// <summary>
  		/// Creates a new instance of Cccredit.
  			/// </summary>
  		public Cccredit(System.ComponentModel.IContainer container, string rtk) {
  			// Registering with the container lets the container dispose this component together
  			// with its other members.
  			if (container != null) container.Add(this);

  			try {
  				syncObj = new object();
  				// The engine receives this component as its owner and the shared lock object, so
  				// it must be created before any property or event is used.
  				obj = new CreditCardCreditTransaction(this, syncObj);
          // Primes the engine with product code, build number and empty defaults. An
          // EngineException at this point is swallowed, so construction still reaches the license
          // checks.
          obj.SetProductCode("ZenviRio");
  				obj.SetBuildNumber("8741");
  				obj.BuildGetQuery("");
  				obj.SetAccountName("");
  				obj.SetMemo("");
  				obj.GetCustomField("");
  				obj.IsVersionSupported("");
  				obj.SetConnectionString("");
  				obj.SetRequestMode(0);
  				obj.SetRefNumber("");
  				obj.LoadResponse("");
  			} catch (EngineException) {
  			}
  			// A key passed to the constructor wins. It is validated immediately, so an invalid key
  			// makes the constructor throw and later RTKCheck calls skip validation.
  			if (rtk != null) {
  				this.rtk = rtk;
  				RTKCheck();
  			} else if (GetHttpContext() != null && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime) {
  				// Locking on the LicenseManager type keeps concurrent constructors from swapping
  				// the global license context at the same time.
  				lock (typeof(LicenseManager)) {
  					var origContext = LicenseManager.CurrentContext;
  					try {
  						// Validation runs under a temporary RuntimeLicenseContext. The finally
  						// block unlocks and restores the previous context even when Validate
  						// throws, and that exception is discarded.
  						LicenseManager.CurrentContext = new RuntimeLicenseContext();
  						LicenseManager.LockContext(licenseManagerLock);
  						LicenseManager.Validate(typeof(Cccredit), this);
  					} catch (Exception)	{
  					} finally {
  						LicenseManager.UnlockContext(licenseManagerLock);
  						LicenseManager.CurrentContext = origContext;
  					}
  				}
  			} else {
  				// The License object returned here is kept in lob so that MyDispose can release
  				// it.
  				lob = LicenseManager.Validate(typeof(Cccredit), this);
  			}
  		}

  		#region Properties

  		/// <summary>
  		/// Information about the component. Click to visit the product web page.
  			/// </summary>
  [Editor("IxraRa.ZenviRio.AboutCccreditTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf",
  "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
  		[ParenthesizePropertyName(true)]
  		[Description("Information about the component. Click to visit the product web page.")]
  		[DefaultValue("QuickBooks Integrator 2022 - www.vendor.example")]
  		public string About {
  			// Returns a fixed text; the setter discards any value it is given.
  			get { return "QuickBooks Integrator 2022 [Build 8741]"; }
  			set { }
  		}

  		/// <summary>
  		/// Runtime license key (derived automatically from the development license).
  			/// </summary>
[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
  		[DefaultValue("")]
  		[Description("Runtime license key (derived automatically from the development license).")]
  		[Category("CCCredit")]
  		[Browsable(false)]
  		public string RuntimeLicense {
  			// A non-empty stored key is returned as is. Otherwise one is derived with
  			// GetRuntimeKey and cached in rtk, and a null result or a thrown exception gives "".
  			get {
  				if (rtk != null && rtk.Length > 0) return rtk; else {
  				try {
  					int _devkey = 0;
  					rtk = LicenseHelper.GetRuntimeKey(34, typeof(Cccredit), ref _devkey);
					} catch (Exception) {
					}
					return rtk ?? "";
  				}
  			}
        set {
  				// Null and "" leave the key unchanged. "-" is first stored, since it is non-empty,
  				// and then cleared to null on the next line, so the getter derives a key again.
  				if (value != null && value.Length > 0) {
  					rtk = value;
  				}
  				if (value == "-") rtk = null;
  			}
  		}
  		/// <summary>
  		/// Validation runs at most once per instance after the first success.
  		/// </summary>
  		private void RTKCheck() {
  			if (!rtk_pass) {
  				LicenseHelper.ValidateRuntimeKey(34, typeof(Cccredit), rtk);
  				rtk_pass = true;
  			}
  		}

  		#endregion

  		#region Events

  		/// <summary>
  		/// Information about errors during data delivery.
  			/// </summary>
  		[Description("Information about errors during data delivery.")]
  		public event OnErrorHandler OnError;
  		/// <summary>
  		/// Fires information about errors during data delivery.
  			/// </summary>
  		[EditorBrowsable(EditorBrowsableState.Never)]
  		public void FireError(int errorCode, string description) {
  			// Event args are built only when a handler is subscribed; Charset is copied from the
  			// engine so the args can convert their text.
  			if (OnError != null) {
  				CccreditErrorEventArgs e = new CccreditErrorEventArgs();
  				e.Charset = obj.GetCharset();
  				e._ErrorCode = errorCode;
  				e._Description = description;
          try {
  				  // Handlers are marshalled only when a context is set and it differs from the
  				  // caller's own context. Otherwise they run inline, which also avoids posting to
  				  // the context of a thread that would then sit waiting for it.
  				  if (invoker != null && invoker != SynchronizationContext.Current) {
  				    InvokeEvent(OnError, e);
  				  } else OnError(this, e);
  				} catch (Exception ex) {
  					// Unlike the other Fire methods, this one does not call ReportEventError, so
  					// an Error handler that throws is not fed back into OnError.
  					EngineException err = new EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
            obj.ReportError(err);
  				}
  			}
  		}
  		/// <summary>
  		/// Fired after the server presents its certificate to the client.
  			/// </summary>
  		[Description("Fired after the server presents its certificate to the client.")]
  		public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;
  		/// <summary>
  		/// Fired after the server presents its certificate to the client.
  			/// </summary>
  		[EditorBrowsable(EditorBrowsableState.Never)]
  		public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
  			// accept is a one-element array used as an in/out flag and must have at least one
  			// element. The handler's choice in e.Accept is copied back after dispatch, even when
  			// the handler threw.
  			if (OnSSLServerAuthentication != null) {
  				CccreditSSLServerAuthenticationEventArgs e = new CccreditSSLServerAuthenticationEventArgs();
  				e.Charset = obj.GetCharset();
  				e._CertEncodedB = certEncoded;
          e._CertSubject = certSubject;
          e._CertIssuer = certIssuer;
          e._Status = status;
          // The engine's current decision seeds Accept, so a handler that does not touch it leaves
          // that decision unchanged.
          e._Accept = accept[0];
          try {
  				  if (invoker != null && invoker != SynchronizationContext.Current) {
  				    InvokeEvent(OnSSLServerAuthentication, e);
  				  } else OnSSLServerAuthentication(this, e);
  				} catch (Exception ex) {
  					EngineException err = new EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message);
  					ReportEventError(err);
            obj.ReportError(err);
  				}
  				// Runs after the try/catch, so the caller always sees the final value of
  				// e._Accept.
  				accept[0] = e._Accept;
  			}
  		}
  		/// <summary>
  		/// Shows the progress of the secure connection.
  			/// </summary>
  		[Description("Shows the progress of the secure connection.")]
  		public event OnSSLStatusHandler OnSSLStatus;
  		/// <summary>
  		/// Shows the progress of the secure connection.
  			/// </summary>
  		[EditorBrowsable(EditorBrowsableState.Never)]
  		public void FireSSLStatus(string message) {
  			// Same dispatch pattern as FireError. A handler failure is raised as OnError and also
  			// reported to the engine.
  			if (OnSSLStatus != null) {
  				CccreditSSLStatusEventArgs e = new CccreditSSLStatusEventArgs();
  				e.Charset = obj.GetCharset();
  				e._Message = message;
          try {
  				  if (invoker != null && invoker != SynchronizationContext.Current) {
  				    InvokeEvent(OnSSLStatus, e);
  				  } else OnSSLStatus(this, e);
  				} catch (Exception ex) {
  					EngineException err = new EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
  					ReportEventError(err);
            obj.ReportError(err);
  				}
  			}
  		}
  		/// <summary>
  		/// Shows the progress of the QuickBooks connection.
  			/// </summary>
  		[Description("Shows the progress of the QuickBooks connection.")]
  		public event OnStatusHandler OnStatus;
  		/// <summary>
  		/// Shows the progress of the QuickBooks connection.
  			/// </summary>
  		[EditorBrowsable(EditorBrowsableState.Never)]
  		public void FireStatus(string message) {
  			// Progress messages from the QuickBooks connection follow the same dispatch and
  			// failure path as FireSSLStatus.
  			if (OnStatus != null) {
  				CccreditStatusEventArgs e = new CccreditStatusEventArgs();
  				e.Charset = obj.GetCharset();
  				e._Message = message;
          try {
  				  if (invoker != null && invoker != SynchronizationContext.Current) {
  				    InvokeEvent(OnStatus, e);
  				  } else OnStatus(this, e);
  				} catch (Exception ex) {
  					EngineException err = new EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message);
  					ReportEventError(err);
            obj.ReportError(err);
  				}
  			}
  		}
  		/// <summary>
  		/// Fired when a warning occurs.
  			/// </summary>
  		[Description("Fired when a warning occurs.")]
  		public event OnWarningHandler OnWarning;
  		/// <summary>
  		/// Fired when a warning occurs.
  			/// </summary>
  		[EditorBrowsable(EditorBrowsableState.Never)]
  		public void FireWarning(int code, string description) {
  			// Warnings carry a numeric code and a description, and they follow the same dispatch
  			// and failure path as the other events.
  			if (OnWarning != null) {
  				CccreditWarningEventArgs e = new CccreditWarningEventArgs();
  				e.Charset = obj.GetCharset();
  				e._Code = code;
  				e._Description = description;
          try {
  				  if (invoker != null && invoker != SynchronizationContext.Current) {
  				    InvokeEvent(OnWarning, e);
  				  } else OnWarning(this, e);
  				} catch (Exception ex) {
  					EngineException err = new EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message);
  					ReportEventError(err);
            obj.ReportError(err);
  				}
  			}
  		}
  		#endregion
  		/// <summary>
  		/// Raises OnError synchronously on the current thread, without InvokeEvent and without
  		/// setting Charset, using the code and description taken from the wrapped exception.
  		/// </summary>
  		private void ReportEventError(EngineException ce) {
  			if (OnError != null) {
  				CccreditErrorEventArgs e = new CccreditErrorEventArgs();
  				e._ErrorCode = ce.GetCode();
  				e._Description = ce.GetDescription();
  				OnError(this, e);
  			}
  		}
  		private System.ComponentModel.License lob;
  		/// <summary>
  		/// Releases the license first and then the engine. lob is nulled so that a second call does
  		/// not dispose the license again.
  		/// </summary>
  		private void MyDispose() {
  			if (lob != null)	{
  				lob.Dispose();
  				lob = null;
  			}
			if (obj != null) obj.Dispose();
  		}

  		/// <summary>
  		/// The try/finally ensures base.Dispose runs even if releasing the license or the engine
  		/// throws; MyDispose runs whatever the disposing flag is.
  		/// </summary>
  		protected override void Dispose(bool disposing) {
  			try	{
          MyDispose();
  			} finally {
  				base.Dispose(disposing);
  			}
  		}

  		#region Methods
  		/// <summary>
  		/// Adds the transaction to the collection of offline objects.
  			/// </summary>
  		public void Add() {
        // The runtime key is checked before the engine is called, so an unvalidated key fails
        // before any request is built.
        RTKCheck();
        try {
  		    obj.Add();
  		} catch (EngineException ex) {
  		    // Engine errors are rethrown as the component's own exception type, so callers only
  		    // ever need to catch ZenviRioCccreditException. All other methods and properties follow
  		    // this pattern.
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}

  		/// <summary>
  		/// Cancels the transaction request.
  			/// </summary>
  		public void Cancel() {
        // Goes through the TransactionRequest view of the engine and returns nothing, unlike the
        // string-returning engine call used by the AccountId getter.
        RTKCheck();
        try {
  		    ((TransactionRequest)obj).Cancel();
  		} catch (EngineException ex) {
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}

  		/// <summary>
  		/// Lets you check to see if a request has completed.
  			/// </summary>
  		public string CheckRequestStatus(string requestId) {
        // Passes the request id straight to the engine and returns the engine's status text
        // unchanged.
        RTKCheck();
        try {
  		    return obj.GetRequestStatus(requestId);
  		} catch (EngineException ex) {
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}

  		/// <summary>
  		/// Close a connection to QuickBooks.
  			/// </summary>
  		public void CloseQBConnection() {
        // Closes through the engine; OpenQBConnection is the matching call that opens the
        // connection.
        RTKCheck();
        try {
  		    obj.CloseConnection();
  		} catch (EngineException ex) {
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}

  		/// <summary>
  		/// Set component-specific configuration settings.
  			/// </summary>
  		public string Config(string configurationString) {
  			// These four keys are matched exactly and case-sensitively and are answered locally
  			// without RTKCheck. For example, "BuildInfo" returns "22.0.8741" and "MajorVersion"
  			// returns "22".
  			if (configurationString == "NodeID")
  				return NodeIdentity.GetNodeId();
  			else if (configurationString == "BuildInfo")
  				return "22.0.8741";
  			else if (configurationString == "MajorVersion")
  				return "22";
        else if (configurationString == "LicenseInfo")
          return LicenseHelper.GetLicenseInfo(34, typeof(Cccredit), rtk, "");
  			else {
  				// TrimStart with an empty array strips leading whitespace, and the prefix test
  				// ignores case, so " usefipscompliantapi=true" switches on FIPS mode here and is
  				// then still passed to the engine below.
  				if (configurationString != null && configurationString.TrimStart(new char[]{}).StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0)
  					LicenseHelper.SetFipsMode(rtk);
          // Every other setting requires a valid runtime key and goes to the engine. Engine errors
          // come back as ZenviRioCccreditException.
          RTKCheck();
          try {
  		      // The engine's return value is passed back as is. A null configurationString skips
  		      // the FIPS test and reaches the engine too.
  		      return obj.ApplyConfig(configurationString);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }

  			}
  		}

  		/// <summary>
  		/// Deletes the transaction from QuickBooks.
  			/// </summary>
  		public void Delete() {
        // Like the other operations, it checks the runtime key first and then acts through the
        // engine.
        RTKCheck();
        try {
  		    obj.Delete();
  		} catch (EngineException ex) {
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}

  		/// <summary>
  		/// Gets a transaction from QuickBooks using a unique reference.
  			/// </summary>
  		public void Get(string id) {
        // The id is handed to GetById unchanged; the wrapper adds only the key check and the
        // exception translation.
        RTKCheck();
        try {
  		    obj.GetById(id);
  		} catch (EngineException ex) {
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}

  		/// <summary>
  		/// Gets a named custom field.
  			/// </summary>
  		public string GetCustomField(string fieldName) {
        // The lookup goes through the XmlRequestBase2 view of the engine.
        RTKCheck();
        try {
  		    return ((XmlRequestBase2)obj).GetCustomField(fieldName);
  		} catch (EngineException ex) {
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}

  		/// <summary>
  		/// Allows the user to import a custom qbXML document.
  			/// </summary>
  		public void ImportQBXML(string XMLData) {
        // The XML is handed to the engine's LoadResponse through its XmlRequestBase2 view.
        RTKCheck();
        try {
  		    ((XmlRequestBase2)obj).LoadResponse(XMLData);
  		} catch (EngineException ex) {
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}

  		/// <summary>
  		/// Open a connection to QuickBooks.
  			/// </summary>
  		public void OpenQBConnection() {
        // Connect opens the session that CloseQBConnection later closes.
        RTKCheck();
        try {
  		    obj.Connect();
  		} catch (EngineException ex) {
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}

  		/// <summary>
  		/// Resets the component's properties to their default values.
  			/// </summary>
  		public void Reset() {
        // Calls the engine's ResetRequestState after the runtime key check.
        RTKCheck();
        try {
  		    obj.ResetRequestState();
  		} catch (EngineException ex) {
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}

  		/// <summary>
  		/// Sets a named custom field.
  			/// </summary>
  		public void SetCustomField(string fieldName, string fieldValue) {
        // Name and value are passed to the engine together.
        RTKCheck();
        try {
  		    obj.SetCustomField(fieldName, fieldValue);
  		} catch (EngineException ex) {
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}

  		/// <summary>
  		/// Updates a transaction in QuickBooks.
  			/// </summary>
  		public void Update() {
        // Update maps to the engine's Modify call.
        RTKCheck();
        try {
  		    obj.Modify();
  		} catch (EngineException ex) {
  		    throw new ZenviRioCccreditException(ex);
  		}

  		}
  		#endregion

  		/// <summary>
  		/// Reference to entity from whom merchandise was purchased.
  			/// </summary>
  		[Browsable(true)]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  		[Description("Reference to entity from whom merchandise was purchased.")]
  		[Category("CCCredit")]
  		[DefaultValue("")]
  		public string PayeeId {
  		  // Property accessors skip RTKCheck; they only translate engine exceptions. The getter
  		  // returns the result of GetProductName.
  		  get {
  		    try {
  		      return obj.GetProductName();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.GetCustomField(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// Reference to entity from whom merchandise was purchased.
  			/// </summary>
  		[Description("Reference to entity from whom merchandise was purchased.")]
  		[Category("CCCredit")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  		[Browsable(true)]
  		[DefaultValue("")]
  		public string PayeeName {
  		  // The getter returns HasConnectionInfo's string result and the setter hands the value to
  		  // IsVersionSupported.
  		  get {
  		    try {
  		      return obj.HasConnectionInfo();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.IsVersionSupported(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// Reference to the bank or credit card company.
  			/// </summary>
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  		[DefaultValue("")]
  		[Browsable(true)]
  		[Description("Reference to the bank or credit card company.")]
  		[Category("CCCredit")]
  		public string AccountId {
  		  // The getter returns the string from the engine's Cancel call and the setter passes the
  		  // value to BuildGetQuery.
  		  get {
  		    try {
  		      return obj.Cancel();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.BuildGetQuery(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// Reference to the bank or credit card company.
  			/// </summary>
  		[Browsable(true)]
  		[DefaultValue("")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  		[Description("Reference to the bank or credit card company.")]
  		[Category("CCCredit")]
  		public string AccountName {
  		  // The getter reads GetConnectionString and the setter writes through SetAccountName.
  		  get {
  		    try {
  		      return obj.GetConnectionString();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.SetAccountName(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// Date of transaction.
  			/// </summary>
  		[Category("CCCredit")]
  		[Description("Date of transaction.")]
  		[DefaultValue("")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  		[Browsable(true)]
  		public string TransactionDate {
  		  // Read through the TransactionBase2 view of the engine; the setter passes the value to
  		  // LoadResponse.
  		  get {
  		    try {
  		      return ((TransactionBase2)obj).GetProductName();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.LoadResponse(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// Memo to appear on internal reports only.
  			/// </summary>
  		[Category("CCCredit")]
  		[Browsable(true)]
  		[DefaultValue("")]
  		[Description("Memo to appear on internal reports only.")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  		public string Memo {
  		  // The getter reads through the TransactionBase2 view; the setter calls SetMemo.
  		  get {
  		    try {
  		      return ((TransactionBase2)obj).GetConnectionString();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.SetMemo(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// Reference number for the transaction.
  			/// </summary>
  		[DefaultValue("")]
  		[Browsable(true)]
  		[Description("Reference number for the transaction.")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  		[Category("CCCredit")]
  		public string RefNumber {
  		  // The getter takes the string returned by Cancel on the TransactionBase2 view; the
  		  // setter calls SetRefNumber.
  		  get {
  		    try {
  		      return ((TransactionBase2)obj).Cancel();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.SetRefNumber(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// An alphanumerical identifier generated by the server.
  			/// </summary>
  		[DefaultValue("")]
  		[Category("CCCredit")]
  		[Description("An alphanumerical identifier generated by the server.")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  		[Browsable(false)]
  		[ReadOnly(true)]
  		public string RefId {
  		  // Read-only: its value comes from HasConnectionInfo on the TransactionBase2 view.
  		  get {
  		    try {
  		      return ((TransactionBase2)obj).HasConnectionInfo();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// Amount of transaction.
  			/// </summary>
  		[Browsable(true)]
  		[Category("CCCredit")]
  		[ReadOnly(true)]
  		[Description("Amount of transaction.")]
  		[DefaultValue("")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  		public string Amount {
  		  // Read-only: its value is the string returned by ExportOverWeb.
  		  get {
  		    try {
  		      return obj.ExportOverWeb();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// Collection of line items.
  			/// </summary>
  		[Category("CCCredit")]
  		[Browsable(false)]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
  		[Description("Collection of line items.")]
  		public StandardItemList LineItems {
  		  // Each read wraps the engine's line item collection in a new StandardItemList, so two
  		  // reads give two different wrapper objects.
  		  get {
  		    try {
  		      return new StandardItemList(obj.GetLineItemCollection(), false);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// Collection of line items indicating individual expenses.
  			/// </summary>
  		[Description("Collection of line items indicating individual expenses.")]
  		[Category("CCCredit")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
  		[Browsable(false)]
  		public ExpenseLineList Expenses {
  		  // Each read builds a new ExpenseLineList around the value returned by IsExtendedRegion.
  		  get {
  		    try {
  		      return new ExpenseLineList(obj.IsExtendedRegion(), false);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// An aggregate consisting of various QuickBooks connection properties.
  			/// </summary>
  		[DefaultValue("")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  		[Browsable(true)]
  		[Category("CCCredit")]
  		[Description("An aggregate consisting of various QuickBooks connection properties.")]
  		public string QBConnectionString {
  		  // Read through the QuickBooksConnector view of the engine, while the setter calls
  		  // SetConnectionString.
  		  get {
  		    try {
  		      return ((QuickBooksConnector)obj).GetConnectionString();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.SetConnectionString(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// Defines whether the request is made online or stored offline.
  			/// </summary>
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  		[Browsable(true)]
  		[Description("Defines whether the request is made online or stored offline.")]
  		[Category("CCCredit")]
  		[DefaultValue(CccreditQBRequestModes.rmOnline)]
  		public CccreditQBRequestModes QBRequestMode {
  		  get {
  		    try {
  		      // The engine stores the mode as an int, and the cast does no range check, so an int
  		      // with no matching member comes back as an unnamed enum value.
  		      return (CccreditQBRequestModes)(obj.GetRequestMode());
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.SetRequestMode((int)value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// The request aggregate.
  			/// </summary>
  		[Description("The request aggregate.")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  		[DefaultValue("")]
  		[Category("CCCredit")]
  		[Browsable(false)]
  		public string QBRequestAggregate {
  		  // Gets and sets the outgoing XML held by the engine.
  		  get {
  		    try {
  		      return obj.GetOutgoingXml();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.SetOutgoingXml(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// The Id of the next message to be sent to QuickBooks.
  			/// </summary>
  		[Category("CCCredit")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  		[DefaultValue("")]
  		[Description("The Id of the next message to be sent to QuickBooks.")]
  		[Browsable(false)]
  		public string QBRequestId {
  		  // Reads and writes the message set id held by the engine.
  		  get {
  		    try {
  		      return obj.GetMessageSetId();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.SetMessageSetId(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// The version of QBXML used in the outgoing message.
  			/// </summary>
  		[Browsable(false)]
  		[DefaultValue("3.0")]
  		[Description("The version of QBXML used in the outgoing message.")]
  		[Category("CCCredit")]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  		public string QBXMLVersion {
  		  get {
  		    try {
  		      // The declared default is "3.0"; the value is read from and written to the engine's
  		      // qbXML version.
  		      return obj.GetQbXmlVersion();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.SetQbXmlVersion(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// The last QBXML response aggregate received from QuickBooks.
  			/// </summary>
  		[Category("CCCredit")]
  		[Browsable(false)]
  		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  		[DefaultValue("")]
  		[Description("The last QBXML response aggregate received from QuickBooks.")]
  		public string QBResponseAggregate {
  		  get {
  		    try {
  		      // Reading goes through XmlRequestBase2.GetResponseXml, while assigning hands the
  		      // text to HandleResponse.
  		      return ((XmlRequestBase2)obj).GetResponseXml();
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		  set {
  		    try {
  		      obj.HandleResponse(value);
  		    } catch (EngineException ex) {
  		      throw new ZenviRioCccreditException(ex);
  		    }
  		  }
  		}
  		/// <summary>
  		/// When null, handlers run on whichever thread raises the event.
  		/// </summary>
  		private SynchronizationContext invoker;
  		/// <summary>
  		/// Gets or sets an object that can be used to synchronize access to this component.
  			/// </summary>
  		[Description("Gets or sets an object that can be used to synchronize access to this component.")]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
  		[Browsable(false)]
  		public object SyncRoot {
  		  // Passed straight to the engine.
  		  get { return obj.GetSyncRoot(); }
  		  set { obj.SetSyncRoot(value); }
  		}
  		/// <summary>
  		/// If set to a valid Control, all event calls are synchronized through it.
  			/// </summary>
  		[Description("If set to a valid Control, all event calls are synchronized through it.")]
  		[DefaultValue(null)]
      [System.ComponentModel.Browsable(true)]
  		public SynchronizationContext InvokeThrough {
  		  get {	return invoker; }
        set { invoker = value; }
  		}
  		/// <summary>
  		/// Posts the handler call to the invoker and blocks the raising thread until it has run.
  		/// The lock on syncObj lets only one marshalled event be in flight at a time.
  		/// </summary>
  		private void InvokeEvent(Delegate onEventDelegate, object onEventArgs)  {
        lock (syncObj) {
  		    bool finished = false;
  		    Exception handlerError = null;
  		    invoker.Post(delegate(object obj) {
  		      try {
  		        // DynamicInvoke wraps a handler's exception in TargetInvocationException, so the
  		        // inner exception is kept to report the handler's own error.
  		        onEventDelegate.DynamicInvoke(new object[] { this, onEventArgs });
  		      } catch (Exception ex) {
  		        handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex;
  		      } finally {
  		        // Set in finally so that the wait loop below ends whether or not the handler
  		        // threw.
  		        finished = true;
  		      }
  		    }, null);

  		    // Polls with ThreadWaiter.Wait on syncObj, using a timeout argument of 10, until the
  		    // posted delegate reports completion.
  		    while (!finished) {
  		      ThreadWaiter.Wait(syncObj, 10);
  		    }
  		    // A captured handler exception is rethrown on the raising thread, where the calling
  		    // Fire method's catch turns it into an EngineException.
  		    if (handlerError != null) throw handlerError;
  		  }
  		}

  		/// <summary>
  		/// Handler signatures for the five events; each receives this component as sender and its
  		/// matching Cccredit event-args type.
  		/// </summary>
  		public delegate void OnErrorHandler(object sender, CccreditErrorEventArgs e);
  		public delegate void OnSSLServerAuthenticationHandler(object sender, CccreditSSLServerAuthenticationEventArgs e);
  		public delegate void OnSSLStatusHandler(object sender, CccreditSSLStatusEventArgs e);
  		public delegate void OnStatusHandler(object sender, CccreditStatusEventArgs e);
  		public delegate void OnWarningHandler(object sender, CccreditWarningEventArgs e);

  	}
  }
