using System;
using System.Text;
using System.Threading;
using System.ComponentModel;

using QuickBooksInterop;

namespace IxraRa.ZenviRio
{
	// This is to be used with the Error event.
	public class AddressErrorEventArgs : EventArgs
	{
		internal string Charset = null;

		// the defining member variables for this event
		internal int _ErrorCode = 0;

		// additional variables, if needed
		internal string _Description = null;

		// the event properties (getters only)
		public int ErrorCode
		{
			get { return _ErrorCode; }
		}

		public string Description
		{
			get { return _Description; }
		}
	}

	/// <summary>
	/// Provides methods to format or parse postal addresses.
	/// </summary>
	/// <remarks>
	/// <para>
	/// Fields are exposed that represent the individual elements of the address. In addition 
	/// the aggregate address is also available as a property.
	/// </para>
	/// <para>
	/// <list type="bullet">
	/// 
	/// <item>
	/// Line1-5. The lines of the address.
	/// </item>
	/// 
	/// <item>
	/// City - The city of the address.
	/// </item>
	/// 
	/// <item>
	/// State - The State that the city, town, village is located.
	/// </item>
	/// 
	/// <item>
	/// PostalCode - The postal code of the city, town, village.
	/// </item>
	/// 
	/// <item>
	/// Country - The country where this address belongs to.	
	/// </item>
	/// 
	/// <item>
	/// Note - A note from the calling application.
	/// </item>
	/// 
	/// <item>
	/// Aggregate - The entire address.
	/// </item>
	/// </list>
	/// </para>
	/// </remarks>

	[LicenseProviderAttribute(typeof(AddressExtraValues))]
	[DefaultEvent("OnError")]
	public class Address : System.ComponentModel.Component, eKL
	{
		private static readonly object licenseManagerLock = new object();
		private static object httpCtx = null;

		private static object GetHttpContext()
		{
			try
			{
				// A cached context is used when present. Any failure in the lookup counts as "no
				// context", which selects the default validation path.
				return httpCtx ?? GetHttpContextBase();
			}
			catch
			{
				return null;
			}
		}

		private static object GetHttpContextBase()
		{
			return null;
		}

		private AddressBlock obj;

		// synchronization object (to sync w/events)
		private Object syncObj;

		private String rtk;

		private System.ComponentModel.License lob;

		public Address() : this(null, null)
		{}

		public Address(String rtk) : this(null, rtk)
		{}

		public Address(System.ComponentModel.IContainer container) : this(container, null)
		{}

		private bool rtk_pass = false;

		public Address(System.ComponentModel.IContainer container, String rtk)
		{
			// Registration with the container comes first so the designer tracks the component
			// even if a later step throws.
			if (container != null)
				container.Add(this);

			// Instantiate a new ZenviRio object.
			try
			{
				syncObj = new Object();
				obj = new AddressBlock(this, syncObj);

				obj.SetProductCode("ZenviRio");
				obj.SetBuildNumber("8741");
				obj.LoadFromXml("");
				obj.SetCity("");
				obj.SetCountry("");
				obj.SetLine1("");
				obj.SetLine2("");
				obj.SetLine3("");
				obj.SetLine4("");
				obj.SetLine5("");
				obj.SetNote("");
				obj.SetPostalCode("");
				obj.SetState("");
			}
			catch (QuickBooksInterop.EngineException)
			{}

			// An explicit run-time key takes precedence over LicenseManager validation. It is
			// checked once through RTKCheck.
			if (rtk != null)
			{
				this.rtk = rtk;
				RTKCheck();
			}
			else if (GetHttpContext() != null && System.ComponentModel.LicenseManager.CurrentContext.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime)
			{
				lock (typeof(System.ComponentModel.LicenseManager))
				{
					System.ComponentModel.LicenseContext savedLicenseContext = System.ComponentModel.LicenseManager.CurrentContext;
					try
					{
						System.ComponentModel.LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
						// The context stays locked during validation so nothing else can replace
						// it before the saved context is put back.
						System.ComponentModel.LicenseManager.LockContext(licenseManagerLock);
						System.ComponentModel.LicenseManager.Validate(typeof(Address), this);
					}
					catch (System.Exception)
					{ /* eat it */ 
					}
					finally
					{
						System.ComponentModel.LicenseManager.UnlockContext(licenseManagerLock);
						System.ComponentModel.LicenseManager.CurrentContext = savedLicenseContext;
					}
				}
			}
			else
				lob = System.ComponentModel.LicenseManager.Validate(typeof(Address), this);
		}

