/*
 * Wraps a private list-query engine in a designer-friendly Component. Each property and operation
 * forwards to that engine and turns its EngineException into ZenviRioQblistsException. The
 * constructor creates the engine, seeds its initial values and then checks a license: an explicit
 * runtime key goes to LicenseHelper, and otherwise LicenseManager is used. Every public operation
 * method runs RTKCheck before calling the engine, but the property accessors do not. The engine
 * reports back through the Fire methods, which build event arguments and call the handlers either
 * inline or through the InvokeThrough context. Handler chains live in five delegate fields that
 * are updated with compare-exchange loops.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Threading;
using QuickBooksInterop;

namespace IxraRa.ZenviRio
{
    /// <summary>Retrieve Payroll Lists info .</summary>
    [System.ComponentModel.DefaultEvent("OnWarning")]
    [LicenseProvider(typeof(QblistsExtraValues))]
    public class Qblists : System.ComponentModel.Component, QuickBooksInterop.IComponentEvents, QuickBooksInterop.IConfigurable, QuickBooksInterop.ConnectionBase
    {
        /// <summary>
        /// The override sends disposal through MyDispose, so the held License and the engine are
        /// released along with the component.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            try
            {
                MyDispose();
            }
            finally
            {
                // Running in finally means the base Component disposal still happens if MyDispose
                // throws. That disposal removes the component from its site's container and raises
                // Disposed.
                base.Dispose(disposing);
            }
        }

        #pragma warning disable 1591

        /// <summary>
        /// These are the signatures for the five events. Each handler gets this component as sender
        /// and an args object filled in by the matching Fire method, with Charset taken from the
        /// engine.
        /// </summary>
        public delegate void OnErrorHandler(object sender, QblistsErrorEventArgs e);
        public delegate void OnSSLServerAuthenticationHandler(object sender, QblistsSSLServerAuthenticationEventArgs e);
        public delegate void OnSSLStatusHandler(object sender, QblistsSSLStatusEventArgs e);
        public delegate void OnStatusHandler(object sender, QblistsStatusEventArgs e);
        public delegate void OnWarningHandler(object sender, QblistsWarningEventArgs e);

        #pragma warning restore 1591

        /// <summary>
        /// The engine holds the list state and does all the work. It gets this instance in the
        /// constructor, so its callbacks reach the Fire methods below.
        /// </summary>
        private QuickBooksInterop.ListQuery obj;
        /// <summary>
        /// This object is given to the engine at construction and is also the object InvokeEvent
        /// locks while it waits for a marshalled handler.
        /// </summary>
        private Object syncObj;

        /// <summary>
        /// The runtime key, where null or empty means no key is set. It is read by RTKCheck, by
        /// Config's LicenseInfo and FIPS branches, and by the RuntimeLicense getter.
        /// </summary>
        private string rtk;
        /// <summary>
        /// Holds the License returned by LicenseManager.Validate in the constructor's last branch.
        /// It stays null on the other branches and is disposed and cleared in MyDispose.
        /// </summary>
        private System.ComponentModel.License lob;
        /// <summary>
        /// These five fields hold the handler chains for OnError, OnSSLServerAuthentication,
        /// OnSSLStatus, OnStatus and OnWarning, in that order. A field is null when no handler is
        /// attached, and that null is what each Fire method tests before doing any work.
        /// </summary>
        private OnErrorHandler tc;
        private OnSSLServerAuthenticationHandler td;
        private OnSSLStatusHandler tj;
        private OnStatusHandler tk;
        private OnWarningHandler tl;
        /// <summary>
        /// Set through InvokeThrough. When it is non-null and differs from the firing thread's
        /// current context, the Fire methods marshal handler calls through it.
        /// </summary>
        SynchronizationContext invoker;

        /// <summary>
        /// Static, so one object is shared by every instance. It is passed to LockContext and
        /// UnlockContext so the global license context stays fixed while the constructor's
        /// runtime-context branch runs Validate.
        /// </summary>
        private static readonly Object licenseManagerLock = new Object();

      #region Runtime Key Definition

        /// <summary>Runtime license key.</summary>
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.Description("Runtime license key (derived automatically from the development license).")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
        public string RuntimeLicense
        {
            // Returns the cached key when it is non-empty. Otherwise it asks LicenseHelper to
            // derive one for this type, using the same 93 passed in RTKCheck and Config, and
            // caches the result in rtk.
            get
            {
                if (rtk != null && rtk.Length > 0) return rtk;
                try {
                    // GetRuntimeKey takes a ref argument; its value is not read after the call.
                    int dummy = 0;
                    // Any exception from the lookup is swallowed in the catch below, so a failed
                    // derivation leaves rtk as it was.
                    rtk = QuickBooksInterop.LicenseHelper.GetRuntimeKey(93, typeof(Qblists), ref dummy);
                } catch(Exception) { }
                // Callers never receive null. For example, with no key set and a failing lookup,
                // the getter returns "".
                return (rtk == null) ? "" : rtk;
            }

            // A null or empty value leaves the current key in place, so assigning "" cannot clear
            // a key.
            set
            {
                if (value != null && value.Length > 0)
                {
                    rtk = value;
                }
                // "-" is first stored by the branch above and then cleared here. This resets rtk
                // to null, so the next get tries to derive a key again.
                if(value=="-") rtk=null;
            }
        }

  		/// <summary>
  		/// Static, so it is shared by every instance. Nothing in this class assigns it, so
  		/// GetHttpContext returns GetHttpContextBase's result.
  		/// </summary>
  		static Object httpCtx=null;
	  	/// <summary>
	  	/// Returns httpCtx when it is set, otherwise GetHttpContextBase's result, and null if
	  	/// either throws. The constructor takes its runtime-context licensing branch only when this
	  	/// is non-null.
	  	/// </summary>
	  	static Object GetHttpContext() {	  	
	  		try {			
	  			return (httpCtx != null) ? httpCtx : GetHttpContextBase(); 
	  		} catch {
	  			return null; 
	  		} 
	  	}	  	
	  	static Object GetHttpContextBase() {  	
  			return null;
	  	}
	  		
        /// <summary>
        /// Caches a successful validation for the lifetime of this instance, so later operation
        /// calls skip the LicenseHelper call.
        /// </summary>
        private bool rtk_pass = false;
        /// <summary>
        /// Every public operation method calls this before touching the engine. Property getters
        /// and setters, InvokeThrough and SyncRoot do not.
        /// </summary>
        private void RTKCheck()
        {
            if (!rtk_pass)
            {
                // If this throws, the next line is skipped and rtk_pass stays false, so the check
                // runs again on the next operation. Changing RuntimeLicense after a successful
                // check does not trigger revalidation.
                QuickBooksInterop.LicenseHelper.ValidateRuntimeKey(93, typeof(Qblists), rtk);
                rtk_pass = true;
            }
        }

      #endregion

        /// <summary>
        /// Called only from Dispose. lob is set to null after disposal so a second Dispose skips
        /// it.
        /// </summary>
        void MyDispose()
        {
            if (lob != null) { lob.Dispose(); lob = null; }

            if (obj != null) obj.Dispose();
        }

        /// <summary>
        /// Every constructor chains to the two-argument form. A null container means the component
        /// is not registered, and a null key selects one of the LicenseManager paths.
        /// </summary>
        public Qblists():this(null, null)
        {
        }
		public Qblists(string rtk):this(null, rtk)
        {
        }
        public Qblists(System.ComponentModel.IContainer container):this(container, null)
        {
        }
        /// <summary>
        /// Work happens in a fixed order: container registration, then engine creation and seeding,
        /// then licensing. A license failure therefore throws after the engine already exists.
        /// </summary>
        public Qblists(System.ComponentModel.IContainer container, string rtk)
        {
            // Once added, the container's own disposal will dispose this component through
            // Component's site handling.
            if (container != null) container.Add(this);

            // If any call in this block throws EngineException, it is swallowed and the calls
            // after it in the block are skipped. Those values are then left at whatever the engine
            // starts with.
            try {
                syncObj = new object();
                // The engine receives this instance and the same syncObj that InvokeEvent locks.
                obj = new QuickBooksInterop.ListQuery(this, syncObj);
                obj.SetComponentName("ZenviRio"); //component name
                obj.SetBuildNumber("8741"); // build number
                // Several of these values match the DefaultValue attributes on the properties
                // below, for example IsActive true, IsTaxable false, and empty ParentId and
                // ParentName.
                obj.SetIsActive(true);
                obj.SetIsTaxable(false);
                obj.SetListType(0);
                obj.SetParentRef("");
                obj.SetParentFullName("");
                obj.SetExpenseAccountRef("");
                obj.SetExpenseAccountFullName("");
                obj.AddDataExt("");
                obj.SetConnectionString("");
                obj.SetName("");
                obj.SetRequestMode(0);
                obj.FindFieldIndex("");
                obj.ImportXml("");
                obj.IsVersionCompatible("");
                obj.SetDiscountDay(0);
                obj.SetDiscountPercent("");
                obj.SetDueDay(0);
    		} catch(QuickBooksInterop.EngineException) {
			}

            // There are three licensing paths. An explicit key is stored and validated at once, so
            // a bad key makes construction throw. An HTTP context at runtime validates under a
            // swapped context and ignores failures. Otherwise LicenseManager.Validate must succeed
            // or the constructor throws LicenseException.
            if (rtk != null) {
				// "this." is needed because the parameter has the same name as the field.
				this.rtk = rtk;
				RTKCheck();
            } else if (GetHttpContext() != null && System.ComponentModel.LicenseManager.CurrentContext.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime) {
            	// Serializes against other code that locks the same Type object while the
            	// process-wide CurrentContext is replaced.
            	lock (typeof(LicenseManager)) {
	                // Saved so the finally block can put the original context back whether
	                // Validate succeeds or throws.
	                System.ComponentModel.LicenseContext oldContext=System.ComponentModel.LicenseManager.CurrentContext;
                	try {
		                // A RuntimeLicenseContext from the interop library replaces the global
		                // context only for the duration of this Validate call.
		                System.ComponentModel.LicenseManager.CurrentContext=new QuickBooksInterop.RuntimeLicenseContext();
		                System.ComponentModel.LicenseManager.LockContext(licenseManagerLock);
               			// The License returned here is discarded, unlike in the last branch, so
               			// lob stays null on this path. Any exception is swallowed by the empty
               			// catch.
               			System.ComponentModel.LicenseManager.Validate(typeof(Qblists),this);
                	}
                	catch(Exception) {
			}finally {
		                // Unlocking must come before restoring the old context, because
		                // LicenseManager refuses to set CurrentContext while it is locked by
		                // another object.
		                System.ComponentModel.LicenseManager.UnlockContext(licenseManagerLock);
		                System.ComponentModel.LicenseManager.CurrentContext=oldContext;
               		}
            	}
            } else {
                // The returned License is kept in lob until MyDispose releases it.
                lob = System.ComponentModel.LicenseManager.Validate(typeof(Qblists), this);
            }
        }

      #region Properties

        /// <summary>Information about the component. Click to visit the product web page.</summary>
        /// <remarks>Information about the component. Click to visit the product web page.</remarks>
        [System.ComponentModel.DefaultValue("QuickBooks Integrator 2022 - www.vendor.example")]
        [System.ComponentModel.Description("Information about the component. Click to visit the product web page.")]
        [ParenthesizePropertyName(true)]
        [System.ComponentModel.Editor("IxraRa.ZenviRio.AboutQblistsTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public string About
        {
            get
            {
                // Fixed text. The setter below discards every value, so reads always return this
                // string.
                return "QuickBooks Integrator 2022 [Build 8741]";
            }
            set
            {

            }
        }

        /// <summary>Indicates the type of List Object to add or query.</summary>
        /// <remarks>After setting the appropriate properties, the Component can be Queried. In this way, information about list objects can be retrieved.
        /// </remarks>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.DefaultValue(QblistsListTypes.ltNotSet)]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("Indicates the type of List Object to add or query.")]
        public QblistsListTypes ListType
        {
            // Every accessor below turns the engine's EngineException into ZenviRioQblistsException,
            // so callers only need to catch the component's own exception type.
            get {
		// The engine stores the type as an int. The cast does no range check, so an int that
		// matches no QblistsListTypes member comes back as an undefined enum value.
		try { return (QblistsListTypes) obj.GetListType(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		// The enum's underlying int is passed to the engine unchanged. Any validation of the value
		// is left to the engine.
		try { obj.SetListType((int) value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Parent Id for this object.</summary>
        /// <remarks>After setting the appropriate properties, the Component can be Queried. In this way, information about the parent list object can be retrieved.
        /// </remarks>
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Browsable(true)]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.Description("Parent Id for this object.")]
        public string ParentId
        {
            get {
		// The get and set sides both map to the engine's parent reference, so a value set here
		// reads back through GetParentRef.
		try { return obj.GetParentRef(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetParentRef(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Parent Name for this object.</summary>
        /// <remarks>After setting the appropriate properties, the Component can be Queried. In this way, information about the parent list object can be retrieved.
        /// </remarks>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("Parent Name for this object.")]
        public string ParentName
        {
            get {
		try { return obj.GetParentFullName(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetParentFullName(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Expense account Id.</summary>
        /// <remarks>Expense account Id.</remarks>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("Expense account Id.")]
        public string PayrollAccountId
        {
            get {
		// ExpenseAccountRef backs this property on both sides, matching PayrollAccountName's use
		// of ExpenseAccountFullName.
		try { return obj.GetExpenseAccountRef(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetExpenseAccountRef(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Expense account Name.</summary>
        /// <remarks>Expense account Name.</remarks>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("Expense account Name.")]
        public string PayrollAccountName
        {
            get {
		try { return obj.GetExpenseAccountFullName(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetExpenseAccountFullName(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Type type of pay.</summary>
        /// <remarks>Type type of pay.</remarks>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("Type type of pay.")]
        public string PayrollWageType
        {
            get {
		try { return obj.GetWageType(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.AddDataExt(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>An aggregate consisting of various QuickBooks connection properties.</summary>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("An aggregate consisting of various QuickBooks connection properties.")]
        public string QBConnectionString
        {
            get {
		// Reads through the QuickBooksConnector view of the engine, while the setter uses the
		// engine directly. Only EngineException is caught, so an InvalidCastException from this
		// cast propagates unwrapped.
		try { return ((QuickBooksInterop.QuickBooksConnector)obj).GetConnectionString(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetConnectionString(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Name of the object.</summary>
        /// <remarks>Name of the object.</remarks>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("Name of the object.")]
        public string QBName
        {
            get {
		try { return obj.GetDisplayName(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetName(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>The Id of the next message to be sent to QuickBooks.</summary>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("The Id of the next message to be sent to QuickBooks.")]
        public string QBRequestId
        {
            get {
		// Hidden from designer serialization and the property grid, so this is set only from code
		// at runtime.
		try { return obj.GetMessageSetId(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetMessageSetId(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Defines whether the request is made online or stored offline.</summary>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.DefaultValue(QblistsQBRequestModes.rmOnline)]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("Defines whether the request is made online or stored offline.")]
        public QblistsQBRequestModes QBRequestMode
        {
            get {
		// Same unchecked int-to-enum cast as ListType: an out-of-range engine value yields an
		// undefined QblistsQBRequestModes value.
		try { return  (QblistsQBRequestModes) obj.GetRequestMode(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetRequestMode((int) value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Gets or sets the last QBXML response aggregate received from QuickBooks.</summary>
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.Category("QBLists")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Description("The last QBXML response aggregate received from QuickBooks.")]
        public string QBResponseAggregate
        {
            get {
		// The getter returns the engine's current response XML.
		try { return obj.GetResponseXml(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		// The setter passes the text to HandleResponse rather than to a plain setter, so reading
		// back returns whatever GetResponseXml reports afterwards.
		try { obj.HandleResponse(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Gets or sets the QBXML version of the message to send to QuickBooks.</summary>
        /// <remarks>This should contain the version of QBXML to be used in the outgoing
        /// XML packet being sent to Quickbooks.</remarks>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DefaultValue("3.0")]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("The version of QBXML used in the outgoing message.")]
        public string QBXMLVersion
        {
            get {
		// The DefaultValue attribute declares "3.0", but the shown constructor does not call
		// SetQbXmlVersion, so the starting value comes from the engine.
		try { return obj.GetQbXmlVersion(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetQbXmlVersion(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Whether or not entity is active.</summary>
        /// <remarks>True (default). If the Entity is False when it is added, it will be added as Inactive .</remarks>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DefaultValue(true)]
        [System.ComponentModel.Category("QBLists")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.Description("Whether or not entity is active.")]
        public bool IsActive
        {
            get {
		// A new entity added while this is false is created inactive, as the remarks state. The
		// constructor seeds true.
		try { return obj.GetIsActive(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetIsActive(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Indicates whether sales tax is charged.</summary>
        /// <remarks>Indicates whether sales tax is charged</remarks>
        [System.ComponentModel.DefaultValue(false)]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("QBLists")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.Description("Indicates whether sales tax is charged.")]
        public bool IsTaxable
        {
            get {
		try { return obj.GetIsTaxable(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetIsTaxable(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>An alphanumerical identifier generated by the server.</summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.ReadOnly(true)]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Description("An alphanumerical identifier generated by the server.")]
        public string RefId
        {
            get {
		// Read-only because the id comes from the engine. The getter wraps only EngineException,
		// like the other accessors.
		try { return obj.GetListId(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Sales representative's entity Id.</summary>
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("QBLists")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.Description("Sales representative's entity Id.")]
        public string SalesRepEntityId
        {
            get {
		try { return obj.GetSalesRepEntityRef(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.FindFieldIndex(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Sales representative's entity name.</summary>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("QBLists")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.Description("Sales representative's entity name.")]
        public string SalesRepEntityName
        {
            get {
		try { return obj.GetSalesRepEntityFullName(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.ImportXml(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>The request aggregate.</summary>
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.Category("QBLists")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Description("The request aggregate.")]
        public string QBRequestAggregate
        {
            get {
		// Both sides work on the engine's outgoing XML, so a value assigned here replaces the
		// request text the engine holds.
		try { return obj.GetOutgoingXml(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetOutgoingXml(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Longer explanation of QBName .</summary>
        /// <remarks>Longer explanation of QBName .</remarks>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("Longer explanation of QBName .")]
        public string TaxCodeDescription
        {
            get {
		try { return obj.GetDescription(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.IsVersionCompatible(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>If the bill is paid within this period, a discount applies.</summary>
        /// <remarks>If the bill is paid within this period, a discount applies</remarks>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.DefaultValue(0)]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("If the bill is paid within this period, a discount applies.")]
        public int TermsDiscountDay
        {
            get {
		// Passed through as an int with no range check in this class. Negative or large values
		// reach the engine as given.
		try { return obj.GetDiscountDay(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetDiscountDay(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Discount that applies to a payment.</summary>
        /// <remarks>Discount that applies to a payment</remarks>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DefaultValue("")]
        [System.ComponentModel.Category("QBLists")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.Description("Discount that applies to a payment.")]
        public string TermsDiscountPercent
        {
            get {
		// The percentage is read and written as text rather than a number, so formatting and
		// parsing are the engine's concern.
		try { return obj.GetDiscountPercentText(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetDiscountPercent(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

        /// <summary>Indicates when payment is due.</summary>
        /// <remarks>Indicates when payment is due. </remarks>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
        [System.ComponentModel.DefaultValue(0)]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("QBLists")]
        [System.ComponentModel.Description("Indicates when payment is due.")]
        public int TermsDueDay
        {
            get {
		// Same pass-through as TermsDiscountDay, with no range check here.
		try { return obj.GetDueDay(); }
        	catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
    	    set {
		try { obj.SetDueDay(value); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	    }
        }

      #endregion

        /// <summary>Add a List item.</summary>
        public void Add()
        {
    	    // Checks the license before the engine is touched. A failure throws the licensing
    	    // exception rather than ZenviRioQblistsException.
    	    RTKCheck();
            // Only EngineException becomes ZenviRioQblistsException. Other exception types from
            // the engine propagate unchanged.
            try { obj.Add(); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

        /// <summary>Check the processing status of a previously sent request..</summary>
        /// <remarks>This method allows a developer to check the satus of a request made to QuickBooks.
        ///</remarks>
        public string CheckRequestStatus(string requestId)
        {
            // requestId is passed to the engine as given, including null or empty values, and the
            // engine's status text is returned unchanged.
            RTKCheck();
            try { return obj.GetRequestStatus(requestId); }
            catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

        /// <summary>Close the QuickBooks connection.</summary>
        public void CloseQBConnection()
        {
    	    RTKCheck();
            // This takes the same license check as opening a connection, so even closing throws if
            // the runtime key does not validate.
            try { obj.CloseConnection(); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

        /// <summary>
        /// Four exact keys, "NodeID", "BuildInfo", "MajorVersion" and "LicenseInfo", are answered
        /// here before any license check, so they work without a valid key. Matching is
        /// case-sensitive and exact. Everything else, including null, falls through to RTKCheck and
        /// the engine's Configure.
        /// </summary>
        public string Config(string configurationString)
	{
	    if (configurationString == "NodeID") return QuickBooksInterop.NodeIdentity.GetNodeId();
	    if (configurationString == "BuildInfo") return "22.0.8741";
	    if (configurationString == "MajorVersion") return "22";
	    // Uses the current rtk, which may be null, and the same 93 used by RuntimeLicense and
	    // RTKCheck.
	    if (configurationString == "LicenseInfo") return QuickBooksInterop.LicenseHelper.GetLicenseInfo(93, typeof(Qblists), rtk, "");
	    // TrimStart with an empty array trims leading white space, and the prefix test ignores
	    // case. An '=' must also appear after position 0. For example, " usefipscompliantapi=true"
	    // matches, but "UseFIPSCompliantAPI" with no '=' does not.
	    if (configurationString != null && configurationString.TrimStart(new char[0]).StartsWith("UseFIPSCompliantAPI", System.StringComparison.CurrentCultureIgnoreCase) && (configurationString.IndexOf('=') > 0))
	    {
	        // Only rtk is passed, so the text after '=' is not read here. The whole string still
	        // reaches Configure below after the license check.
	        QuickBooksInterop.LicenseHelper.UseFipsCompliantApi(rtk);
	    }
    	    // From here on Config behaves like the other operations: a license failure throws
    	    // unwrapped, and engine failures are wrapped.
    	    RTKCheck();
            try { return obj.Configure(configurationString);}
    	    catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
	}

        /// <summary>Delete a list item.</summary>
        public void Delete()
        {
    	    RTKCheck();
            // The engine decides which item is deleted from its current state; this method takes
            // no arguments.
            try { obj.Delete(); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

        /// <summary>Request Payroll Lists by Id .</summary>
        public void Get(string id)
        {
    	    RTKCheck();
            // The id is forwarded as given to GetById, with no null or empty check in this class.
            try { obj.GetById(id); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

        /// <summary>Request Payroll Lists by FullName.</summary>
        public void GetByName(string fullName)
        {
            RTKCheck();
            // Forwarded to QueryByFullName. Name matching rules, such as case and hierarchy
            // separators, are the engine's concern.
            try { obj.QueryByFullName(fullName); }
            catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

        /// <summary>Returns the value of the customField property.</summary>
        /// <remarks>It is possible to attach custom fields to databound entities. This method returns the value of the custom field property.
        ///  </remarks>
        public string GetCustomField(string fieldName)
        {
            RTKCheck();
            // The field name is passed through unchanged, and the engine's value for it is
            // returned as text.
            try { return obj.GetCustomField(fieldName); }
            catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

        /// <summary>Import the supplied data as a QBXML response message for processing.</summary>
        /// <remarks>This method allows you to send the component a valid QBXML response message,
        /// as if it had been received from QuickBooks, and force the component to
        /// process the message.</remarks>
        public void ImportQBXML(string XMLData)
        {
    	    RTKCheck();
            // Routes the XML to LoadResponse, which is a different engine entry point from the
            // QBResponseAggregate setter's HandleResponse.
            try { obj.LoadResponse(XMLData); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

        /// <summary>Open a QuickBooks connection.</summary>
        public void OpenQBConnection()
        {
    	    RTKCheck();
            // Connect takes no arguments here, so any settings it uses come from the engine's
            // state, such as the value set through QBConnectionString.
            try { obj.Connect(); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

        /// <summary>Resets the Component to it's default state.</summary>
        /// <remarks>The <b>Reset</b> method sets all the <b>Component</b> properties to
        /// their default values.</remarks>
        public void Reset()
        {
    	    RTKCheck();
            // Delegates to ResetRequestState. State kept in this class itself, namely rtk,
            // rtk_pass, invoker and the handler fields, is not touched.
            try { obj.ResetRequestState(); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

        /// <summary>Sets the value of the customField property.</summary>
        /// <remarks>It is possible to attach custom fields to databound entities. This method sets the value of the customField property.
        /// </remarks>
        public void SetCustomField(string fieldName, string fieldValue)
        {
    	    RTKCheck();
            // Name and value go to the engine unchanged; a null value is not filtered here.
            try { obj.SetCustomField(fieldName, fieldValue); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

        /// <summary>Update/Modify a list item.</summary>
        public void Update()
        {
    	    RTKCheck();
            // Update maps to the engine's Modify.
            try { obj.Modify(); }
	        catch(QuickBooksInterop.EngineException e) { throw new ZenviRioQblistsException(e); }
        }

      #region Events

        /// <summary>Information about errors during data delivery.</summary>
        /// <remarks><p>The component fires the <b>Error</b> event when errors related to QB data delivery occur.</p>
        /// </remarks>
        [System.ComponentModel.Description("Information about errors during data delivery.")]
        public event OnErrorHandler OnError
        {
            // Lock-free subscribe. The loop reads the current chain, builds a combined one, and
            // publishes it only if the field still holds the chain it read; otherwise it retries.
            // For example, two threads adding A and B to a null field: one CAS stores A, the other
            // CAS returns A instead of null, so that thread loops and stores A+B.
            add
            {
                OnErrorHandler p;
                OnErrorHandler q;
                do
                {
                    p = tc;
                    OnErrorHandler v = (OnErrorHandler)Delegate.Combine(p, value);
                    q = Interlocked.CompareExchange<OnErrorHandler>(ref tc, v, p);
                } while (p != q);
            }

            // Same retry loop using Delegate.Remove. Removing a handler that is not in the chain
            // returns the same chain, so the CAS succeeds with no change. Removing the last
            // handler stores null.
            remove
            {
                OnErrorHandler p;
                OnErrorHandler q;
                do
                {
                    p = tc;
                    OnErrorHandler v = (OnErrorHandler)Delegate.Remove(p, value);
                    q = Interlocked.CompareExchange<OnErrorHandler>(ref tc, v, p);
                } while (p != q);
            }
        }

        /// <summary>Fire the OnError event.</summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireError(int errorCode, string description)
        {
            // When no handler is attached, nothing is built and the engine gets no feedback.
            if (tc != null)
            {
                QblistsErrorEventArgs e = new QblistsErrorEventArgs();
                // Charset is copied from the engine so the args can decode text the same way the
                // engine does.
                e.Charset = obj.GetCharset();
                e._ErrorCode = errorCode;
                e._Description = description;
                try
                {
                    // Handlers are marshalled only when a context is set and the firing thread is
                    // not already on it. In every other case they run inline on the thread the
                    // engine called from.
                    if (invoker != null && invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(tc, e);
                    } else tc.Invoke(this, e);
                } catch (Exception ee)
                {
                    // A handler failure is reported to the engine with code -1. ReportEventError
                    // is not used here because it would call the same OnError chain that just
                    // threw.
                    QuickBooksInterop.EngineException exc = new QuickBooksInterop.EngineException(ee, -1, "An unhandled error occurred in the Error event handler: " + ee.Message);
                    obj.ReportError(exc);
                }
            }
        }

        /// <summary>Fired after the server presents its certificate to the client.</summary>
        /// <remarks>This event is fired after the server presents its certificate to the client.
        /// It allows implementing fine-grained checks on server identity.
        /// If the check fails, then by setting the Accept parameter to False the event handler can
        /// make the component interrupt the handshake.
        ///
        ///</remarks>
        [System.ComponentModel.Description("Fired after the server presents its certificate to the client.")]
        public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication
        {
            // Same compare-exchange subscribe and unsubscribe pattern as OnError, applied to td.
            add
            {
                OnSSLServerAuthenticationHandler p;
                OnSSLServerAuthenticationHandler q;
                do
                {
                    p = td;
                    OnSSLServerAuthenticationHandler v = (OnSSLServerAuthenticationHandler)Delegate.Combine(p, value);
                    q = Interlocked.CompareExchange<OnSSLServerAuthenticationHandler>(ref td, v, p);
                } while (p != q);
            }

            remove
            {
                OnSSLServerAuthenticationHandler p;
                OnSSLServerAuthenticationHandler q;
                do
                {
                    p = td;
                    OnSSLServerAuthenticationHandler v = (OnSSLServerAuthenticationHandler)Delegate.Remove(p, value);
                    q = Interlocked.CompareExchange<OnSSLServerAuthenticationHandler>(ref td, v, p);
                } while (p != q);
            }
        }

        /// <summary>Fire the OnSSLServerAuthentication event.</summary>
        /// <remarks>This event is fired after the server presents its certificate to the client.
        /// It allows implementing fine-grained checks on server identity.
        /// If the check fails, then by setting the Accept parameter to False the event handler can
        /// make the component interrupt the handshake.
        ///
        ///</remarks>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept)
        {
            // accept is a one-element array so the handler's decision can flow back to the engine.
            // Its first element seeds e._Accept and later receives the final value.
            if (td != null)
            {
                QblistsSSLServerAuthenticationEventArgs e = new QblistsSSLServerAuthenticationEventArgs();
                e.Charset = obj.GetCharset();
                e._CertEncodedB = certEncoded;
                e._CertSubject = certSubject;
                e._CertIssuer = certIssuer;
                e._Status = status;
                e._Accept = accept[0];
                try
                {
                    if (invoker != null && invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(td, e);
                    } else td.Invoke(this, e);
                } catch (Exception ee)
                {
                    QuickBooksInterop.EngineException exc = new QuickBooksInterop.EngineException(ee, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + ee.Message);
                    // A handler failure is raised through OnError first, via ReportEventError, and
                    // only then reported to the engine. The same order is used in FireSSLStatus,
                    // FireStatus and FireWarning.
                    ReportEventError(exc);
                    obj.ReportError(exc);
                }
                // Copied back even when the handler threw, so the engine sees the last value the
                // handler set, or the original value if it set none.
                accept[0] = e._Accept;
            }
        }

        /// <summary>Shows the progress of the secure connection.</summary>
        /// <remarks>Displays information about the progress of the secure connection.
        /// </remarks>
        [System.ComponentModel.Description("Shows the progress of the secure connection.")]
        public event OnSSLStatusHandler OnSSLStatus
        {
            // Same compare-exchange accessors as OnError, applied to tj.
            add
            {
                OnSSLStatusHandler p;
                OnSSLStatusHandler q;
                do
                {
                    p = tj;
                    OnSSLStatusHandler v = (OnSSLStatusHandler)Delegate.Combine(p, value);
                    q = Interlocked.CompareExchange<OnSSLStatusHandler>(ref tj, v, p);
                } while (p != q);
            }

            remove
            {
                OnSSLStatusHandler p;
                OnSSLStatusHandler q;
                do
                {
                    p = tj;
                    OnSSLStatusHandler v = (OnSSLStatusHandler)Delegate.Remove(p, value);
                    q = Interlocked.CompareExchange<OnSSLStatusHandler>(ref tj, v, p);
                } while (p != q);
            }
        }

        /// <summary>Fire the OnSSLStatus event.</summary>
        /// <remarks>Displays information about the progress of the secure connection.
        /// </remarks>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireSSLStatus(string message)
        {
            // Same shape as FireStatus: skipped when no handler is attached, otherwise the message
            // is wrapped with the engine's charset.
            if (tj != null)
            {
                QblistsSSLStatusEventArgs e = new QblistsSSLStatusEventArgs();
                e.Charset = obj.GetCharset();
                e._Message = message;
                try
                {
                    if (invoker != null && invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(tj, e);
                    } else tj.Invoke(this, e);
                } catch (Exception ee)
                {
                    QuickBooksInterop.EngineException exc = new QuickBooksInterop.EngineException(ee, -1, "An unhandled error occurred in the SSLStatus event handler: " + ee.Message);
                    ReportEventError(exc);
                    obj.ReportError(exc);
                }
            }
        }

        /// <summary>Shows the progress of the QuickBooks connection.</summary>
        /// <remarks>Displays information about the progress of the QuickBooks connection.
        /// </remarks>
        [System.ComponentModel.Description("Shows the progress of the QuickBooks connection.")]
        public event OnStatusHandler OnStatus
        {
            // Same compare-exchange accessors as OnError, applied to tk.
            add
            {
                OnStatusHandler p;
                OnStatusHandler q;
                do
                {
                    p = tk;
                    OnStatusHandler v = (OnStatusHandler)Delegate.Combine(p, value);
                    q = Interlocked.CompareExchange<OnStatusHandler>(ref tk, v, p);
                } while (p != q);
            }

            remove
            {
                OnStatusHandler p;
                OnStatusHandler q;
                do
                {
                    p = tk;
                    OnStatusHandler v = (OnStatusHandler)Delegate.Remove(p, value);
                    q = Interlocked.CompareExchange<OnStatusHandler>(ref tk, v, p);
                } while (p != q);
            }
        }

        /// <summary>Fire the OnStatus event.</summary>
        /// <remarks>Displays information about the progress of the QuickBooks connection.
        /// </remarks>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireStatus(string message)
        {
            // The engine calls this with progress messages. Handler exceptions are routed to
            // OnError and then to the engine, and never reach the engine as thrown exceptions.
            if (tk != null)
            {
                QblistsStatusEventArgs e = new QblistsStatusEventArgs();
                e.Charset = obj.GetCharset();
                e._Message = message;
                try
                {
                    if (invoker != null && invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(tk, e);
                    } else tk.Invoke(this, e);
                } catch (Exception ee)
                {
                    QuickBooksInterop.EngineException exc = new QuickBooksInterop.EngineException(ee, -1, "An unhandled error occurred in the Status event handler: " + ee.Message);
                    ReportEventError(exc);
                    obj.ReportError(exc);
                }
            }
        }

        ///<summary>Fired when a warning occurs.</summary>
        /// <remarks>The component fires the <b>Warning</b> event when warning is generated during the component execution.
        ///
        /// Warnings are thrown when the component does not generate an exception but something unexpected occurs.
        /// </remarks>
        [System.ComponentModel.Description("Fired when a warning occurs.")]
        public event OnWarningHandler OnWarning
        {
            // Same compare-exchange accessors as OnError, applied to tl.
            add
            {
                OnWarningHandler p;
                OnWarningHandler q;
                do
                {
                    p = tl;
                    OnWarningHandler v = (OnWarningHandler)Delegate.Combine(p, value);
                    q = Interlocked.CompareExchange<OnWarningHandler>(ref tl, v, p);
                } while (p != q);
            }

            remove
            {
                OnWarningHandler p;
                OnWarningHandler q;
                do
                {
                    p = tl;
                    OnWarningHandler v = (OnWarningHandler)Delegate.Remove(p, value);
                    q = Interlocked.CompareExchange<OnWarningHandler>(ref tl, v, p);
                } while (p != q);
            }
        }

        /// <summary>Fire the OnWarning event.</summary>
        /// <remarks>The component fires the <b>Warning</b> event when warning is generated during the component execution.
        ///
        /// Warnings are thrown when the component does not generate an exception but something unexpected occurs.
        /// </remarks>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void FireWarning(int code, string description)
        {
            // Warnings carry a numeric code and a description. Both are copied into the args
            // unchanged, along with the engine's charset.
            if (tl != null)
            {
                QblistsWarningEventArgs e = new QblistsWarningEventArgs();
                e.Charset = obj.GetCharset();
                e._Code = code;
                e._Description = description;
                try
                {
                    if (invoker != null && invoker != SynchronizationContext.Current)
                    {
                        InvokeEvent(tl, e);
                    } else tl.Invoke(this, e);
                } catch (Exception ee)
                {
                    QuickBooksInterop.EngineException exc = new QuickBooksInterop.EngineException(ee, -1, "An unhandled error occurred in the Warning event handler: " + ee.Message);
                    ReportEventError(exc);
                    obj.ReportError(exc);
                }
            }
        }

        /// <summary>
        /// Calls OnError directly on the current thread, without InvokeThrough marshalling, without
        /// setting Charset, and without a catch. An exception from the error handler therefore
        /// propagates out of the calling Fire method's catch block, and the obj.ReportError call
        /// after it does not run.
        /// </summary>
        void ReportEventError(QuickBooksInterop.EngineException ce)
        {
            if (tc != null)
            {
                QblistsErrorEventArgs ev = new QblistsErrorEventArgs();

                // Code and text come from the EngineException wrapper built by the caller, so the
                // code is -1 and the description includes the handler's message.
                ev._ErrorCode = ce.GetCode();
                ev._Description = ce.GetDescription();

                tc.Invoke(this, ev);
            }
        }

        /// <summary>If set to a valid Control, all event calls are synchronized through it.</summary>
        [Browsable(true)]
        [Description("If set to a valid Control, all event calls are synchronized through it.")]
        [DefaultValue(null)]
        public SynchronizationContext InvokeThrough
        {
            // A null value turns marshalling off. The Fire methods then run handlers on the thread
            // the engine calls them from.
            get { return invoker; }
            set { invoker = value; }
        }

        /// <summary>
        /// Posts the handler to invoker and blocks the firing thread until the posted delegate has
        /// run. The lock on syncObj is held across both the post and the wait.
        /// </summary>
        void InvokeEvent(Delegate onEventDelegate, object onEventArgs)
        {
            lock (syncObj)
            {
                bool finished = false;
                Exception handlerError = null;
                // Post is asynchronous, so the wait loop below is what makes the call synchronous.
                // FireSSLServerAuthentication depends on this when it reads e._Accept right after
                // the handler runs.
                invoker.Post(
                    delegate (object dummy)
                   	{
                        try
                        {
                            // DynamicInvoke wraps a handler's exception in
                            // TargetInvocationException. That exception is caught, unwrapped and
                            // rethrown on the thread waiting below.
                            onEventDelegate.DynamicInvoke(new object[]{this, onEventArgs});
                        }
                        catch (Exception ex) { handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex; }
                        finally
                        {
                            // Set in finally so the waiting thread stops even when the handler
                            // throws.
                            finished = true;
                        }
                    }, null);
                // Polls every 10 ms through the interop library's ThreadWaiter until the posted
                // delegate finishes. There is no timeout, so a context that never runs the post
                // keeps this thread waiting.
                while (!finished)
                    QuickBooksInterop.ThreadWaiter.Wait(syncObj, 10);
                // Rethrown on the firing thread, where the Fire method's catch turns it into an
                // EngineException report.
                if (handlerError != null) throw handlerError;

            }
        }
      #endregion

        #region SyncRoot
        [Browsable(false)]
        [Description("Gets or sets an object that can be used to synchronize access to this component.")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public object SyncRoot
        {
            // Forwards straight to the engine with no license check and no exception wrapping, so
            // engine errors here surface as EngineException.
            get { return obj.GetSyncRoot(); }
            set { obj.SetSyncRoot(value); }
        }
        #endregion

    }
}
