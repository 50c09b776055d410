/*
 * Wraps an Invoice2 engine object in a designer-friendly Component: nearly every property getter
 * and setter forwards to one engine call, and an EngineException from the engine is rethrown as
 * ZenviRioInvoiceException with the original passed in. The constructor creates the engine, pushes
 * a fixed series of empty, zero or false values into it, and then validates licensing either
 * through the runtime key in rtk or through LicenseManager. Public operations call RTKCheck before
 * reaching the engine, and RTKCheck remembers a passing check for the instance. Events are raised
 * through the Fire methods, which call handlers inline or, when InvokeThrough holds another
 * SynchronizationContext, post them there and block until they finish. Dispose releases the stored
 * License, then the engine, then runs the base Component cleanup.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Threading;
using QuickBooksInterop;

namespace IxraRa.ZenviRio
{
	///<summary>
	///  <para>The Invoice component is used to manage/track QB invoices.</para>
	///</summary>
	[DefaultEvent("OnWarning")]
	[LicenseProvider(typeof(InvoiceExtraValues))]
	public class Invoice : System.ComponentModel.Component, IStatusSource, IConfigurable, ConnectionBase 
	{
		/// <summary>
		/// Static token handed to LicenseManager.LockContext and UnlockContext; the framework
		/// unlocks only for the same object that locked, so both calls must use this one field,
		/// which every instance shares.
		/// </summary>
		private static readonly object licenseManagerLock = new object();
		/// <summary>
		/// Read only by GetHttpContext; while it is null, the lookup falls through to
		/// GetHttpContextBase.
		/// </summary>
		private static object httpCtx = null;


		/// <summary>
		/// Engine holding the invoice state; every property, operation and event-args Charset below
		/// goes through it, so it must exist before any of them runs.
		/// </summary>
		private Invoice2 obj;
		/// <summary>
		/// Created once per instance and handed to the engine in its constructor; InvokeEvent locks
		/// and waits on this same object while a marshalled handler runs.
		/// </summary>
		private object syncObj;
		/// <summary>
		/// Runtime key, null when none was given. Set by the constructor or the RuntimeLicense
		/// setter, filled lazily by the RuntimeLicense getter, and passed to CheckRuntimeKey,
		/// GetLicenseInfo and SetFipsMode.
		/// </summary>
		private string rtk;

		/// <summary>
		/// Decides whether the constructor takes its runtime-context license branch: only a
		/// non-null result selects it. Returns httpCtx when set, otherwise GetHttpContextBase's
		/// result, and any exception during the lookup becomes null so the constructor falls
		/// through to its last branch.
		/// </summary>
		private static object GetHttpContext()
		{
			try 
			{
				return httpCtx ?? GetHttpContextBase();
			} 
			catch 
			{
				return null;
			}
		}

		/// <summary>
		/// Returns null, so unless httpCtx is set, GetHttpContext yields null and the constructor
		/// skips the runtime-context license branch.
		/// </summary>
		private static object GetHttpContextBase()
		{
			return null;
		}

		/// <summary>
		/// The three shorter constructors chain to the (container, rtk) constructor and pass null
		/// for whatever is omitted; a null rtk sends licensing to LicenseManager instead of
		/// RTKCheck.
		/// </summary>
		public Invoice() : this(null, null)
		{
		}

		public Invoice(string rtk) : this(null, rtk)
		{
		}

		public Invoice(IContainer container) : this(container, null)
		{
		}
		    
		
		/// <summary>
		/// Set once CheckRuntimeKey returns without throwing and never cleared, so assigning
		/// RuntimeLicense after a passing check does not cause the new key to be checked.
		/// </summary>
		private bool rtk_pass = false;
		/// <summary>
		/// Runs in three stages: container registration, engine creation with initial values, then
		/// license validation, so a license exception thrown in the last stage leaves the first two
		/// done. When no rtk is given and the runtime-context branch does not apply,
		/// LicenseManager.Validate runs outside any catch, so an invalid license throws
		/// LicenseException out of the constructor; on success the returned License is kept in lob
		/// for MyDispose.
		/// </summary>
		public Invoice(IContainer container, string rtk)
		{
			// Registering with the container ties this component's disposal to the container's own
			// Dispose.
			if (container != null) 
				container.Add(this);
			
			try
			{
				// syncObj has to exist before Invoice2 is built because the engine receives the
				// same object.
				syncObj = new object(); 
				obj = new Invoice2(this, syncObj);

			    // Each call in this block gives the engine an empty string, zero or false. An
			    // EngineException from any of them ends the block at that call and is swallowed by
			    // the catch, so the remaining calls are skipped and construction continues with
			    // licensing.
			    obj.SetProductCode("ZenviRio");
			    obj.SetBuildNumber("8741");
				obj.SetCustomerName("");
				obj.SetCustomerId("");
				obj.IsVersionCompatible("");
				((TransactionBase)obj).SetCustomerName("");
				obj.SendRequest("");
				obj.SetCustomerMessageId("");
				((TransactionBase)obj).SetCustomerId("");
				obj.AddDataExt("");
				obj.SetFinanceCharge(0);
				obj.SetIncludeLinkedTxns(false);
				obj.SetIsPending(false);
				obj.SetIsToBePrinted(false);
				obj.ImportXml("");
				obj.SetMemo("");
				obj.FindFieldIndex("");
				obj.SetConnectionString("");
				obj.SetRequestMode(0);
				((TransactionBase)obj).FindFieldIndex("");
				obj.SetSalesRepName("");
				obj.SetSalesRepId("");
				((TransactionBase)obj).SetShipDate("");
				obj.SetShipMethodName("");
				obj.HasXPath("");
				obj.SetShippingAddress("");
				obj.SetTaxItemName("");
				((TransactionBase)obj).StripEnvelope("");
				obj.SetTemplateId("");
				obj.StripEnvelope("");
				obj.BuildGetQuery("");
				obj.SetShipDate("");
				((TransactionBase)obj).BuildGetQuery("");
			}
			catch (EngineException)
			{
			}
			
			// Any non-null key, even an empty one, is stored and checked at once; RTKCheck is
			// outside every catch here, so a failing check leaves the constructor by exception.
			if (rtk != null)
      {
        this.rtk = rtk;
        RTKCheck();
      }
			else if (GetHttpContext() != null && LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime)
			{
				// Reached only when GetHttpContext returned an object and LicenseManager is in
				// runtime mode. Locking on the LicenseManager type serializes the swap of the
				// process-wide CurrentContext with any other code locking the same type.
				lock (typeof(LicenseManager))
				{
					// The previous context is saved so the finally block can put it back whether
					// validation succeeds or throws.
					LicenseContext oldCurrentContext = LicenseManager.CurrentContext;
					try 
					{
						// Validation here uses a fresh RuntimeLicenseContext, and LockContext
						// keeps other code from replacing CurrentContext until UnlockContext runs.
						LicenseManager.CurrentContext = new RuntimeLicenseContext();
            LicenseManager.LockContext(licenseManagerLock);
						// Exceptions from Validate are caught and ignored on this branch, and its
						// return value is not stored, so lob remains null and MyDispose has no
						// License to release.
						LicenseManager.Validate(typeof(Invoice), this);
					} 
					catch (Exception) {} 
					finally 
					{
            // Unlocking comes before restoring the old context because CurrentContext cannot be
            // assigned while the context is locked.
            LicenseManager.UnlockContext(licenseManagerLock);
            LicenseManager.CurrentContext = oldCurrentContext;
					}
				}
			}
			else 
				lob = LicenseManager.Validate(typeof(Invoice), this);	
		}

		/// <summary>
		/// Fixed product label for the designer; nothing else in the component reads About.
		/// </summary>
		[Description("Information about the component. Click to visit the product web page.")]
    [DefaultValue("QuickBooks Integrator 2022 - www.integrator.example")]
    [ParenthesizePropertyName(true)]

    [Editor("IxraRa.ZenviRio.AboutInvoiceTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    public string About 
    {
		  // Constant text, independent of engine state and license.
		  get
		  {
			  return "QuickBooks Integrator 2022 [Build 8741]";
		  }

		  // The assigned value is discarded, so writing About never changes what the getter
		  // returns.
		  set
		  {}
    }

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Runtime license key (derived automatically from the development license).")]
		[Browsable(false)]
		[Category("Invoice")]
		[DefaultValue("")]
    public string RuntimeLicense
    {
		  // A stored non-empty key is returned as is. Otherwise a key is generated with the same
		  // code 38 and type that RTKCheck uses, cached in rtk and returned; if generation throws,
		  // rtk keeps its previous value, and a null result becomes "".
		  get 
		  {
        if (rtk != null && rtk.Length > 0) 
          return rtk;
		    try
		    {
          // c exists only because GenerateRuntimeKey takes a by-ref argument; its value afterwards
          // is ignored.
          int c = 0;
		      rtk = LicenseHelper.GenerateRuntimeKey(38, typeof(Invoice), ref c);
		    }
		    catch (Exception)
		    {
		    }
			  return rtk ?? "";
		  }
      // Null or empty values leave rtk unchanged. "-" is first stored by the first test and then
      // cleared to null by the second, which removes the key; the next get then tries to generate
      // one.
      set
      {
        if(value != null && value.Length > 0)
        {
          rtk = value;
        }
        if (value == "-")
          rtk = null;
      }
    }

		/// <summary>
		/// Guards every public operation except the locally answered Config keys. rtk_pass is set
		/// only after CheckRuntimeKey returns, so if the check throws, the next operation runs it
		/// again; after one pass it is never repeated for this instance.
		/// </summary>
		private void RTKCheck()
		{
            if (!rtk_pass) 
			{
				LicenseHelper.CheckRuntimeKey(38, typeof(Invoice), rtk);
				rtk_pass = true;
			}
		}


		/// <summary>
		/// License returned by LicenseManager.Validate in the constructor's last branch; null when
		/// a runtime key or the runtime-context branch was used.
		/// </summary>
		private License lob;

		/// <summary>
		/// Releases the License first, then the engine. lob is nulled after disposal, so a second
		/// call skips it, while obj is not nulled, so a repeated call reaches obj.Dispose again.
		/// </summary>
		private void MyDispose()
		{
			if (lob != null) 
			{
				lob.Dispose();
				lob = null;
			}
			
			if (obj != null)
				obj.Dispose();
		}

		/// <summary>
		/// The finally makes sure base.Dispose runs, removing the component from its container and
		/// raising Disposed, even if releasing the License or the engine throws.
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

		#region INVOKE SUPPORT

		#region Invoice Invoker

		#region OnError event

    /// <summary>
    /// Handler signature for OnError; the args carry the error code and description set by
    /// FireError.
    /// </summary>
    public delegate void OnErrorHandler(object sender, InvoiceErrorEventArgs e);

		[Description("Information about errors during data delivery.")]
		public event OnErrorHandler OnError;
    
		/// <summary>
		/// Entry point for raising OnError, hidden from IntelliSense. Args are built only when a
		/// handler is attached. When InvokeThrough is set to a context other than the calling
		/// thread's, the handler runs there through InvokeEvent and this method returns once it has
		/// finished; otherwise it runs inline on the caller's thread.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
    public void FireError(int errorCode, string description)
    {
      if (OnError != null)
      {
        InvoiceErrorEventArgs e = new InvoiceErrorEventArgs();
        // Charset comes from the engine at the moment the event fires, so a later change in the
        // engine does not affect these args.
        e.Charset = obj.GetCharset();
        e._ErrorCode = errorCode;
        e._Description = description;

        try
        {
          if (invoker != null && invoker != SynchronizationContext.Current)
          {
						InvokeEvent(OnError, e);
            return;
          }
          OnError(this, e);
        }
        catch (Exception ex)
        {
          // A throwing Error handler is reported only to the engine, with code -1; unlike the
          // other Fire methods it does not call ReportEventError, which would raise OnError again
          // from inside its own failure.
          EngineException we = new EngineException(ex, -1,
            "An unhandled error occurred in the Error event handler: " + ex.Message);
          obj.ReportException(we);
        }
      }
    }

		#endregion OnError event

		#region OnSSLServerAuthentication event

    /// <summary>
    /// Handler signature for OnSSLServerAuthentication; the args carry the certificate data, status
    /// text and an accept flag.
    /// </summary>
    public delegate void OnSSLServerAuthenticationHandler(object sender, InvoiceSSLServerAuthenticationEventArgs e);

		[Description("Fired after the server presents its certificate to the client.")]
		public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;
    
		/// <summary>
		/// accept is a one-element in/out array: accept[0] seeds the args and, on the inline path,
		/// receives the args' accept value afterwards, including when the handler threw. It must be
		/// non-null with at least one element whenever a handler is attached; with no handler, the
		/// array is left untouched.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
    public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept)
    {
      if (OnSSLServerAuthentication != null)
      {
        InvoiceSSLServerAuthenticationEventArgs e = new InvoiceSSLServerAuthenticationEventArgs();
        e.Charset = obj.GetCharset();
        e._CertEncodedB = certEncoded;
        e._CertSubject = certSubject;
        e._CertIssuer = certIssuer;
        e._Status = status;
        e._Accept = accept[0];

        try
        {
          // Same dispatch rule as FireError; the marshalled branch returns straight after
          // InvokeEvent finishes.
          if (invoker != null && invoker != SynchronizationContext.Current)
          {
						InvokeEvent(OnSSLServerAuthentication, e);
            return;
          }
          OnSSLServerAuthentication(this, e);
        }
        catch (Exception ex)
        {
          // A handler failure is wrapped with code -1, reported through OnError on the current
          // thread via ReportEventError, then passed to the engine.
          EngineException we = new EngineException(ex, -1,
            "An unhandled error occurred in the SSLServerAuthentication event handler: " + ex.Message);
          ReportEventError(we);
          obj.ReportException(we);
        }
        // Reached after an inline handler returns or throws, copying the possibly changed accept
        // decision back into the caller's array.
        accept[0] = e._Accept;
      }
    }

		#endregion OnSSLServerAuthentication event

		#region OnSSLStatus event

		/// <summary>
		/// Handler signature for OnSSLStatus; the args carry one progress message.
		/// </summary>
		public delegate void OnSSLStatusHandler(object sender, InvoiceSSLStatusEventArgs e);

		[Description("Shows the progress of the secure connection.")]
		public event OnSSLStatusHandler OnSSLStatus;
    
		/// <summary>
		/// Same shape as FireStatus: args only when subscribed, marshalled through InvokeEvent when
		/// InvokeThrough is a different context, otherwise called inline.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
    public void FireSSLStatus(string message)
    {
      if (OnSSLStatus != null)
      {
        InvoiceSSLStatusEventArgs e = new InvoiceSSLStatusEventArgs();
        e.Charset = obj.GetCharset();
        e._Message = message;

        try
        {
          if (invoker != null && invoker != SynchronizationContext.Current)
          {
						InvokeEvent(OnSSLStatus, e);
            return;
          }
          OnSSLStatus(this, e);
        }
        catch (Exception ex)
        {
          // If the OnError handler reached through ReportEventError itself throws, that exception
          // leaves this method and the engine report on the next line is skipped.
          EngineException we = new EngineException(ex, -1,
            "An unhandled error occurred in the SSLStatus event handler: " + ex.Message);
          ReportEventError(we);
          obj.ReportException(we);
        }
      }
    }

		#endregion OnSSLStatus event

		#region OnStatus event

		/// <summary>
		/// Handler signature for OnStatus; the args carry one progress message.
		/// </summary>
		public delegate void OnStatusHandler(object sender, InvoiceStatusEventArgs e);

		[Description("Shows the progress of the QuickBooks connection.")]
		public event OnStatusHandler OnStatus;
    
		/// <summary>
		/// message is passed to the args unchanged; dispatch and failure reporting match
		/// FireSSLStatus.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
    public void FireStatus(string message)
    {
      if (OnStatus != null)
      {
        InvoiceStatusEventArgs e = new InvoiceStatusEventArgs();
        e.Charset = obj.GetCharset();
        e._Message = message;

        try
        {
          if (invoker != null && invoker != SynchronizationContext.Current)
          {
						InvokeEvent(OnStatus, e);
            return;
          }
          OnStatus(this, e);
        }
        catch (Exception ex)
        {
          // Handler failures are wrapped with code -1 and reported first to OnError, then to the
          // engine.
          EngineException we = new EngineException(ex, -1,
            "An unhandled error occurred in the Status event handler: " + ex.Message);
          ReportEventError(we);
          obj.ReportException(we);
        }
      }
    }

		#endregion OnStatus event

		#region OnWarning event

    /// <summary>
    /// OnWarning is the class's DefaultEvent, so it is the event a designer wires up when the
    /// component is double-clicked.
    /// </summary>
    public delegate void OnWarningHandler(object sender, InvoiceWarningEventArgs e);

		[Description("Fired when a warning occurs.")]
		public event OnWarningHandler OnWarning;
    
		/// <summary>
		/// Carries a numeric code and description; dispatch and failure reporting match the other
		/// Fire methods.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
    public void FireWarning(int code, string description)
    {
      if (OnWarning != null)
      {
        InvoiceWarningEventArgs e = new InvoiceWarningEventArgs();
        e.Charset = obj.GetCharset();
        e._Code = code;
        e._Description = description;

        try
        {
          if (invoker != null && invoker != SynchronizationContext.Current)
          {
						InvokeEvent(OnWarning, e);
            return;
          }
          OnWarning(this, e);
        }
        catch (Exception ex)
        {
          // Code -1 marks the error as coming from the Warning handler rather than from the
          // engine's own warning code.
          EngineException we = new EngineException(ex, -1,
            "An unhandled error occurred in the Warning event handler: " + ex.Message);
          ReportEventError(we);
          obj.ReportException(we);
        }
      }
    }

		#endregion OnWarning event

		#endregion Invoice Invoker
    
    /// <summary>
    /// Raises OnError synchronously on the calling thread, without going through InvokeThrough and
    /// without setting Charset on the args. Only the catch blocks of the SSLServerAuthentication,
    /// SSLStatus, Status and Warning Fire methods call it.
    /// </summary>
    private void ReportEventError(EngineException ce)
    {
      if (OnError != null)
      {
        InvoiceErrorEventArgs e = new InvoiceErrorEventArgs();
        e._ErrorCode = ce.GetErrorCode();
        e._Description = ce.GetDescription();
        OnError(this, e);
      }
    }

		/// <summary>
		/// Null, the default, makes every event run on the thread that fires it.
		/// </summary>
		[DefaultValue(null)]
		[Description("If set to a valid Control, all event calls are synchronized through it.")]
		[Browsable(true)]
		public SynchronizationContext InvokeThrough 
		{
			get 
			{
				return invoker;
			}
			set 
			{
				invoker = value;
			}
		}
		
		/// <summary>
		/// Compared with SynchronizationContext.Current in each Fire method; equality means the
		/// caller is already on the target context and marshalling is skipped.
		/// </summary>
		private SynchronizationContext invoker;
		
		/// <summary>
		/// Posts the handler to invoker and blocks the firing thread until the handler has run. The
		/// target context must keep processing posted work while this waits; if it is itself
		/// waiting on this thread, finished never becomes true and the loop does not end.
		/// </summary>
		private void InvokeEvent(Delegate onEventDelegate, object onEventArgs) 
		{
			// Holding syncObj, the object the engine also received, keeps this component's
			// marshalled events strictly one at a time.
			lock (syncObj) 
			{
				bool finished = false;
				Exception handlerError = null;
				// Post is asynchronous, so completion and any failure come back through the
				// captured finished and handlerError locals.
				invoker.Post(
					delegate 
					{
						try 
						{
							// DynamicInvoke wraps a handler's exception in
							// TargetInvocationException; the catch unwraps the inner exception so
							// the firing thread sees the handler's own exception type.
							onEventDelegate.DynamicInvoke(this, onEventArgs);
						} 
						catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
						finally 
						{
							// Set in finally so the waiting loop ends even when the handler
							// throws. The exception itself is rethrown to the firing thread after
							// the wait.
							finished = true;
						}
					},
					null
				);
				// Polls every 10 ms, passing syncObj to ThreadWaiter.Wait, until the posted
				// delegate's finally has run.
				while (!finished) 
					ThreadWaiter.Wait(syncObj, 10);
				// Rethrown on the firing thread, where the calling Fire method's catch wraps and
				// reports it exactly like a failure from an inline handler.
				if (handlerError != null) throw handlerError;
			}
		}
		
        
		
		/// <summary>
		/// Stored and read by the engine; this class never locks on the returned object itself.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
    [Description("Gets or sets an object that can be used to synchronize access to this component.")]
		public object SyncRoot
		{
			get
			{
				return obj.GetSyncRoot();
			}

			set
			{
				obj.SetSyncRoot(value);
			}
		}
		

      /// <summary>
      /// Read-only and hidden from serialization, so the property grid shows it but a designer
      /// never writes it to code. Like every property below, an EngineException is rethrown as
      /// ZenviRioInvoiceException wrapping the original, and any other exception passes through
      /// unchanged.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Browsable(true)]
      [Category("Invoice")]
      [ReadOnly(true)]
      [DefaultValue("")]
      [Description("Amount customer has paid on this invoice.")]
      public string AppliedAmount
      {
		  get 
		  {
			  try
		      {
			    return obj.ExportOverWeb();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        

      }

      /// <summary>
      /// Visible serialization with a default of "" means a designer writes an assignment only when
      /// the value differs from the empty string.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to the Accounts Receivable account where money goes.")]
      public string ARAccountId
      {
		  get 
		  {
			  try
		      {
			    return obj.IsExtendedRegion();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetCustomerName(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// The ArTransactionBase cast selects that base type's member, which differs from obj's own
      /// only if Invoice2 hides it with a new member of the same name.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to the Accounts Receivable account where money goes.")]
      public string ARAccountName
      {
		  get 
		  {
			  try
		      {
			    return ((ArTransactionBase)obj).GetTransactionDate();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetCustomerId(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Read-only, like AppliedAmount: no setter exists, so the value can change only through
      /// engine calls such as Get or ImportQBXML.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Browsable(true)]
      [Category("Invoice")]
      [ReadOnly(true)]
      [DefaultValue("")]
      [Description("Balance remaining.")]
      public string BalanceRemaining
      {
		  get 
		  {
			  try
		      {
			    return obj.GetDebugTrace();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        

      }

      /// <summary>
      /// The getter and setter reach separate engine members; the value read back is whatever
      /// GetBillingAddress returns after the setter's call.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Address to bill to.")]
      public string BillingAddress
      {
		  get 
		  {
			  try
		      {
			    return obj.GetBillingAddress();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.IsVersionCompatible(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// The setter's cast to TransactionBase picks that type's SetCustomerName, which is not
      /// necessarily the overload the constructor reached without a cast.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("A reference to the customer or customer job.")]
      public string CustomerId
      {
		  get 
		  {
			  try
		      {
			    return obj.HasConnectionInfo();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    ((TransactionBase)obj).SetCustomerName(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Forwarded to the engine with no conversion; null is handed on unchanged.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to message to appear to customer.")]
      public string CustomerMessageId
      {
		  get 
		  {
			  try
		      {
			    return obj.GetCustomerMessageName();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SendRequest(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Shares its description with CustomerMessageId but reads and writes through different
      /// engine members.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to message to appear to customer.")]
      public string CustomerMessageName
      {
		  get 
		  {
			  try
		      {
			    return obj.GetCustomerMessageId();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetCustomerMessageId(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Both accessors go through TransactionBase casts, selecting the base type's members rather
      /// than any Invoice2 members of the same name.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("A reference to the customer or customer job.")]
      public string CustomerName
      {
		  get 
		  {
			  try
		      {
			    return ((TransactionBase)obj).GetMessageHeader();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    ((TransactionBase)obj).SetCustomerId(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Passed to the engine as a plain string; this class applies no date parsing or format
      /// check.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Date when payment is due.")]
      public string DueDate
      {
		  get 
		  {
			  try
		      {
			    return obj.GetMessageEnd();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.AddDataExt(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// The engine's integer is cast straight to InvoiceFinanceCharges, so a number outside the
      /// enum's members is returned as an unnamed enum value without error; the setter sends the
      /// enum's integer value.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue(InvoiceFinanceCharges.fcNotSet)]
      [Description("If true, this invoice includes a finance charge.")]
      public InvoiceFinanceCharges FinanceCharge
      {
		  get 
		  {
			  try
		      {
			    return (InvoiceFinanceCharges)obj.GetQbXmlVersion();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetFinanceCharge((int)value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Both accessors reach matching engine members; false is the designer default, so only true
      /// is written to generated code.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue(false)]
      [Description("Indicates whether to include linked transactions in the response.")]
      public bool IncludeLinkedTxns
      {
		  get 
		  {
			  try
		      {
			    return obj.GetIncludeLinkedTxns();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetIncludeLinkedTxns(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Read-only and not serialized; the flag reflects whatever state the engine holds.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Browsable(true)]
      [Category("Invoice")]
      [ReadOnly(true)]
      [DefaultValue(false)]
      [Description("Indicates whether this invoice has been paid.")]
      public bool IsPaid
      {
		  get 
		  {
			  try
		      {
			    return obj.IsPaidFlag();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        

      }

      /// <summary>
      /// The getter's ArTransactionBase cast selects that base type's member; the setter calls obj
      /// directly.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue(false)]
      [Description("If true, this transaction has not been completed.")]
      public bool IsPending
      {
		  get 
		  {
			  try
		      {
			    return ((ArTransactionBase)obj).GetEnforceMaxLength();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetIsPending(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// A designer writes this only when set to true, the non-default value.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue(false)]
      [Description("Whether this transaction is to be printed.")]
      public bool IsToBePrinted
      {
		  get 
		  {
			  try
		      {
			    return obj.GetIsToBePrinted();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetIsToBePrinted(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Each get builds a new InvoiceItemList around the engine's collection, so two reads return
      /// different wrapper objects; keep one reference when working with the items in a loop.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
      [Browsable(false)]
      [Category("Invoice")]
      [Description("Collection of line items.")]
      public InvoiceItemList LineItems
      {
		  get 
		  {
			  try
		      {
			    return new InvoiceItemList(obj.GetLineItemCollection(), false);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        

      }

      /// <summary>
      /// Not shown in the property grid, yet marked for visible serialization. Like LineItems, each
      /// get builds a new wrapper, here with true as the second argument.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(false)]
      [Category("Invoice")]
      [Description("Information used to reference a transaction that is linked to the existing transaction.")]
      public LinkedTransactionList LinkedTxns
      {
		  get 
		  {
			  try
		      {
			    return new LinkedTransactionList(obj.GetEnforceMaxLength(), true);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        

      }

      /// <summary>
      /// Forwarded without change; nothing in this class checks that the id refers to an existing
      /// transaction.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("The LinkToTxnId property allows you to link to an entire transaction, pulling in all of its line items.")]
      public string LinkToTxnId
      {
		  get 
		  {
			  try
		      {
			    return obj.GetMessageHeader();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.ImportXml(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Plain pass-through of the memo text to and from the engine.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Memo to appear on internal reports only.")]
      public string Memo
      {
		  get 
		  {
			  try
		      {
			    return obj.GetMemo();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetMemo(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// The getter goes through an ArTransactionBase cast while the setter calls obj directly.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("P.O. number.")]
      public string PONumber
      {
		  get 
		  {
			  try
		      {
			    return ((ArTransactionBase)obj).GetQbXmlVersion();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.FindFieldIndex(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// The getter's cast to QuickBooksConnector selects that type's GetConnectionString, unlike
      /// TemplateId which calls the same-named member on obj directly.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("An aggregate consisting of various QuickBooks connection properties.")]
      public string QBConnectionString
      {
		  get 
		  {
			  try
		      {
			    return ((QuickBooksConnector)obj).GetConnectionString();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetConnectionString(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Hidden from the grid and from serialization; the getter reads through the XmlRequestBase2
      /// cast, the setter calls obj directly.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Browsable(false)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("The request aggregate.")]
      public string QBRequestAggregate
      {
		  get 
		  {
			  try
		      {
			    return ((XmlRequestBase2)obj).GetOutgoingXml();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetOutgoingXml(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Hidden from the grid and never serialized, so it is set only from code.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Browsable(false)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("The Id of the next message to be sent to QuickBooks.")]
      public string QBRequestId
      {
		  get 
		  {
			  try
		      {
			    return obj.GetMessageSetId();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetMessageSetId(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// The engine's integer is cast straight to InvoiceQBRequestModes, so an unlisted number
      /// comes back as an unnamed enum value; rmOnline is the designer default.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue(InvoiceQBRequestModes.rmOnline)]
      [Description("Defines whether the request is made online or stored offline.")]
      public InvoiceQBRequestModes QBRequestMode
      {
		  get 
		  {
			  try
		      {
			    return (InvoiceQBRequestModes)obj.GetRequestMode();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetRequestMode((int)value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Hidden from the grid and never serialized; assigning a string hands it to the engine's
      /// HandleResponse.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Browsable(false)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("The last QBXML response aggregate received from QuickBooks.")]
      public string QBResponseAggregate
      {
		  get 
		  {
			  try
		      {
			    return obj.GetResponseXml();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.HandleResponse(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Declared default "3.0"; the getter reads through the QuickBooksConnector cast, so the
      /// value comes from that type's member.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Browsable(false)]
      [Category("Invoice")]
      [DefaultValue("3.0")]
      [Description("The version of QBXML used in the outgoing message.")]
      public string QBXMLVersion
      {
		  get 
		  {
			  try
		      {
			    return ((QuickBooksConnector)obj).GetQbXmlVersion();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetQbXmlVersion(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Read-only and hidden from serialization; no setter exists in this class.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Browsable(false)]
      [Category("Invoice")]
      [ReadOnly(true)]
      [DefaultValue("")]
      [Description("An alphanumerical identifier generated by the server.")]
      public string RefId
      {
		  get 
		  {
			  try
		      {
			    return obj.ParseConnectionString();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        

      }

      /// <summary>
      /// The setter's TransactionBase cast selects that type's FindFieldIndex, distinct from the
      /// uncast call PONumber makes.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference number for the transaction.")]
      public string RefNumber
      {
		  get 
		  {
			  try
		      {
			    return obj.GetOutgoingXml();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    ((TransactionBase)obj).FindFieldIndex(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Reads and writes reach engine members whose names differ from the property's, as with
      /// SalesRepName below.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to (initials of) sales rep.")]
      public string SalesRepId
      {
		  get 
		  {
			  try
		      {
			    return obj.GetSalesRepName();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetSalesRepName(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Shares its description with SalesRepId but uses a different pair of engine members.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to (initials of) sales rep.")]
      public string SalesRepName
      {
		  get 
		  {
			  try
		      {
			    return obj.GetSalesRepId();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetSalesRepId(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Read-only; no setter exists, so the value changes only with the engine's state.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Browsable(true)]
      [Category("Invoice")]
      [ReadOnly(true)]
      [DefaultValue("")]
      [Description("Total amount of sales tax.")]
      public string SalesTaxTotal
      {
		  get 
		  {
			  try
		      {
			    return obj.GetSalesTaxTotal();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        

      }

      /// <summary>
      /// Both accessors go through TransactionBase casts, which select that base type's members.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Date of shipping.")]
      public string ShipDate
      {
		  get 
		  {
			  try
		      {
			    return ((TransactionBase)obj).ExportOverWeb();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    ((TransactionBase)obj).SetShipDate(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Forwarded without conversion; null and empty strings reach the engine unchanged.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to preferred method of shipping.")]
      public string ShipMethodId
      {
		  get 
		  {
			  try
		      {
			    return obj.IsQbpos();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetShipMethodName(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// The getter reads through a TransactionBase cast; the setter calls obj directly.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to preferred method of shipping.")]
      public string ShipMethodName
      {
		  get 
		  {
			  try
		      {
			    return ((TransactionBase)obj).IsExtendedRegion();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.HasXPath(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Plain pass-through; the address string is not parsed or split here.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Address to ship to.")]
      public string ShippingAddress
      {
		  get 
		  {
			  try
		      {
			    return obj.GetXElement();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetShippingAddress(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Read-only and not serialized; the subtotal is whatever the engine reports.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
      [Browsable(true)]
      [Category("Invoice")]
      [ReadOnly(true)]
      [DefaultValue("")]
      [Description("Gross subtotal; doesn't count taxes/amount already paid.")]
      public string Subtotal
      {
		  get 
		  {
			  try
		      {
			    return obj.GetSubtotal();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        

      }

      /// <summary>
      /// Forwarded unchanged in both directions.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to detailed taxation information.")]
      public string TaxItemId
      {
		  get 
		  {
			  try
		      {
			    return obj.GetTaxItemName();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetTaxItemName(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// The setter's TransactionBase cast selects that type's StripEnvelope, separate from the
      /// uncast call TemplateName's setter makes.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to detailed taxation information.")]
      public string TaxItemName
      {
		  get 
		  {
			  try
		      {
			    return obj.GetTaxItemId();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    ((TransactionBase)obj).StripEnvelope(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// The getter calls GetConnectionString on obj directly, without the cast used by
      /// QBConnectionString and TermsId.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Specifies how to print Invoice transactions.")]
      public string TemplateId
      {
		  get 
		  {
			  try
		      {
			    return obj.GetConnectionString();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetTemplateId(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Forwarded unchanged; the getter and setter use different engine members.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Specifies how to print Invoice transactions.")]
      public string TemplateName
      {
		  get 
		  {
			  try
		      {
			    return obj.GetTransactionDate();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.StripEnvelope(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// The getter's ArTransactionBase cast selects that type's GetConnectionString.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to terms of payment.")]
      public string TermsId
      {
		  get 
		  {
			  try
		      {
			    return ((ArTransactionBase)obj).GetConnectionString();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.BuildGetQuery(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Forwarded unchanged; no validation happens in this class.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Reference to terms of payment.")]
      public string TermsName
      {
		  get 
		  {
			  try
		      {
			    return obj.BuildExportXml();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    obj.SetShipDate(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

      /// <summary>
      /// Both accessors use TransactionBase casts; the date string is passed as is.
      /// </summary>
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      [Browsable(true)]
      [Category("Invoice")]
      [DefaultValue("")]
      [Description("Date of transaction.")]
      public string TransactionDate
      {
		  get 
		  {
			  try
		      {
			    return ((TransactionBase)obj).GetTransactionDate();
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
		  }
        set
        {
			  try
		      {
			    ((TransactionBase)obj).BuildGetQuery(value);
		      }
		      catch (EngineException ce)
		      {
			    throw new ZenviRioInvoiceException(ce);
		      }
        }
      }

	#endregion INVOKE SUPPORT

      /// <summary>
      /// Each operation checks the runtime key first, so an invalid key fails before any request is
      /// built. Engine errors are rethrown as ZenviRioInvoiceException, and the inner EngineException
      /// is passed to it.
      /// </summary>
      public void Add()
      {
        // RTKCheck sits before the try, so a key failure reaches the caller as whatever
        // CheckRuntimeKey throws, not as ZenviRioInvoiceException.
        RTKCheck();
		  try
		  {
			obj.Add();
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

      /// <summary>
      /// Same guard and exception wrapping as Add.
      /// </summary>
      public void Cancel()
      {
        RTKCheck();
		  try
		  {
			obj.Cancel();
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

      /// <summary>
      /// requestId is passed to the engine unchanged, and the engine's status string is returned as
      /// is.
      /// </summary>
      public string CheckRequestStatus(string requestId)
      {
        RTKCheck();
		  try
		  {
			return obj.GetRequestStatus(requestId);
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

      /// <summary>
      /// Counterpart of OpenQBConnection; both pass through RTKCheck like every other operation.
      /// </summary>
      public void CloseQBConnection()
      {
        RTKCheck();
		  try
		  {
			obj.CloseConnection();
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

      /// <summary>
      /// Some keys are answered without the engine; every other string, after an optional FIPS side
      /// step, goes through RTKCheck to obj.Config.
      /// </summary>
      public string Config(string configurationString)
      {
        // These four keys are matched exactly and case-sensitively and answered before RTKCheck,
        // so they work even without a valid runtime key; "buildinfo", for example, is not matched
        // here and goes to the engine.
        if (configurationString == "NodeID")
          return NodeIdentity.GetNodeId();
        if (configurationString == "BuildInfo")
          return "22.0.8741";
        if (configurationString == "MajorVersion")
          return "22";
        if (configurationString == "LicenseInfo")
          return LicenseHelper.GetLicenseInfo(38, typeof(Invoice), rtk, "");

        // Recognized case-insensitively after leading whitespace, since TrimStart with an empty
        // array trims whitespace, and only when '=' appears after the first character: "
        // UseFIPSCompliantAPI=true" matches, "UseFIPSCompliantAPI" alone does not. SetFipsMode
        // runs first and the string still goes on to the engine.
        if (configurationString != null && configurationString.TrimStart(new char[] { }).StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0)
        {
          LicenseHelper.SetFipsMode(rtk);
        }
        // Null also reaches this point, since every test above is false for null, and it is handed
        // to obj.Config as is.
        RTKCheck();
        try
        {
				return obj.Config(configurationString);
        }
        catch (EngineException ce)
        {
				throw new ZenviRioInvoiceException(ce);
        }
      }

      /// <summary>
      /// Same guard and exception wrapping as Add.
      /// </summary>
      public void Delete()
      {
        RTKCheck();
		  try
		  {
			obj.Delete();
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

      /// <summary>
      /// id is handed to the engine's GetById unchanged; nothing is returned to the caller.
      /// </summary>
      public void Get(string id)
      {
        RTKCheck();
		  try
		  {
			obj.GetById(id);
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

      /// <summary>
      /// fieldName is passed through unchanged and the engine's value returned as is.
      /// </summary>
      public string GetCustomField(string fieldName)
      {
        RTKCheck();
		  try
		  {
			return obj.GetCustomField(fieldName);
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

      /// <summary>
      /// XMLData goes to the engine's LoadResponse with no parsing in this class.
      /// </summary>
      public void ImportQBXML(string XMLData)
      {
        RTKCheck();
		  try
		  {
			obj.LoadResponse(XMLData);
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

      /// <summary>
      /// Must succeed before operations that need a live connection; CloseQBConnection ends it.
      /// </summary>
      public void OpenQBConnection()
      {
        RTKCheck();
		  try
		  {
			obj.Connect();
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

      /// <summary>
      /// Calls the engine's ResetRequestState; no field of this class, rtk or rtk_pass included, is
      /// reset.
      /// </summary>
      public void Reset()
      {
        RTKCheck();
		  try
		  {
			obj.ResetRequestState();
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

      /// <summary>
      /// Name and value are passed through unchanged.
      /// </summary>
      public void SetCustomField(string fieldName, string fieldValue)
      {
        RTKCheck();
		  try
		  {
			obj.SetCustomField(fieldName, fieldValue);
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

      /// <summary>
      /// Update is carried out by the engine's Modify, with the same guard and exception wrapping
      /// as Add.
      /// </summary>
      public void Update()
      {
        RTKCheck();
		  try
		  {
			obj.Modify();
		  }
		  catch (EngineException ce)
		  {
			throw new ZenviRioInvoiceException(ce);
		  }
      }

	}
}