		/// <summary>
		///  Gets or sets other information about the component. 
		/// </summary>
		[
		ParenthesizePropertyName(true),
		Description("Information about the component. Click to visit the product web page."),
		DefaultValue("QuickBooks Integrator 2022 - www.vendor.example"),
		Editor("IxraRa.ZenviRio.AboutAddressTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
		]
		public string About
		{
			get
			{
				return "QuickBooks Integrator 2022 [Build 8741]";
			}
			// The setter does nothing. It exists only so the About value can be shown and assigned
			// in the designer.
			set
			{
				// no-op so can be set
			}
		}

		/// <summary>
		///   Gets or sets the run-time license key. 
		/// </summary>
		/// <remarks>
		///   This property allows you to specify the run-time license key for the component.
		/// </remarks>
		[
		Browsable(false),
		Category("Address"),
		DefaultValue(""),
		Description("Runtime license key (derived automatically from the development license)."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public string RuntimeLicense
		{
			// An explicit key wins. Otherwise the key is derived once and cached in rtk. A failed
			// derivation yields an empty string, never null.
			get
			{
				if (rtk != null && rtk.Length > 0)
					return rtk;

				try
				{
					int v = 0;
					rtk = QuickBooksInterop.LicenseHelper.D(71, typeof(Address), ref v);
				}
				catch (Exception) { /* eat it */ }
				return rtk == null ? "" : rtk;
			}
			set
			{
				// Null or empty input is ignored and does not clear the key. Only "-" clears it,
				// which lets the getter derive it again.
				if (value != null && value.Length > 0)
					rtk = value;

				if (value == "-") rtk = null;
			}
		}

		/// <summary>
		/// The key check runs at most once per instance. rtk_pass is set only after the check
		/// returns, so if it throws, the next call checks again.
		/// </summary>
		private void RTKCheck()
		{
			if (!rtk_pass)
			{
				QuickBooksInterop.LicenseHelper.q(71, typeof(Address), rtk);
				rtk_pass = true;
			}
		}

		private void MyDispose()
		{
			// lob is cleared after release so a second Dispose does not release it twice. obj is
			// not cleared, so it is disposed again on a repeated call.
			if (lob != null)
			{
				((System.IDisposable)lob).Dispose();
				lob = null;
			}

			if (obj != null)
				obj.Dispose();
		}

		/// <summary>
		///  Cleans up any resources being held. 
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Base disposal runs even if releasing the license or the engine throws, so the
			// container still drops the component.
			try
			{
				MyDispose();
			}
			finally
			{
				base.Dispose(disposing);
			}
		}



		public delegate void OnErrorHandler(object sender, AddressErrorEventArgs e);

		[Description("Information about errors during data delivery.")] 
		public event OnErrorHandler OnError
		{
			// Handlers are combined lock-free. If another thread changed dt between the read and
			// the compare-exchange, the loop retries with the newer list, so no concurrent add or
			// remove is lost.
			add 
			{ 
				OnErrorHandler eh = dt;
				OnErrorHandler prev;
				do
				{
					prev = eh;
					OnErrorHandler eh2 = (OnErrorHandler)System.Delegate.Combine(prev, value);
					eh = System.Threading.Interlocked.CompareExchange(ref dt, eh2, prev);
				} while (eh != prev);
			}
			// Same retry loop as add. Removing a handler that is not subscribed leaves the list
			// unchanged.
			remove
			{ 
				OnErrorHandler eh = dt;
				OnErrorHandler prev;
				do
				{
					prev = eh;
					OnErrorHandler eh2 = (OnErrorHandler)System.Delegate.Remove(prev, value);
					eh = System.Threading.Interlocked.CompareExchange(ref dt, eh2, prev);
				} while (eh != prev);
			}
		}

		private OnErrorHandler dt = null;

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]	public void FireError(int errorCode, string description)
		{
			// With no subscribers no event object is built, and the error is simply dropped here.
			if (dt != null)
			{
				AddressErrorEventArgs e = new AddressErrorEventArgs();
				// Charset lets the event read its text with the engine's block encoding.
				// ReportEventError leaves it null.
				e.Charset = obj.GetBlockName();

				e._ErrorCode = errorCode;
				e._Description = description;

				try
				{
					// Marshalling happens only when a context is set and it differs from the
					// current one. Otherwise the handlers run directly on this thread, which also
					// means a handler already running on the target context never posts to itself
					// and waits.
					if (invoker != null && invoker != SynchronizationContext.Current)
						InvokeEvent(dt, e);
					else
						dt(this, e);
				}
				catch (Exception ex)
				{
					QuickBooksInterop.EngineException ce = new QuickBooksInterop.EngineException(ex, -1, "An unhandled error occurred in the Error event handler: " + ex.Message);
					obj.HandleParseError(ce);
				}
			}
		}

		private void ReportEventError(QuickBooksInterop.EngineException ce)
		{
			if (dt != null)
			{
				AddressErrorEventArgs e = new AddressErrorEventArgs();

				e._ErrorCode = ce.GetCode();
				e._Description = ce.GetMessage();

				dt(this, e);
			}
		}


		[DefaultValue(null)]
		[Description("If set to a valid Control, all event calls are synchronized through it.")]
		[Browsable(true)]
		public SynchronizationContext InvokeThrough
		{
			get { return invoker; }
			set { invoker = value; }
		}

		private SynchronizationContext invoker = null;

		private void InvokeEvent(Delegate onEventDelegate, object onEventArgs)
		{
			lock (syncObj)
			{
				bool finished = false;
				Exception handlerError = null;
				// The flag is set in a finally block, so an exception thrown by a handler still
				// ends the wait loop instead of leaving the firing thread waiting.
				invoker.Post(delegate(object obj)
					{
						try
						{
							onEventDelegate.DynamicInvoke(new object[] { this, onEventArgs });
						}
						catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
						finally
						{
							finished = true;
						}
					}, null);

				while (!finished)
					// Yield to the other thread
					QuickBooksInterop.ThreadWaiter.Wait(syncObj, 10);
				if (handlerError != null) throw handlerError;
			}
		}

		/// <summary>
		/// Gets or sets an object that can be used to synchronize access to this component. 
		/// </summary>
		[
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Description("Gets or sets an object that can be used to synchronize access to this component.")
		]
		public Object SyncRoot
		{
			get
			{
				// The lock object lives in the engine, so replacing it through the setter also
				// changes the object that events use.
				return obj.GetCharset();
			}
			set
			{
				obj.SetSyncRoot(value);
			}
		}

		/// <summary>The aggregate address (calculated).</summary>
		[Category("Address")]
		[Browsable(true)]
		[Description("The entire address.")] [DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public String Aggregate
		{
			get
			{
				try
				{
					// Reading builds the whole address from the current fields, and writing parses
					// it back into them. Engine errors come out as ZenviRioAddressException, like the
					// other properties.
					return obj.BuildXmlSafe();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
			set
			{
				try
				{
					obj.LoadFromXml(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
		}

		/// <summary>The city, town, village, precinct of location.</summary>
		[Category("Address")]
		[Browsable(true)]
		[Description("The city.")] [DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public String City
		{
			get
			{
				try
				{
					return obj.GetCity();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
			set
			{
				try
				{
					obj.SetCity(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
		}

		/// <summary>The Country</summary>
		[Category("Address")]
		[Browsable(true)]
		[Description("The country.")] [DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public String Country
		{
			get
			{
				try
				{
					return obj.GetCountry();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
			set
			{
				try
				{
					obj.SetCountry(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
		}

		/// <summary>The main address line.</summary>
		[Category("Address")]
		[Browsable(true)]
		[Description("The first line of the address.")] [DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public String Line1
		{
			get
			{
				try
				{
					return obj.GetLine1();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
			set
			{
				try
				{
					obj.SetLine1(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
		}

		/// <summary>An optional second line of the address.</summary>
		[Category("Address")]
		[Browsable(true)]
		[Description("The second line of the address.")] [DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public String Line2
		{
			get
			{
				try
				{
					return obj.GetLine2();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
			set
			{
				try
				{
					obj.SetLine2(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
		}

		/// <summary>An optional third line of the address.</summary>
		[Category("Address")]
		[Browsable(true)]
		[Description("The third line of the address.")] [DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public String Line3
		{
			get
			{
				try
				{
					return obj.GetLine3();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
			set
			{
				try
				{
					obj.SetLine3(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
		}

		/// <summary>An optional fourth line of the address.</summary>
		[Category("Address")]
		[Browsable(true)]
		[Description("The fourth line of the address.")] [DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public String Line4
		{
			get
			{
				try
				{
					return obj.GetLine4();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
			set
			{
				try
				{
					obj.SetLine4(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
		}

		/// <summary>An optional fifth line of the address.</summary>
		[Category("Address")]
		[Browsable(true)]
		[Description("The fifth line of the address.")] [DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public String Line5
		{
			get
			{
				try
				{
					return obj.GetLine5();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
			set
			{
				try
				{
					obj.SetLine5(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
		}

		/// <summary>An optional note that can be included in the address aggregate.</summary>
		[Category("Address")]
		[Browsable(true)]
		[Description("Note line of the address aggregate.")] [DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public String Note
		{
			get
			{
				try
				{
					return obj.GetNote();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
			set
			{
				try
				{
					obj.SetNote(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
		}

		/// <summary>The postal code.</summary>
		[Category("Address")]
		[Browsable(true)]
		[Description("The postal code.")] [DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public String PostalCode
		{
			get
			{
				try
				{
					return obj.GetPostalCode();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
			set
			{
				try
				{
					obj.SetPostalCode(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
		}

		/// <summary>The state.</summary>
		[Category("Address")]
		[Browsable(true)]
		[Description("The state.")] [DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public String State
		{
			get
			{
				try
				{
					return obj.GetState();
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
			set
			{
				try
				{
					obj.SetState(value);
				}
				catch (QuickBooksInterop.EngineException e)
				{
					throw new ZenviRioAddressException(e);
				}
			}
		}



		/// <summary>
		/// Provides access to configure settings that are generally applicable, across classes.
		/// </summary>
		public String Config(String configurationString)
		{
			// These names are answered locally and skip the key check. All other settings run
			// RTKCheck before they reach the engine.
			if (configurationString == "NodeID")
				return QuickBooksInterop.NodeIdentity.y();

			if (configurationString == "BuildInfo")
				return "22.0.8741";
			
			if (configurationString == "MajorVersion")
				return "22";

			if (configurationString == "LicenseInfo")
				return QuickBooksInterop.LicenseHelper.Y(71, typeof(Address), rtk, "");

			// A UseFIPSCompliantAPI assignment needs an "=" after at least one character. The
			// match ignores leading spaces and case, and it hands the key over before the setting
			// is forwarded.
			if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0)
			{
				QuickBooksInterop.LicenseHelper.V(rtk);
			}

			RTKCheck();

			try
			{
				return obj.ProcessConfigValue(configurationString);
			}
			catch (QuickBooksInterop.EngineException e)
			{
				throw new ZenviRioAddressException(e);
			}
		}

	}

	internal sealed class AddressExtraValues : LicenseProvider
	{
		public override System.ComponentModel.License GetLicense(System.ComponentModel.LicenseContext context, Type type, object instance, bool allowExceptions)
		{
			QuickBooksInterop.EmbeddedLicense ibp = null;

			// With no context, no license is returned, and Validate then treats the component as
			// unlicensed.
			if (context == null)
				return null;

			// If we are at runtime and we can obtain a license key
			// Save it in the license context and return it
			if (context.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime)
			{
				String rtk = null;

				try
				{
					// Some partial-trust hosts deny reading saved keys. A SecurityException is
					// treated as "no saved key" so that the compiled-in key can still be tried.
					rtk = context.GetSavedLicenseKey(type, null);
				}
				catch (System.Security.SecurityException)
				{
				}

				if (rtk != null)
				{
					// The saved key is stored as bytes with a terminating NUL in the default code
					// page. It is also pushed into the instance so RuntimeLicense reports it. The
					// cast assumes the instance is an Address, which holds because this provider
					// is attached only to Address.
					ibp = new QuickBooksInterop.EmbeddedLicense(Encoding.Default.GetBytes(rtk + "\0"));

					Address obj = (Address)instance;
					obj.RuntimeLicense = rtk;
				}

				if (ibp != null) return ibp;
			}
			
			// Is there a compiled in key available? If so -- save it in the context
			if (ibp == null)
			{
				String rtdl = null;
				int ok = 0;

				try
				{
					rtdl = QuickBooksInterop.LicenseHelper.D(71, type, ref ok);
				}
				catch (System.Exception)
				{ /* eat it */}

				if (rtdl != null)
					context.SetSavedLicenseKey(type, rtdl);
			}

			// Return a license that has no key in it.
			return new QuickBooksInterop.EmbeddedLicense(null);
		}


	}

}

namespace IxraRa.ZenviRio
{
	// This is to be used with the Error event.
	public class AdjustinventoryErrorEventArgs : EventArgs
	{
		internal string Charset = null;

		// the defining member variables for this event
		internal int _ErrorCode = 0;

		// additional variables, if needed
		internal string _Description = null;

		// the event properties (getters only)
		public int ErrorCode
		{
			get { return _ErrorCode; }
		}

		public string Description
		{
			get { return _Description; }
		}
	}

	// This is to be used with the SSLServerAuthentication event.
	public class AdjustinventorySSLServerAuthenticationEventArgs : EventArgs
	{
		internal string Charset = null;


		// the defining member variables for this event
		internal byte[] _CertEncodedB = null;
		internal string _CertSubject = null;
		internal string _CertIssuer = null;
		internal string _Status = null;
		internal bool _Accept = false;

		// the event properties (getters only)
		public byte[] CertEncodedB
		{
			get { return _CertEncodedB; }
		}

		/// <summary>
		/// This decodes the raw certificate bytes using the event's Charset.
		/// </summary>
		public string CertEncoded
		{
			get { return QuickBooksInterop.CertificateTextDecoder.C(_CertEncodedB, this.Charset); }
		}

		public string CertSubject
		{
			get { return _CertSubject; }
		}

		public string CertIssuer
		{
			get { return _CertIssuer; }
		}

		public string Status
		{
			get { return _Status; }
		}

		// the event properties (getters and setters)
		public bool Accept
		{
			get { return _Accept; }
			set { _Accept = value; }
		}

	}

	// This is to be used with the SSLStatus event.
	public class AdjustinventorySSLStatusEventArgs : EventArgs
	{
		internal string Charset = null;

		// the defining member variables for this event
		internal string _Message = null;

		// the event properties (getters only)
		public string Message
		{
			get { return _Message; }
		}
	}

	public class AdjustinventoryStatusEventArgs : EventArgs
	{
		internal string Charset = null;

		// the defining member variables for this event
		internal string _Message = null;

		// the event properties (getters only)
		public string Message
		{
			get { return _Message; }
		}
	}

	// This is to be used with the Warning event.
	public class AdjustinventoryWarningEventArgs : EventArgs
	{
		internal string Charset = null;

		// the defining member variables for this event
		internal int _Code = 0;
		internal string _Description = null;

		// the event properties (getters only)
		public int Code
		{
			get { return _Code; }
		}

		public string Description
		{
			get { return _Description; }
		}
	}


}
