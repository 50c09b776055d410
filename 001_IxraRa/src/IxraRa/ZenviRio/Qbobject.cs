/*
 * Wraps an engine object in a designer-friendly component that exposes the engine's request,
 * response and XPath state as properties and its operations as methods. Each property and
 * operation turns an EngineException into ZenviRioQbobjectException. The constructor builds the
 * engine object around a shared lock object and then runs licensing. Licensing uses either an
 * explicit runtime key or LicenseManager, which consults the QbobjectExtraValues provider named on
 * the class. Every public operation except a few Config keys passes through RTKCheck before
 * reaching the engine. Engine callbacks come in through the Fire methods, which raise the matching
 * events either inline or marshalled onto the InvokeThrough context while the calling thread
 * waits.
 */
using System;
using System.ComponentModel;
using System.Threading;

namespace IxraRa.ZenviRio
{
	/// <summary>
	/// The designer treats OnWarning as the default event. LicenseManager.Validate finds
	/// QbobjectExtraValues through the provider attribute whenever this type is validated.
	/// </summary>
	[System.ComponentModel.DefaultEvent("OnWarning")]
	[System.ComponentModel.LicenseProviderAttribute(typeof(QbobjectExtraValues))]
	public class Qbobject : System.ComponentModel.Component , QuickBooksInterop.IConnectorEvents, QuickBooksInterop.IConfigurable, QuickBooksInterop.ConnectionBase
	{
        /// <summary>
        /// Passed to LockContext and UnlockContext, so that while a runtime validation is in
        /// progress only the holder of this object can change LicenseManager's context.
        /// </summary>
        private readonly static object licenseManagerLock = new object();
		private static object httpCtx = null;
		/// <summary>
		/// Returns the cached context object when one is held, and otherwise falls back to
		/// GetHttpContextBase. Any exception yields null, which makes the constructor skip its
		/// second licensing branch.
		/// </summary>
		static object GetHttpContext()
		{
			try
			{
				if (httpCtx != null)
					return httpCtx;
				else
					return GetHttpContextBase();
			}
			catch
			{
				return null;
			}
		}

		static object GetHttpContextBase()
		{
            return null;
        }

		/// <summary>
		/// The three shorter constructors forward to the full one, passing null for whichever of
		/// container and runtime key they omit.
		/// </summary>
		public Qbobject() : this(null, null)
		{
		}

		public Qbobject(string rtk) : this(null, rtk)
		{
		}

		public Qbobject(System.ComponentModel.IContainer container) : this(container, null)
		{
		}

		/// <summary>
		/// Set once the runtime key has passed validation, so RTKCheck validates at most once per
		/// instance after a success.
		/// </summary>
		bool rtk_pass = false;
		/// <summary>
		/// The component is added to the container before the engine is built and before licensing,
		/// so a container holds it even when licensing later throws out of this constructor.
		/// </summary>
		public Qbobject(System.ComponentModel.IContainer container, string rtk) : base()
		{
			if (container != null)
				container.Add(this);
		
			try
			{
				// This lock is handed to the engine object and is also the one InvokeEvent locks
				// and waits on.
				syncObj = new Object();
				// The engine is seeded with empty name, kind, connection string and XPath values
				// and request mode 0. An EngineException during this setup is swallowed so that
				// licensing below still runs.
				obj = new QuickBooksInterop.ObjectQuery(this, syncObj);obj.SetProductCode("ZenviRio");
				obj.SetBuildNumber("8741");
				obj.AddDataExt("");
				obj.SetEntityKind("");
				obj.SetConnectionString("");
				obj.SetRequestMode(0);
				obj.CheckSupported("");
				obj.CheckSupportedValue("");
			}
			catch (QuickBooksInterop.EngineException ) { }
			
			// An explicit key is stored and validated at once, so a bad key makes the constructor
			// throw and lob stays null. Without a key, LicenseManager.Validate supplies the
			// license, and lob keeps it for MyDispose.
			if (rtk != null)
			{
				this.rtk = rtk;
				RTKCheck();
			}
			else if (GetHttpContext() != null && System.ComponentModel.LicenseManager.CurrentContext.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime)
			{
				// Under a lock on the LicenseManager type, a runtime license context is swapped in
				// and validation runs. The previous context is restored in finally so other
				// components see it again. Validation failures in this branch are ignored and no
				// license object is kept.
				lock(typeof(System.ComponentModel.LicenseManager))
				{
					System.ComponentModel.LicenseContext ctx = System.ComponentModel.LicenseManager.CurrentContext;
					try { System.ComponentModel.LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext(); System.ComponentModel.LicenseManager.LockContext(licenseManagerLock); System.ComponentModel.LicenseManager.Validate(typeof(Qbobject), this); }
					catch (Exception ) {}
					finally { System.ComponentModel.LicenseManager.UnlockContext(licenseManagerLock); System.ComponentModel.LicenseManager.CurrentContext = ctx; }
				}
			}
			else
				lob = System.ComponentModel.LicenseManager.Validate(typeof(Qbobject), this);
		}

