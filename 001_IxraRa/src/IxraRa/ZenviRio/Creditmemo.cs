/*
 * Wraps a QuickBooksInterop.CreditMemo engine object in a designer-visible Component whose
 * properties and methods each forward one call to that engine and rethrow its EngineException as
 * ZenviRioCreditmemoException. The constructor builds the engine around a shared lock object,
 * pushes blank initial values into it, and then runs one of three license paths, chosen by whether
 * a key string was passed and by the licensing usage mode. Operations call RTKCheck before
 * touching the engine, so the key check runs until it first succeeds for an instance. The public
 * Fire methods build event arguments and can marshal handlers through the InvokeThrough context.
 * They route handler failures to the Error event and to the engine. Dispose releases the license
 * object and the engine.
 */
using System;
using System.ComponentModel;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	/// <summary>
	/// The CreditMemo component.
	/// </summary>
	[DefaultEvent("OnWarning")]
	[LicenseProvider(typeof(CreditmemoExtraValues))]
	public class Creditmemo : Component, QuickBooksInterop.IQBEngineHost, QuickBooksInterop.IConfigurable, QuickBooksInterop.ConnectionBase {
		/// <summary>
		/// Engine object that every property and operation forwards to. It is built in the
		/// constructor with this component as host and syncObj as its lock, and MyDispose disposes
		/// it; it is never replaced after construction.
		/// </summary>
		private QuickBooksInterop.CreditMemo obj;
		/// <summary>
		/// Lock object handed to the engine at construction. InvokeEvent also locks on it and waits
		/// on it while a posted handler runs, so both share one monitor.
		/// </summary>
		private object syncObj;
		/// <summary>
		/// Key string from the constructor or the RuntimeLicense setter, or derived lazily by the
		/// RuntimeLicense getter. RTKCheck, Config and the FIPS check pass it to LicenseHelper;
		/// null means nothing has been set or derived.
		/// </summary>
		private string rtk;
		/// <summary>
		/// Holds the License from LicenseManager.Validate only in the constructor's last fallback
		/// path. It stays null when a key was passed or when the runtime-context path ran, and
		/// MyDispose disposes it once and clears it.
		/// </summary>
		private System.ComponentModel.License lob;
		#region Constructors
		/// <summary>
		/// Code-construction form with no container and no key, so licensing falls through to the
		/// LicenseManager branches of the full constructor.
		/// </summary>
		public Creditmemo() : this(null, null) {
		}
		
		/// <summary>
		/// Key-only form: the key is checked immediately in the full constructor, and
		/// LicenseManager is never consulted.
		/// </summary>
		public Creditmemo(string rtk) : this(null, rtk) {
		}
		
		/// <summary>
		/// Designer form: the component joins the container, and with no key the LicenseManager
		/// branches decide licensing.
		/// </summary>
		public Creditmemo(System.ComponentModel.IContainer container) : this(container, null){
		}

		/// <summary>
		/// Becomes true only after LicenseHelper.CheckRuntimeLicense returns without throwing. A
		/// throwing check leaves it false, so the next RTKCheck call tries again. It is never
		/// reset, so changing the key through RuntimeLicense after a pass does not trigger a new
		/// check.
		/// </summary>
		private bool rtk_pass = false;
		
		public Creditmemo(System.ComponentModel.IContainer container, string rtk) {
			// The component joins the container before anything else, so the container holds it
			// even when a later step such as the key check throws.
			if (container != null) container.Add(this);
			// Every engine call in this block passes an empty string, false or 0. An
			// EngineException thrown anywhere here is caught and dropped, and execution continues
			// to the license step; other exception types still leave the constructor.
			try {
				// syncObj must exist before the engine is created because the engine constructor
				// receives it.
				syncObj = new object();
				// Passing this hands the engine a reference to the component as its IQBEngineHost,
				// together with the shared lock.
				obj = new QuickBooksInterop.CreditMemo(this, syncObj);
				obj.SetProductCode("ZenviRio");
				obj.SetBuildNumber("8741");
				obj.SetCustomerName("");
				obj.SetCustomerId("");
				obj.IsVersionCompatible("");
				((QuickBooksInterop.TransactionBase)obj).SetCustomerName("");
				obj.SendRequest("");
				obj.SetCustomerMessageId("");
				((QuickBooksInterop.TransactionBase)obj).SetCustomerId("");
				obj.AddDataExt("");
				obj.SetIncludeLinkedTxns(false);
				obj.SetIsPending(false);
				obj.SetIsToBePrinted(false);
				obj.SetMemo("");
				obj.FindFieldIndex("");
				obj.SetConnectionString("");
				obj.SetRequestMode(0);
				((QuickBooksInterop.TransactionBase)obj).FindFieldIndex("");
				obj.SetSalesRepName("");
				obj.SetSalesRepId("");
				((QuickBooksInterop.TransactionBase)obj).SetShipDate("");
				obj.SetShipMethodName("");
				obj.HasXPath("");
				obj.SetShippingAddress("");
				obj.SetTaxItemName("");
				obj.StripEnvelope("");
				obj.BuildGetQuery("");
				obj.SetShipDate("");
				((QuickBooksInterop.TransactionBase)obj).BuildGetQuery("");
			} catch (QuickBooksInterop.EngineException ex) {
			}
			// An explicit key takes priority: it is stored and checked at once by RTKCheck, which
			// sits outside any try. A failing check therefore throws out of the constructor, and
			// lob stays null.
			if (rtk != null) { 
				this.rtk = rtk;
				RTKCheck();
			} else if (GetHttpContext() != null && System.ComponentModel.LicenseManager.CurrentContext.UsageMode == System.ComponentModel.LicenseUsageMode.Runtime) {
				// Locking on the LicenseManager type serializes this swap of the process-wide
				// CurrentContext between instances that reach this branch at the same time.
				lock (typeof(System.ComponentModel.LicenseManager)) {
					// The original context is saved before anything changes, so the finally block
					// can put it back whether Validate succeeds or throws.
					System.ComponentModel.LicenseContext orgContext = System.ComponentModel.LicenseManager.CurrentContext;
					try {
						// A RuntimeLicenseContext replaces the current one only for the Validate
						// call below.
						System.ComponentModel.LicenseManager.CurrentContext = new QuickBooksInterop.RuntimeLicenseContext();
						// LockContext with licenseManagerLock stops other code from replacing
						// CurrentContext until UnlockContext is called with the same object.
						System.ComponentModel.LicenseManager.LockContext(licenseManagerLock);
						// In this branch the returned License is discarded and any exception from
						// Validate is swallowed by the empty catch, so lob stays null and
						// construction continues.
						System.ComponentModel.LicenseManager.Validate(typeof(Creditmemo), this);
					} catch (System.Exception e) {
					} finally {
						// Unlocking must come before restoring the context, because LicenseManager
						// rejects changes to CurrentContext while it is locked; reversing the two
						// lines would make the restore throw.
						System.ComponentModel.LicenseManager.UnlockContext(licenseManagerLock);
						// Restores the caller's context, so the temporary RuntimeLicenseContext
						// never outlives this constructor.
						System.ComponentModel.LicenseManager.CurrentContext = orgContext; 
					}
				}
			} else lob = System.ComponentModel.LicenseManager.Validate(typeof(Creditmemo), this);
		}
		#endregion

		#region Properties
		[Description("Information about the component. Click to visit the product web page.")]
		[DefaultValue("QuickBooks Integrator 2022 - www.componentvendor.example")]
		[ParenthesizePropertyName(true)]
		[System.ComponentModel.Editor("IxraRa.ZenviRio.AboutCreditmemoTypeEditor, IxraRa.ZenviRio.Design, Version=22.0.0.0, Culture=neutral, PublicKeyToken=cdc168f89cffe9cf", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		public string About {
			// The getter returns a constant that carries the build number also reported by
			// Config("BuildInfo").
			get {
				return "QuickBooks Integrator 2022 [Build 8741]";
			}
			// Assignments are discarded, so setting About changes nothing.
			set {
			}
		}
		
		[Description("Runtime license key (derived automatically from the development license).")]
		[DefaultValue("")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[System.ComponentModel.Category("CreditMemo")]
		public string RuntimeLicense {
			// A stored non-empty key is returned unchanged. Otherwise the getter tries to derive
			// one through LicenseHelper and caches it in rtk, so the derivation runs again only
			// while rtk stays null or empty.
			get {
				if (rtk != null && rtk.Length > 0) return rtk;
				// c starts at 0 and is passed by reference. Any failure of the derivation is
				// swallowed, so reading this property never throws from here.
				try {
					int c = 0;
					rtk = QuickBooksInterop.LicenseHelper.DeriveRuntimeKey(35, typeof(Creditmemo), ref c);
				} catch (Exception) {
				}
				// The ?? operator makes a null rtk read as an empty string without changing rtk
				// itself.
				return rtk ?? "";
			}
			set {
				// Null or empty values leave the current key in place, so they cannot clear it.
				// Example: with "A" stored, setting "" keeps "A".
				if (value != null && value.Length > 0) rtk = value;
				// "-" is the one value that clears the key: the line above first stores "-", and
				// this line then replaces it with null, so the next getter read tries derivation
				// again.
				if (value == "-") rtk = null;
			}
		}
		
		/// <summary>
		/// Checks rtk, which may be null, against LicenseHelper only until one check passes. Later
		/// calls return at once, so operations pay for the check only on first successful use.
		/// </summary>
		private void RTKCheck() {
			if (!rtk_pass) {
				QuickBooksInterop.LicenseHelper.CheckRuntimeLicense(35, typeof(Creditmemo), rtk);
				rtk_pass = true;
			}
		}
		
		[Description("Reference to the Accounts Receivable account where money goes.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string ARAccountId {
			// Every property accessor wraps its single engine call the same way, rethrowing
			// EngineException as ZenviRioCreditmemoException with the original as its source.
			get {
				try {
					return obj.IsExtendedRegion();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetCustomerName(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference to the Accounts Receivable account where money goes.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string ARAccountName {
			get {
				try {
					return obj.GetTransactionDate();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetCustomerId(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Address to bill to.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string BillingAddress {
			get {
				try {
					return obj.GetBillingAddress();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.IsVersionCompatible(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("A reference to the customer or customer job.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string CustomerId {
			get {
				try {
					return ((QuickBooksInterop.TransactionBase)obj).HasConnectionInfo();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					((QuickBooksInterop.TransactionBase)obj).SetCustomerName(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference to message to appear to customer.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string CustomerMessageId {
			get {
				try {
					return obj.GetCustomerMessageName();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SendRequest(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference to message to appear to customer.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string CustomerMessageName {
			get {
				try {
					return obj.GetCustomerMessageId();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetCustomerMessageId(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("A reference to the customer or customer job.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string CustomerName {
			get {
				try {
					return obj.GetMessageHeader();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					((QuickBooksInterop.TransactionBase)obj).SetCustomerId(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Date when payment is due.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string DueDate {
			get {
				try {
					return obj.GetMessageEnd();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.AddDataExt(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Indicates whether to include linked transactions in the response.")]
		[DefaultValue(false)]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public bool IncludeLinkedTxns {
			get {
				try {
					return obj.GetIncludeLinkedTxns();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetIncludeLinkedTxns(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("If true, this transaction has not been completed.")]
		[DefaultValue(false)]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public bool IsPending {
			get {
				try {
					return obj.GetEnforceMaxLength();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetIsPending(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Whether this transaction is to be printed.")]
		[DefaultValue(false)]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public bool IsToBePrinted {
			get {
				try {
					return obj.GetIsToBePrinted();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetIsToBePrinted(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Collection of line items.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[System.ComponentModel.Category("CreditMemo")]
		public CreditMemoItemList LineItems {
			get {
				try {
					// Builds a new CreditMemoItemList wrapper around the engine's collection on
					// every read, so two reads return distinct wrapper objects. The false flag is
					// passed through to its constructor.
					return new CreditMemoItemList(obj.GetLineItemCollection(), false);
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Information used to reference a transaction that is linked to the existing transaction.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public LinkedTransactionList LinkedTxns {
			get {
				try {
					// Like LineItems, every read creates a new LinkedTransactionList, this time
					// passing true to its constructor.
					return new LinkedTransactionList(obj.GetProductName(), true);
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Memo to appear on internal reports only.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string Memo {
			get {
				try {
					return obj.GetMemo();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetMemo(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("P.O. number.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string PONumber {
			get {
				try {
					return obj.GetQbXmlVersion();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.FindFieldIndex(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("An aggregate consisting of various QuickBooks connection properties.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string QBConnectionString {
			get {
				try {
					return ((QuickBooksInterop.QuickBooksConnector)obj).GetConnectionString();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetConnectionString(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("The request aggregate.")]
		[DefaultValue("")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[System.ComponentModel.Category("CreditMemo")]
		public string QBRequestAggregate {
			// DesignerSerializationVisibility.Hidden keeps designers from writing this value into
			// generated code, so it is only ever set at runtime.
			get {
				try {
					return ((QuickBooksInterop.XmlRequestBase2)obj).GetOutgoingXml();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetOutgoingXml(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("The Id of the next message to be sent to QuickBooks.")]
		[DefaultValue("")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[System.ComponentModel.Category("CreditMemo")]
		public string QBRequestId {
			get {
				try {
					return obj.GetMessageSetId();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetMessageSetId(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Defines whether the request is made online or stored offline.")]
		[DefaultValue(CreditmemoQBRequestModes.rmOnline)]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public CreditmemoQBRequestModes QBRequestMode {
			get {
				try {
					// The engine stores the mode as an int. Casting to the enum does not validate
					// it, so a number with no named member comes back as an unnamed enum value
					// instead of throwing.
					return (CreditmemoQBRequestModes)obj.GetRequestMode();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					// (int)value passes the enum's underlying number, so any integer cast to
					// CreditmemoQBRequestModes reaches the engine without a range check here.
					obj.SetRequestMode((int)value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("The last QBXML response aggregate received from QuickBooks.")]
		[DefaultValue("")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[System.ComponentModel.Category("CreditMemo")]
		public string QBResponseAggregate {
			get {
				try {
					// Hidden from serialization like QBRequestAggregate; the setter hands the
					// supplied text to the engine's HandleResponse.
					return obj.GetResponseXml();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.HandleResponse(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("The version of QBXML used in the outgoing message.")]
		[DefaultValue("3.0")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[System.ComponentModel.Category("CreditMemo")]
		public string QBXMLVersion {
			// DefaultValue "3.0" only guides designer reset and serialization; the value returned
			// here always comes from the engine.
			get {
				try {
					return ((QuickBooksInterop.QuickBooksConnector)obj).GetQbXmlVersion();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetQbXmlVersion(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("An alphanumerical identifier generated by the server.")]
		[DefaultValue("")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ReadOnly(true)]
		[System.ComponentModel.Category("CreditMemo")]
		public string RefId {
			// Has no setter, and the ReadOnly attribute makes property grids show it as read-only.
			// SalesTaxTotal, Subtotal and TotalAmount follow the same pattern.
			get {
				try {
					return obj.ParseConnectionString();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference number for the transaction.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string RefNumber {
			get {
				try {
					return obj.GetOutgoingXml();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					((QuickBooksInterop.TransactionBase)obj).FindFieldIndex(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference to (initials of) sales rep.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string SalesRepId {
			get {
				try {
					return obj.GetSalesRepName();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetSalesRepName(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference to (initials of) sales rep.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string SalesRepName {
			get {
				try {
					return obj.GetSalesRepId();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetSalesRepId(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Total amount of sales tax.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ReadOnly(true)]
		[System.ComponentModel.Category("CreditMemo")]
		public string SalesTaxTotal {
			get {
				try {
					return obj.GetSalesTaxTotal();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Date of shipping.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string ShipDate {
			get {
				try {
					return obj.ExportOverWeb();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					((QuickBooksInterop.TransactionBase)obj).SetShipDate(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference to preferred method of shipping.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string ShipMethodId {
			get {
				try {
					return obj.IsQbpos();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetShipMethodName(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference to preferred method of shipping.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string ShipMethodName {
			get {
				try {
					return ((QuickBooksInterop.TransactionBase)obj).IsExtendedRegion();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.HasXPath(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Address to ship to.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string ShippingAddress {
			get {
				try {
					return obj.GetXElement();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetShippingAddress(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Gross subtotal; doesn't count taxes/amount already paid.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ReadOnly(true)]
		[System.ComponentModel.Category("CreditMemo")]
		public string Subtotal {
			get {
				try {
					return obj.GetSubtotal();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference to detailed taxation information.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string TaxItemId {
			get {
				try {
					return obj.GetTaxItemName();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetTaxItemName(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference to detailed taxation information.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string TaxItemName {
			get {
				try {
					return obj.GetTaxItemId();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.StripEnvelope(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference to terms of payment.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string TermsId {
			get {
				try {
					return obj.GetConnectionString();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.BuildGetQuery(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Reference to terms of payment.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string TermsName {
			get {
				try {
					return obj.BuildExportXml();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					obj.SetShipDate(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Subtotal + SalesTaxTotal.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ReadOnly(true)]
		[System.ComponentModel.Category("CreditMemo")]
		public string TotalAmount {
			get {
				try {
					return obj.HasConnectionInfo();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		[Description("Date of transaction.")]
		[DefaultValue("")]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[System.ComponentModel.Category("CreditMemo")]
		public string TransactionDate {
			get {
				try {
					return ((QuickBooksInterop.TransactionBase)obj).GetTransactionDate();
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
			set {
				try {
					((QuickBooksInterop.TransactionBase)obj).BuildGetQuery(value); 
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		#endregion

		#region Methods
		/// <summary>
		/// Each operation below runs the runtime license check first, then converts engine failures
		/// into ZenviRioCreditmemoException so callers see a single exception type.
		/// </summary>
		public void Add() {
			// RTKCheck sits outside the try, so anything it throws reaches the caller as thrown by
			// LicenseHelper and is not wrapped in ZenviRioCreditmemoException. The same holds for
			// every operation below.
			RTKCheck();
			try {
				obj.Add();
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		
		public void Cancel() {
			RTKCheck();
			try {
				obj.Cancel();
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		
		/// <summary>
		/// Takes the request id from the caller, not from QBRequestId, and returns the engine's
		/// status string.
		/// </summary>
		public string CheckRequestStatus(string requestId) {
			RTKCheck();
			try {
				return obj.GetRequestStatus(requestId);
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		
		public void CloseQBConnection() {
			RTKCheck();
			try {
				obj.CloseConnection();
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		
		/// <summary>
		/// Four exact, case-sensitive keys are answered locally, before and without RTKCheck.
		/// Example: Config("MajorVersion") returns "22" even if no key check has passed, while
		/// "majorversion" falls through to the engine.
		/// </summary>
		public string Config(string configurationString) {
			if (configurationString == "NodeID") return QuickBooksInterop.NodeIdentity.GetNodeId();
			else if (configurationString == "BuildInfo") return "22.0.8741";
			else if (configurationString == "MajorVersion") return "22";
			else if (configurationString == "LicenseInfo") return QuickBooksInterop.LicenseHelper.GetLicenseInfo(35, typeof(Creditmemo), rtk, "");
			else {
				// A setting whose text, after leading whitespace, starts with UseFIPSCompliantAPI
				// (case ignored, current culture) and contains '=' past position 0 triggers an
				// extra FIPS license check first. Example: " usefipscompliantapi=true" is checked,
				// but the bare query "UseFIPSCompliantAPI" is not. A null string skips this step
				// and still reaches the engine.
				if (configurationString != null && configurationString.TrimStart().StartsWith("UseFIPSCompliantAPI", StringComparison.CurrentCultureIgnoreCase) && configurationString.IndexOf('=') > 0) {
					QuickBooksInterop.LicenseHelper.CheckFipsLicense(rtk);
				}
				// The normal key check runs after the FIPS check, for every string that is not one
				// of the four local keys.
				RTKCheck();
				try {
					return obj.Config(configurationString);
				} catch (QuickBooksInterop.EngineException ex) {
					throw new ZenviRioCreditmemoException(ex);
				}
			}
		}
		
		public void Delete() {
			RTKCheck();
			try {
				obj.Delete();
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		
		/// <summary>
		/// The id goes straight to the engine's GetById; the loaded values are then read through
		/// the properties above.
		/// </summary>
		public void Get(string id) {
			RTKCheck();
			try {
				obj.GetById(id);
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		
		public string GetCustomField(string fieldName) {
			RTKCheck();
			try {
				return obj.GetCustomField(fieldName);
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		
		/// <summary>
		/// The XML text is handed to the engine's LoadResponse rather than sent anywhere.
		/// </summary>
		public void ImportQBXML(string XMLData) {
			RTKCheck();
			try {
				obj.LoadResponse(XMLData);
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		
		public void OpenQBConnection() {
			RTKCheck();
			try {
				obj.Connect();
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		
		public void Reset() {
			RTKCheck();
			try {
				obj.ResetRequestState();
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		
		public void SetCustomField(string fieldName, string fieldValue) {
			RTKCheck();
			try {
				obj.SetCustomField(fieldName, fieldValue);
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		
		/// <summary>
		/// Update maps to the engine's Modify; Add and Delete map to engine methods of the same
		/// name.
		/// </summary>
		public void Update() {
			RTKCheck();
			try {
				obj.Modify();
			} catch (QuickBooksInterop.EngineException ex) {
				throw new ZenviRioCreditmemoException(ex);
			}
		}
		#endregion

		#region IComponent
		/// <summary>
		/// lob is disposed once and then nulled. obj is disposed but stays assigned, so later
		/// property access still reaches the disposed engine object.
		/// </summary>
		private void MyDispose() {
			if (lob != null) {
				lob.Dispose();
				lob = null;
			}
			if (obj != null) obj.Dispose();
		}

		/// <summary>
		/// The finally block makes base.Dispose run, and so removes the component from its site's
		/// container, even when disposing the license or engine throws.
		/// </summary>
		protected override void Dispose(bool disposing) {
			try {
				MyDispose();
			} finally {
				base.Dispose(disposing);
			}
		}
		#endregion

		#region Eventing
		/// <summary>
		/// Each event has its own delegate type taking the matching Creditmemo event-args class.
		/// </summary>
		public delegate void OnErrorHandler(object sender, CreditmemoErrorEventArgs e);
		public delegate void OnSSLServerAuthenticationHandler(object sender, CreditmemoSSLServerAuthenticationEventArgs e);
		public delegate void OnSSLStatusHandler(object sender, CreditmemoSSLStatusEventArgs e);
		public delegate void OnStatusHandler(object sender, CreditmemoStatusEventArgs e);
		public delegate void OnWarningHandler(object sender, CreditmemoWarningEventArgs e);

		/// <summary>
		/// Backing delegate for OnError, read by FireError and by ReportEventError when another
		/// handler fails.
		/// </summary>
		private OnErrorHandler lr;
		/// <summary>
		/// Backing delegate for OnSSLServerAuthentication, read by FireSSLServerAuthentication.
		/// </summary>
		private OnSSLServerAuthenticationHandler ls;
		/// <summary>
		/// Backing delegate for OnSSLStatus, read by FireSSLStatus.
		/// </summary>
		private OnSSLStatusHandler lt;
		/// <summary>
		/// Backing delegate for OnStatus, read by FireStatus.
		/// </summary>
		private OnStatusHandler lu;
		/// <summary>
		/// Backing delegate for OnWarning, the class's default event, read by FireWarning.
		/// </summary>
		private OnWarningHandler lw;

		[Description("Information about errors during data delivery.")]
		public event OnErrorHandler OnError {
			// Lock-free add: combine the current list with the new handler, then publish the
			// result only if lr still holds the value read. If another thread changed it in
			// between, CompareExchange returns that newer value and the loop retries, so no
			// concurrent subscription is lost.
			add {
				OnErrorHandler prev;
				OnErrorHandler current;
				do {
					prev = lr;
					OnErrorHandler next = (OnErrorHandler)Delegate.Combine(prev, value);
					current = System.Threading.Interlocked.CompareExchange(ref lr, next, prev);
				} while (current != prev);
			}
			// Removal uses the same compare-and-swap loop. Removing a handler that is not
			// subscribed leaves the list as it was, and the first attempt succeeds.
			remove {
				OnErrorHandler prev;
				OnErrorHandler current;
				do {
					prev = lr;
					OnErrorHandler next = (OnErrorHandler)Delegate.Remove(prev, value);
					current = System.Threading.Interlocked.CompareExchange(ref lr, next, prev);
				} while (current != prev);
			}
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireError(int errorCode, string description) {
			// With no subscribers nothing is built and the engine's call returns at once; the
			// other Fire methods follow the same guard.
			if (lr != null) {
				CreditmemoErrorEventArgs ev = new CreditmemoErrorEventArgs();
				// Charset is copied from the engine so the args can use it. ReportEventError's
				// args do not get it.
				ev.Charset = obj.GetCharset();
				ev._ErrorCode = errorCode;
				ev._Description = description;
				try {
					// Handlers are marshalled only when InvokeThrough is set and differs from the
					// calling thread's current SynchronizationContext. Otherwise they run
					// synchronously on the raising thread.
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						InvokeEvent(lr, ev);
					} else lr(this, ev);
				} catch (Exception e) {
					// A throwing Error handler becomes an EngineException with code -1 and goes
					// only to the engine. Unlike the other Fire methods, this one skips
					// ReportEventError, so an Error handler is not re-entered by its own failure.
					QuickBooksInterop.EngineException ex = new QuickBooksInterop.EngineException(e, -1, "An unhandled error occurred in the Error event handler: " + e.Message);
					obj.ReportError(ex);
				}
			}
		}
		
		[Description("Fired after the server presents its certificate to the client.")]
		public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication {
			add {
				OnSSLServerAuthenticationHandler prev;
				OnSSLServerAuthenticationHandler current;
				do {
					prev = ls;
					OnSSLServerAuthenticationHandler next = (OnSSLServerAuthenticationHandler)Delegate.Combine(prev, value);
					current = System.Threading.Interlocked.CompareExchange(ref ls, next, prev);
				} while (current != prev);
			}
			remove {
				OnSSLServerAuthenticationHandler prev;
				OnSSLServerAuthenticationHandler current;
				do {
					prev = ls;
					OnSSLServerAuthenticationHandler next = (OnSSLServerAuthenticationHandler)Delegate.Remove(prev, value);
					current = System.Threading.Interlocked.CompareExchange(ref ls, next, prev);
				} while (current != prev);
			}
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
			if (ls != null) {
				CreditmemoSSLServerAuthenticationEventArgs ev = new CreditmemoSSLServerAuthenticationEventArgs();
				ev.Charset = obj.GetCharset();
				ev._CertEncodedB = certEncoded;
				ev._CertSubject = certSubject;
				ev._CertIssuer = certIssuer;
				ev._Status = status;
				// accept is a one-element array used as an in/out flag: element 0 seeds
				// ev._Accept, and the handler's final choice is written back afterwards. Example:
				// the caller passes {false}, a handler sets Accept to true, and the caller then
				// reads true from accept[0].
				ev._Accept = accept[0];
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						InvokeEvent(ls, ev);
					} else ls(this, ev);
				} catch (Exception e) {
					QuickBooksInterop.EngineException ex = new QuickBooksInterop.EngineException(e, -1, "An unhandled error occurred in the SSLServerAuthentication event handler: " + e.Message);
					// Handler failures are reported twice: first raised as an Error event through
					// ReportEventError, then passed to the engine. If an Error handler throws
					// during the first step, the second is not reached.
					ReportEventError(ex);
					obj.ReportError(ex);
				}
				// This runs after the catch as well, so even when a handler throws, whatever
				// Accept held at that moment is returned to the caller.
				accept[0] = ev._Accept;
			}
		}
		
		[Description("Shows the progress of the secure connection.")]
		public event OnSSLStatusHandler OnSSLStatus {
			// Same compare-and-swap subscription loop as OnError, on the lt field.
			add {
				OnSSLStatusHandler prev;
				OnSSLStatusHandler current;
				do {
					prev = lt;
					OnSSLStatusHandler next = (OnSSLStatusHandler)Delegate.Combine(prev, value);
					current = System.Threading.Interlocked.CompareExchange(ref lt, next, prev);
				} while (current != prev);
			}
			remove {
				OnSSLStatusHandler prev;
				OnSSLStatusHandler current;
				do {
					prev = lt;
					OnSSLStatusHandler next = (OnSSLStatusHandler)Delegate.Remove(prev, value);
					current = System.Threading.Interlocked.CompareExchange(ref lt, next, prev);
				} while (current != prev);
			}
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLStatus(string message) {
			if (lt != null) {
				CreditmemoSSLStatusEventArgs ev = new CreditmemoSSLStatusEventArgs();
				ev.Charset = obj.GetCharset();
				ev._Message = message;
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						InvokeEvent(lt, ev);
					} else lt(this, ev);
				} catch (Exception e) {
					QuickBooksInterop.EngineException ex = new QuickBooksInterop.EngineException(e, -1, "An unhandled error occurred in the SSLStatus event handler: " + e.Message);
					ReportEventError(ex);
					obj.ReportError(ex);
				}
			}
		}
		
		[Description("Shows the progress of the QuickBooks connection.")]
		public event OnStatusHandler OnStatus {
			// Same compare-and-swap subscription loop as OnError, on the lu field.
			add {
				OnStatusHandler prev;
				OnStatusHandler current;
				do {
					prev = lu;
					OnStatusHandler next = (OnStatusHandler)Delegate.Combine(prev, value);
					current = System.Threading.Interlocked.CompareExchange(ref lu, next, prev);
				} while (current != prev);
			}
			remove {
				OnStatusHandler prev;
				OnStatusHandler current;
				do {
					prev = lu;
					OnStatusHandler next = (OnStatusHandler)Delegate.Remove(prev, value);
					current = System.Threading.Interlocked.CompareExchange(ref lu, next, prev);
				} while (current != prev);
			}
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireStatus(string message) {
			if (lu != null) {
				CreditmemoStatusEventArgs ev = new CreditmemoStatusEventArgs();
				ev.Charset = obj.GetCharset();
				ev._Message = message;
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						InvokeEvent(lu, ev);
					} else lu(this, ev);
				} catch (Exception e) {
					QuickBooksInterop.EngineException ex = new QuickBooksInterop.EngineException(e, -1, "An unhandled error occurred in the Status event handler: " + e.Message);
					ReportEventError(ex);
					obj.ReportError(ex);
				}
			}
		}
		
		[Description("Fired when a warning occurs.")]
		public event OnWarningHandler OnWarning {
			// Same compare-and-swap subscription loop as OnError, on the lw field.
			add {
				OnWarningHandler prev;
				OnWarningHandler current;
				do {
					prev = lw;
					OnWarningHandler next = (OnWarningHandler)Delegate.Combine(prev, value);
					current = System.Threading.Interlocked.CompareExchange(ref lw, next, prev);
				} while (current != prev);
			}
			remove {
				OnWarningHandler prev;
				OnWarningHandler current;
				do {
					prev = lw;
					OnWarningHandler next = (OnWarningHandler)Delegate.Remove(prev, value);
					current = System.Threading.Interlocked.CompareExchange(ref lw, next, prev);
				} while (current != prev);
			}
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireWarning(int code, string description) {
			if (lw != null) {
				CreditmemoWarningEventArgs ev = new CreditmemoWarningEventArgs();
				ev.Charset = obj.GetCharset();
				ev._Code = code;
				ev._Description = description;
				try {
					if (invoker != null && invoker != System.Threading.SynchronizationContext.Current) {
						InvokeEvent(lw, ev);
					} else lw(this, ev);
				} catch (Exception e) {
					QuickBooksInterop.EngineException ex = new QuickBooksInterop.EngineException(e, -1, "An unhandled error occurred in the Warning event handler: " + e.Message);
					ReportEventError(ex);
					obj.ReportError(ex);
				}
			}
		}
		
		/// <summary>
		/// Calls lr directly on the current thread, bypassing InvokeThrough and any try/catch, with
		/// the EngineException's code and description. With no Error subscribers the failure
		/// reaches only the engine.
		/// </summary>
		private void ReportEventError(QuickBooksInterop.EngineException ce) {
			if (lr != null) {
				CreditmemoErrorEventArgs ev = new CreditmemoErrorEventArgs();
				ev._ErrorCode = ce.GetCode();
				ev._Description = ce.GetDescription();
				lr(this, ev);
			}
		}

		/// <summary>
		/// Returns httpCtx when it is set, otherwise GetHttpContextBase's result. Any exception
		/// yields null, which sends the constructor past its runtime-context branch.
		/// </summary>
		private static object GetHttpContext() {
			try {
				return httpCtx != null ? httpCtx : GetHttpContextBase();
			} catch {
				return null;
			}
		}

		/// <summary>
		/// Returns null, so GetHttpContext depends on httpCtx alone.
		/// </summary>
		private static object GetHttpContextBase() {
			return null;
		}

		/// <summary>
		/// One static object passed to both LockContext and UnlockContext. Every instance uses the
		/// same object, so each unlock matches the lock taken under the same monitor.
		/// </summary>
		private static readonly object licenseManagerLock = new object();

		/// <summary>
		/// Static and initially null; GetHttpContext reads it.
		/// </summary>
		private static object httpCtx = null;

		[Browsable(true)]
		[DefaultValue(null)]
		[Description("If set to a valid Control, all event calls are synchronized through it.")]
		public System.Threading.SynchronizationContext InvokeThrough {
			// Null, the default, makes every Fire method run handlers on the raising thread.
			get {
				return invoker;
			}
			set {
				invoker = value;
			}
		}
		
		/// <summary>
		/// Turns the asynchronous Post into a synchronous call by blocking the raising thread until
		/// the posted handler has run. DynamicInvoke wraps handler exceptions in
		/// TargetInvocationException, so the inner exception is unwrapped and rethrown to the
		/// calling Fire method's catch.
		/// </summary>
		private void InvokeEvent(Delegate onEventDelegate, object onEventArgs) {
			// Holding syncObj keeps at most one marshalled event per component in flight. The loop
			// re-checks finished after each ThreadWaiter.Wait call given syncObj and 10.
			lock (syncObj) {
				bool finished = false;
				Exception handlerError = null;
				// Inside the callback, obj is Post's state argument (null here), not the engine
				// field it shadows.
				invoker.Post(new System.Threading.SendOrPostCallback(obj => {
					try {
						onEventDelegate.DynamicInvoke(new object[] {this, onEventArgs});
					} catch (Exception ex) {
						// Only the innermost handler exception is kept, so callers see the
						// handler's own exception type.
						handlerError = (ex is System.Reflection.TargetInvocationException && ex.InnerException != null) ? ex.InnerException : ex;
					} finally {
						// Set in finally so the waiting thread is released even when the handler
						// throws; the exception itself is rethrown here after the wait.
						finished = true;
					}
				}), null);
				while (!finished) QuickBooksInterop.ThreadWaiter.Wait(syncObj, 10);
				// Rethrowing on the raising thread lets the Fire method's catch report the failure
				// exactly as for a synchronous handler.
				if (handlerError != null) throw handlerError;
			}
		}
		/// <summary>
		/// Set only through InvokeThrough; read by every Fire method and by InvokeEvent.
		/// </summary>
		private System.Threading.SynchronizationContext invoker;
		#endregion

		#region Customization
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("Gets or sets an object that can be used to synchronize access to this component.")]
		public object SyncRoot {
			// Both accessors go straight to the engine. The setter does not touch syncObj, which
			// InvokeEvent keeps using for its own locking.
			get {return obj.GetSyncRoot();}
			set {obj.SetSyncRoot(value);}
		}
		#endregion
	}
}