		[ParenthesizePropertyName(true),Description("Information about the component. Click to visit the product web page."),DefaultValue("QuickBooks Integrator 2022 - www.vendor.example"),Editor("IxraRa.ZenviRio.AboutQbobjectTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")] 
		public string About
		{
			// Returns a fixed string. The empty setter lets designers assign and serialize the
			// property with no effect.
			get
			{
				return "QuickBooks Integrator 2022 [Build 8741]";
			}
			set {}
		}

		[Description("Runtime license key (derived automatically from the development license)."),Category("QBObject"),DefaultValue(""),DesignerSerializationVisibility(DesignerSerializationVisibility.Content),Browsable(false)]
		public  string RuntimeLicense
		{
			// Returns the stored key when it is non-empty. Otherwise it tries to generate a key
			// and caches it in rtk, returning an empty string if generation throws or yields null.
			get
			{
				if (rtk != null && rtk.Length > 0) return rtk;
				try {
					int agg = 0;
					rtk = QuickBooksInterop.LicenseHelper.GenerateRuntimeKey(88, typeof(Qbobject), ref agg);
				} catch (Exception ) {}
				return rtk ?? "";
			}
			// A null or empty value leaves the key unchanged, and "-" clears it. "-" is first
			// stored and then replaced by null, so the next get tries to generate a key again.
			set
			{
				if (value != null && value.Length > 0) {
					rtk = value;
				}
				if (value == "-") rtk = null;
			}
		}

		/// <summary>
		/// rtk_pass is set only after ValidateRuntimeKey returns. A failing key therefore throws on
		/// every public call until a valid one is set, and after one success later calls skip
		/// validation even if rtk changes.
		/// </summary>
		void RTKCheck()
		{
			if (!rtk_pass)
			{
				QuickBooksInterop.LicenseHelper.ValidateRuntimeKey(88, typeof(Qbobject), rtk);
				rtk_pass = true;
			}
		}

		/// <summary>
		/// Disposes the license and nulls it so a repeated dispose skips it, then disposes the
		/// engine object.
		/// </summary>
		private void MyDispose()
		{
			if (lob != null)
			{
				lob.Dispose();
				lob = null;
			}
			if (obj != null)
                obj.Dispose ();
		}
		/// <summary>
		/// base.Dispose runs in finally, so Component's own disposal still happens when releasing
		/// the license or engine throws.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			try
			{
				MyDispose();
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		// events
		[Description("Information about errors during data delivery.")] 
		public event OnErrorHandler OnError;
		public delegate void OnErrorHandler(object sender, QbobjectErrorEventArgs e);

		#region FireEvents

        [EditorBrowsable(EditorBrowsableState.Never)]
		public void FireError(int errorCode, string description)
		{
			if (OnError != null)
			{
				QbobjectErrorEventArgs e = new QbobjectErrorEventArgs();
				e.Charset = obj.GetCharset();
				e._ErrorCode = errorCode;
				e._Description = description;
                try
                {
                    // The non-short-circuit & evaluates both sides. Marshalling happens only when
                    // a context is set and differs from the current thread's context; otherwise
                    // the handler runs inline on the firing thread.
                    if (invoker != null & invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(OnError, e);
                    }
                    else OnError(this, e);
                }
                catch (Exception ex) { QuickBooksInterop.EngineException error = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message); obj.ReportError(error); }
			}
		}

		[Description("Fired after the server presents its certificate to the client.")] 
		public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;
		public delegate void OnSSLServerAuthenticationHandler(object sender, QbobjectSSLServerAuthenticationEventArgs e);

        [EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept)
		{
			if (OnSSLServerAuthentication != null)
			{
				QbobjectSSLServerAuthenticationEventArgs e = new QbobjectSSLServerAuthenticationEventArgs();
				e.Charset = obj.GetCharset();
				e._CertEncodedB = certEncoded;
				e._CertSubject = certSubject;
				e._CertIssuer = certIssuer;
				e._Status = status;
				e._Accept = accept[0];
                try
                {
                    if (invoker != null & invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(OnSSLServerAuthentication, e);
                    }
                    else OnSSLServerAuthentication(this, e);
                }
                catch (Exception ex) { QuickBooksInterop.EngineException error = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message); ReportEventError(error); obj.ReportError(error); }
				// This copy-back is outside the try, so a decision changed by a handler that then
				// threw is still returned to the caller.
				accept[0] = e._Accept;
			}
		}

		[Description("Shows the progress of the secure connection.")] 
		public event OnSSLStatusHandler OnSSLStatus;
		public delegate void OnSSLStatusHandler(object sender, QbobjectSSLStatusEventArgs e);

        [EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLStatus(string message)
		{
			if (OnSSLStatus != null)
			{
				QbobjectSSLStatusEventArgs e = new QbobjectSSLStatusEventArgs();
				e.Charset = obj.GetCharset();
				e._Message = message;
                try
                {
                    if (invoker != null & invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(OnSSLStatus, e);
                    }
                    else OnSSLStatus(this, e);
                }
                catch (Exception ex) { QuickBooksInterop.EngineException error = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the SSLStatus event handler: " + ex.Message); ReportEventError(error); obj.ReportError(error); }
			}
		}

		[Description("Shows the progress of the QuickBooks connection.")] 
		public event OnStatusHandler OnStatus;
		public delegate void OnStatusHandler(object sender, QbobjectStatusEventArgs e);

        [EditorBrowsable(EditorBrowsableState.Never)]
		public void FireStatus(string message)
		{
			if (OnStatus != null)
			{
				QbobjectStatusEventArgs e = new QbobjectStatusEventArgs();
				e.Charset = obj.GetCharset();
				e._Message = message;
                try
                {
                    if (invoker != null & invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(OnStatus, e);
                    }
                    else OnStatus(this, e);
                }
                catch (Exception ex) { QuickBooksInterop.EngineException error = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Status event handler: " + ex.Message); ReportEventError(error); obj.ReportError(error); }
			}
		}

		[Description("Fired when a warning occurs.")] 
		public event OnWarningHandler OnWarning;
		public delegate void OnWarningHandler(object sender, QbobjectWarningEventArgs e);

        [EditorBrowsable(EditorBrowsableState.Never)]
		public void FireWarning(int code, string description)
		{
			if (OnWarning != null)
			{
				QbobjectWarningEventArgs e = new QbobjectWarningEventArgs();
				e.Charset = obj.GetCharset();
				e._Code = code;
				e._Description = description;
                try
                {
                    if (invoker != null & invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(OnWarning, e);
                    }
                    else OnWarning(this, e);
                }
                catch (Exception ex) { QuickBooksInterop.EngineException error = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Warning event handler: " + ex.Message); ReportEventError(error); obj.ReportError(error); }
			}
		}
		#endregion

		/// <summary>
		/// Raises OnError directly on the current thread, bypassing InvokeThrough. The code and
		/// message come from the engine exception, and Charset is left unset on these arguments.
		/// </summary>
		private void ReportEventError(QuickBooksInterop.EngineException ce)
		{
			if (OnError != null)
			{
				QbobjectErrorEventArgs e = new QbobjectErrorEventArgs();
				e._ErrorCode = ce.GetErrorCode();
				e._Description = ce.GetErrorMessage();
				OnError(this, e);
			}
		}

		/// <summary>
		/// Null means every event is raised on whichever thread fires it.
		/// </summary>
		private SynchronizationContext invoker = null;

		[Browsable(true),DefaultValue(null),Description("If set to a valid Control, all event calls are synchronized through it.")]
		public SynchronizationContext InvokeThrough
		{
            get { return invoker; }
			set
			{
                invoker = value;
			}
		}

        /// <summary>
        /// Holding syncObj serializes marshalled events from this instance: a Fire call on another
        /// thread waits until the current handler has finished. The caller stays blocked, checking
        /// in 10 ms steps, until the posted callback sets finished.
        /// </summary>
        private void InvokeEvent(Delegate onEventDelegate, Object onEventArgs)
        {
            lock (syncObj)
            {
                bool finished = false;
                Exception handlerError = null;
                // The callback always sets finished in its finally block, so an exception thrown
                // by the handler still releases the waiting thread. That exception is then rethrown
                // here after the wait.
                invoker.Post((object obj) => {
                    try {
                        // DynamicInvoke wraps a handler's exception in TargetInvocationException.
                        // Unwrapping it lets the Fire method report the handler's own exception
                        // and message.
                        onEventDelegate.DynamicInvoke(new object[] {this, onEventArgs});
                    }
                    catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
                    finally {
                        finished = true;
                    }
                }, null);
                while (!finished)
                {
                    QuickBooksInterop.ThreadWaiter.Wait(syncObj, 10);
                }
                if (handlerError != null) throw handlerError;
            }
        }
		/// <summary>
		/// The engine object to which every property and operation delegates. It is created in the
		/// constructor and disposed in MyDispose.
		/// </summary>
		private QuickBooksInterop.ObjectQuery obj;
		private object syncObj;

		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),Description("Gets or sets an object that can be used to synchronize access to this component.")]
		public object SyncRoot
		{
			// Reads and writes go straight to the engine, so this value is held there rather than
			// in this component.
			get { return obj.GetSyncRoot(); }
			set { obj.SetSyncRoot(value); }
		}

        /// <summary>
        /// The runtime key. It can come from the constructor, the RuntimeLicense setter, the
        /// license provider, or generation in the RuntimeLicense getter.
        /// </summary>
        string rtk;
		/// <summary>
		/// The license returned by LicenseManager.Validate. It is null when an explicit key was
		/// given or the runtime-context branch ran.
		/// </summary>
		System.ComponentModel.License lob;


		#region Properties

		/// <summary>
		/// Every property here wraps engine exceptions in ZenviRioQbobjectException, so callers only
		/// need to catch that one type.
		/// </summary>
		[Browsable(true),DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),DefaultValue(""),Category("QBObject"),Description("The name of the object.")] 
		public string ObjectName
		{
			get
			{
				try
				{
					return obj.GetEntityName();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
			set
			{
				try
				{
					obj.AddDataExt(value);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException  e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(true),DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),DefaultValue(""),Category("QBObject"),Description("The type of the object - generally List or Txn.")] 
		public string ObjectType
		{
			get
			{
				try
				{
					return obj.ModClose();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
			set
			{
				try
				{
					obj.SetEntityKind(value);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException  e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(true),DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),DefaultValue(""),Category("QBObject"),Description("An aggregate consisting of various QuickBooks connection properties.")] 
		public string QBConnectionString
		{
			get
			{
				try
				{
					return ((QuickBooksInterop.QuickBooksConnector)(obj)).GetConnectionString();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
			set
			{
				try
				{
					obj.SetConnectionString(value);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException  e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),DefaultValue(""),Category("QBObject"),Description("The request aggregate.")] 
		public string QBRequestAggregate
		{
			get
			{
				try
				{
					return obj.GetOutgoingXml();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
			set
			{
				try
				{
					obj.SetOutgoingXml(value);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException  e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),DefaultValue(""),Category("QBObject"),Description("The Id of the next message to be sent to QuickBooks.")] 
		public string QBRequestId
		{
			get
			{
				try
				{
					return obj.GetMessageSetId();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
			set
			{
				try
				{
					obj.SetMessageSetId(value);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException  e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(true),DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),DefaultValue(QbobjectQBRequestModes.rmOnline),Category("QBObject"),Description("Defines whether the request is made online or stored offline.")] 
		public QbobjectQBRequestModes QBRequestMode
		{
			get
			{
				try
				{
					// The engine's integer is cast without a range check, so a value outside the
					// enum's members comes back as an undefined enum value rather than an error.
					return (QbobjectQBRequestModes) obj.GetRequestMode();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
			set
			{
				try
				{
					// The enum is passed to the engine as its underlying integer. The engine, not
					// this setter, decides whether the value is acceptable.
					obj.SetRequestMode((int) value);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException  e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),DefaultValue(""),Category("QBObject"),Description("The last QBXML response aggregate received from QuickBooks.")] 
		public string QBResponseAggregate
		{
			get
			{
				try
				{
					return obj.GetResponseXml();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
			set
			{
				try
				{
					// Assigning hands the text to the engine's HandleResponse rather than storing
					// it, so a later read returns whatever GetResponseXml then yields.
					obj.HandleResponse(value);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException  e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),DefaultValue("3.0"),Category("QBObject"),Description("The version of QBXML used in the outgoing message.")] 
		public string QBXMLVersion
		{
			get
			{
				try
				{
					return ((QuickBooksInterop.QuickBooksConnector)(obj)).GetQbXmlVersion();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
			set
			{
				try
				{
					obj.SetQbXmlVersion(value);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException  e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(true),DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),Category("QBObject"),Description("A list of responses from QuickBooks, filled after calling ProcessQueue .")] 
		public QBObjectResultList Results
		{
			get
			{
				try
				{
					// Each read builds a new QBObjectResultList over the engine's current results.
					// Hold one reference while iterating instead of reading the property for every
					// item.
					return new QBObjectResultList(obj.GetResults(), true);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(true),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),ReadOnly(true),DefaultValue(0),Category("QBObject"),Description("Number of children for the current element.")] 
		public int XChildCount
		{
			get
			{
				try
				{
					return ((QuickBooksInterop.XmlRequestBase2)(obj)).GetConnectionString();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(true),DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),Category("XPath"),Description("The name of the current element."),DefaultValue("")] 
		public string XElement
		{
			get
			{
				try
				{
					return obj.GetXElement();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
			set
			{
				try
				{
					obj.CheckSupported(value);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException  e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),Category("XPath"),Description("Provides a way to point to a specific element in the document."),DefaultValue("")] 
		public string XPath
		{
			get
			{
				try
				{
					return ((QuickBooksInterop.XmlRequestBase2)(obj)).GetXPathValue();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
			set
			{
				try
				{
					obj.IsVersionCompatible(value);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException  e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		[Browsable(true),DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),Category("XPath"),Description("The text of the current element."),DefaultValue("")] 
		public string XText
		{
			get
			{
				try
				{
					return obj.GetXText();
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
			set
			{
				try
				{
					obj.CheckSupportedValue(value);
				}
				catch (QuickBooksInterop.EngineException ex)
				{
					ZenviRioQbobjectException  e = new ZenviRioQbobjectException(ex);
					throw e;
				}
			}
		}
		#endregion

		/// <summary>
		/// Every public operation checks the runtime key once before calling the engine. A key
		/// failure therefore surfaces as whatever ValidateRuntimeKey throws, not as
		/// ZenviRioQbobjectException.
		/// </summary>
		public void  Add()
		{
			RTKCheck();
try
{
			obj.Add();
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		public void  AddProperty(string propertyName, string propertyValue)
		{
			RTKCheck();
try
{
			obj.AddField(propertyName, propertyValue);
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		/// <summary>
		/// Passes the id to the engine and returns the engine's status text unchanged.
		/// </summary>
		public string CheckRequestStatus(string requestId)
		{
			RTKCheck();
try
{
			return obj.GetRequestStatus(requestId);
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		public void  CloseQBConnection()
		{
			RTKCheck();
try
{
			obj.CloseConnection();
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		/// <summary>
		/// Four exact, case-sensitive keys are answered before the runtime key check, so NodeID,
		/// BuildInfo, MajorVersion and LicenseInfo work even without a valid key. A null string
		/// matches none of them and continues down to ApplyConfig.
		/// </summary>
		public string Config(string configurationString)
		{
            if (configurationString == "NodeID") return QuickBooksInterop.NodeIdentity.GetNodeId();
            else if (configurationString == "BuildInfo") return "22.0.8741";
            else if (configurationString == "MajorVersion") return "22";
            else if (configurationString == "LicenseInfo") return QuickBooksInterop.LicenseHelper.GetLicenseInfo(88, typeof(Qbobject), rtk, "");

            // For example, "  usefipscompliantapi=true" passes: leading whitespace is trimmed
            // before the case-insensitive prefix test, and '=' sits after position 0 of the
            // untrimmed string. "UseFIPSCompliantAPI" alone has no '=' and skips this step. The
            // setting is applied before RTKCheck, and the whole string still goes to ApplyConfig.
            if (configurationString != null && configurationString.TrimStart(System.Array.Empty<char>()).StartsWith("UseFIPSCompliantAPI", System.StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0)
            {
                QuickBooksInterop.LicenseHelper.ApplyFipsSetting(rtk);
            }
			RTKCheck();
try
{
			return obj.ApplyConfig(configurationString);
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		public void  Delete()
		{
			RTKCheck();
try
{
			obj.Delete();
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		/// <summary>
		/// Looks the record up by id through the engine. An engine failure arrives as
		/// ZenviRioQbobjectException.
		/// </summary>
		public void  Get(string id)
		{
			RTKCheck();
try
{
			obj.GetById(id);
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		public void  GetByName(string fullName)
		{
			RTKCheck();
try
{
			obj.GetByName(fullName);
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		public string GetProperty(string propertyName)
		{
			RTKCheck();
try
{
			return obj.HasXPath(propertyName);
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		public bool HasXPath(string xpath)
		{
			RTKCheck();
try
{
			return obj.FindFieldIndex(xpath);
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		/// <summary>
		/// Asks the engine to connect. Closing is a separate call, CloseQBConnection, which also
		/// requires the key check.
		/// </summary>
		public void  OpenQBConnection()
		{
			RTKCheck();
try
{
			obj.Connect();
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		public void  ProcessQueue()
		{
			RTKCheck();
try
{
			obj.GetConnectionString();
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		/// <summary>
		/// Appends the aggregate to the engine's pending requests without sending it.
		/// </summary>
		public void  Queue(string aggregate)
		{
			RTKCheck();
try
{
			obj.AppendRequest(aggregate);
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		public void  Reset()
		{
			RTKCheck();
try
{
			obj.ResetRequestState();
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		public void  ResetQueue()
		{
			RTKCheck();
try
{
			obj.GetXPathValue();
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		/// <summary>
		/// Returns the engine's reply text for the raw request as given, with no wrapping or
		/// parsing here.
		/// </summary>
		public string SendRawXML(string XMLString)
		{
			RTKCheck();
try
{
			return obj.SendRawXml(XMLString);
}
catch (QuickBooksInterop.EngineException ex)
{
	ZenviRioQbobjectException e = new ZenviRioQbobjectException(ex);
	throw e;
}
		}

		/// <summary>
		/// Throws the wrapper directly instead of through a local, which gives the same result as
		/// the other operations.
		/// </summary>
		public void  Update()
		{
			RTKCheck();
try
{
			obj.Modify();
}
catch (QuickBooksInterop.EngineException ex)
{
	throw new ZenviRioQbobjectException(ex);
}
		}
	}

	/// <summary>
	/// The license provider named by Qbobject's attribute. It returns either the key saved in a
	/// runtime context or a freshly generated key stored for later runtime use.
	/// </summary>
	internal sealed class QbobjectExtraValues : LicenseProvider
	{
		public override System.ComponentModel.License GetLicense(System.ComponentModel.LicenseContext context, Type type, Object instance, bool allowExceptions)
		{
			// A null context yields no license. At runtime a saved key is wrapped as
			// NUL-terminated bytes in the system default encoding and also copied into the
			// instance's RuntimeLicense, so instance must be a Qbobject there.
			QuickBooksInterop.EmbeddedLicense ctx = null;
			
			if (context == null) 
                return null;
			
			if (context.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime)
			{
				string rtk = null;
                // A SecurityException from reading the saved key is treated the same as having no
                // saved key.
                try { rtk = context.GetSavedLicenseKey(type, null); } 
                catch (System.Security.SecurityException ) {}
				if (rtk != null)
				{
					ctx = new QuickBooksInterop.EmbeddedLicense(System.Text.Encoding.Default.GetBytes(rtk + "\0"));
                    Qbobject comp = (Qbobject)instance;
					comp.RuntimeLicense = rtk;
				}
				if (ctx != null)
                    return ctx;
			}
            
            // Reached at design time, or at runtime when no saved key exists. It generates a key
            // and saves it in the context so a runtime context can later return it. A generation
            // failure saves nothing.
            if (ctx == null)
            {
                string rtk = null;
                int lic = 0;
                try { rtk = QuickBooksInterop.LicenseHelper.GenerateRuntimeKey(88, type, ref lic); } catch (Exception ) {}

                if (rtk != null)
                    context.SetSavedLicenseKey(type, rtk);
            }

			// The license returned on this path carries no key data. Only the saved-key path above
			// embeds key bytes.
			return new QuickBooksInterop.EmbeddedLicense(null);
		}
	}
}
