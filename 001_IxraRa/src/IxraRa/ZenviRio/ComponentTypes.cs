// Public enums and exception types of the components. Enum values are the numbers the engine
// stores; each component's exception carries the engine's error code and message.
using System;
using System.ComponentModel;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	/// <summary>
	/// Each component has its own two-value mode enum with the same numbers, 0 and 1. A value of
	/// one type must be cast to be used as another, and the default of each is rmOnline.
	/// </summary>
	public enum AccountQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum AdjustinventoryQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum BillQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum BillpaymentQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum CcchargeQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum CccreditQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum CheckQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum CompanyQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum CreditmemoQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum CustomerQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum EstimateQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum InvoiceQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum ItemQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum ItemreceiptQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum JournalentryQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum ObjsearchQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum PurchaseorderQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum QblistsQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum QbobjectQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum ReceivepaymentQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum SalesorderQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum SalesreceiptQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum StatementchargeQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum VendorQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum VendorcreditQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum EmployeeQBRequestModes { rmOnline = 0, rmOffline = 1 }
	public enum DepositQBRequestModes { rmOnline = 0, rmOffline = 1 }
	/// <summary>
	/// No values are given explicitly, so sslpAutomatic, sslpPlatform and sslpInternal are 0, 1 and
	/// 2 in the order written, and sslpAutomatic is the default.
	/// </summary>
	public enum QbconnectorSSLProviders { sslpAutomatic, sslpPlatform, sslpInternal }
	/// <summary>
	/// Values follow declaration order. atUnspecified is 0 and so is the default of an unset field,
	/// atBank is 3, and atOtherIncome is 16.
	/// </summary>
	public enum AccountTypeTypes { atUnspecified, atAccountsPayable, atAccountsReceivable, atBank, atCostOfGoodsSold, atCreditCard, atEquity, atExpense, atFixedAsset, atIncome, atLongTermLiability, atNonPosting, atOtherAsset, atOtherCurrentAsset, atOtherCurrentLiability, atOtherExpense, atOtherIncome }
	/// <summary>
	/// AuthModes has a single member, so amNormal (0) is both its only named value and its default.
	/// The same holds for the other one-member enums in this file.
	/// </summary>
	public enum AuthModes { amNormal }
	/// <summary>
	/// bsEmpty is 0, so an unset field of this type reads as bsEmpty rather than as billable or not
	/// billable.
	/// </summary>
	public enum BillableStatus { bsEmpty, bsBillable, bsNotBillable, bsHasBeenBilled }
	public enum BillpaymentPaymentMethods { pmCheck, pmCreditCard }
	/// <summary>
	/// The NotSet, True, False pattern here and in the similar enums below puts NotSet at 0. A
	/// default field therefore means "not set", which stays distinct from an explicit false (2).
	/// </summary>
	public enum InvoiceFinanceCharges { fcNotSet, fcTrue, fcFalse }
	/// <summary>
	/// Values run in declaration order from itUnknown (0) to itFixedAsset (12). For example,
	/// itInventory is 2 and itSalesTaxGroup is 8.
	/// </summary>
	public enum ItemItemTypes { itUnknown, itService, itInventory, itNonInventory, itOtherCharge, itDiscount, itPayment, itSalesTax, itSalesTaxGroup, itGroup, itSubtotal, itAssembly, itFixedAsset }
	/// <summary>
	/// jltDebit is 0 and jltCredit is 1, so an unset line type reads as a debit.
	/// </summary>
	public enum JournalLineTypes { jltDebit, jltCredit }
	public enum JournalentryAdjustments { jeaNotSet, jeaTrue, jeaFalse }
	public enum LineitemgroupsGroupTypes { gtStandardGroup }
	public enum ManuallyCloseds { mcNotSet, mcTrue, mcFalse }
	public enum ObjsearchQueryTypes { qtNone }
	/// <summary>
	/// The values are explicit and run from 3 down to 1. No member is 0, so
	/// default(PersonalDataPrefTypes) matches no named value, and the same is true of
	/// UnattendedModePrefTypes.
	/// </summary>
	public enum PersonalDataPrefTypes { pdpNotNeeded = 3, pdpOptional = 2, pdpRequired = 1 }
	public enum UnattendedModePrefTypes { umpOptional = 2, umpRequired = 1 }
	public enum QblistsListTypes { ltNotSet }
	public enum ReceivepaymentAutoApplies { aaNotSet, aaTrue, aaFalse }
	/// <summary>
	/// cmDontCare is 0 and so is the default connection mode; cmSingleUser and cmMultiUser are 1
	/// and 2.
	/// </summary>
	public enum SalesorderQBConnectionModes { cmDontCare, cmSingleUser, cmMultiUser }

	/// <summary>
	/// Code is fixed at construction and defaults to 0 only if nothing sets it. Both constructors
	/// set it.
	/// </summary>
	public class ZenviRioException : Exception {
		private int code = 0;
		/// <summary>
		/// This constructor takes Message from the engine exception, keeps that exception as
		/// InnerException and reads Code from GetCode. Passing null throws NullReferenceException
		/// while the base arguments are built.
		/// </summary>
		public ZenviRioException(EngineException ex) : base(ex.Message, ex) { code = ex.GetCode(); }
		/// <summary>
		/// This constructor has no inner exception; code and message come from the caller as given.
		/// </summary>
		public ZenviRioException(int code, string message) : base(message) { this.code = code; }
		public int Code { get { return code; } }
	}
	/// <summary>
	/// The per-component exceptions add no members and forward both constructors. Catching
	/// ZenviRioException catches any of them, and Code works the same way on each.
	/// </summary>
	public class ZenviRioAccountException : ZenviRioException { public ZenviRioAccountException(EngineException ex) : base(ex) { } public ZenviRioAccountException(int code, string message) : base(code, message) { } }
	public class ZenviRioAddressException : ZenviRioException { public ZenviRioAddressException(EngineException ex) : base(ex) { } public ZenviRioAddressException(int code, string message) : base(code, message) { } }
	public class ZenviRioAdjustinventoryException : ZenviRioException { public ZenviRioAdjustinventoryException(EngineException ex) : base(ex) { } public ZenviRioAdjustinventoryException(int code, string message) : base(code, message) { } }
	public class ZenviRioBillException : ZenviRioException { public ZenviRioBillException(EngineException ex) : base(ex) { } public ZenviRioBillException(int code, string message) : base(code, message) { } }
	public class ZenviRioBillpaymentException : ZenviRioException { public ZenviRioBillpaymentException(EngineException ex) : base(ex) { } public ZenviRioBillpaymentException(int code, string message) : base(code, message) { } }
	public class ZenviRioCcchargeException : ZenviRioException { public ZenviRioCcchargeException(EngineException ex) : base(ex) { } public ZenviRioCcchargeException(int code, string message) : base(code, message) { } }
	public class ZenviRioCccreditException : ZenviRioException { public ZenviRioCccreditException(EngineException ex) : base(ex) { } public ZenviRioCccreditException(int code, string message) : base(code, message) { } }
	public class ZenviRioCheckException : ZenviRioException { public ZenviRioCheckException(EngineException ex) : base(ex) { } public ZenviRioCheckException(int code, string message) : base(code, message) { } }
	public class ZenviRioCompanyException : ZenviRioException { public ZenviRioCompanyException(EngineException ex) : base(ex) { } public ZenviRioCompanyException(int code, string message) : base(code, message) { } }
	public class ZenviRioCreditmemoException : ZenviRioException { public ZenviRioCreditmemoException(EngineException ex) : base(ex) { } public ZenviRioCreditmemoException(int code, string message) : base(code, message) { } }
	public class ZenviRioCustomerException : ZenviRioException { public ZenviRioCustomerException(EngineException ex) : base(ex) { } public ZenviRioCustomerException(int code, string message) : base(code, message) { } }
	public class ZenviRioEstimateException : ZenviRioException { public ZenviRioEstimateException(EngineException ex) : base(ex) { } public ZenviRioEstimateException(int code, string message) : base(code, message) { } }
	public class ZenviRioInvoiceException : ZenviRioException { public ZenviRioInvoiceException(EngineException ex) : base(ex) { } public ZenviRioInvoiceException(int code, string message) : base(code, message) { } }
	public class ZenviRioItemException : ZenviRioException { public ZenviRioItemException(EngineException ex) : base(ex) { } public ZenviRioItemException(int code, string message) : base(code, message) { } }
	public class ZenviRioItemreceiptException : ZenviRioException { public ZenviRioItemreceiptException(EngineException ex) : base(ex) { } public ZenviRioItemreceiptException(int code, string message) : base(code, message) { } }
	public class ZenviRioJournalentryException : ZenviRioException { public ZenviRioJournalentryException(EngineException ex) : base(ex) { } public ZenviRioJournalentryException(int code, string message) : base(code, message) { } }
	public class ZenviRioLineitemgroupsException : ZenviRioException { public ZenviRioLineitemgroupsException(EngineException ex) : base(ex) { } public ZenviRioLineitemgroupsException(int code, string message) : base(code, message) { } }
	public class ZenviRioObjsearchException : ZenviRioException { public ZenviRioObjsearchException(EngineException ex) : base(ex) { } public ZenviRioObjsearchException(int code, string message) : base(code, message) { } }
	public class ZenviRioPurchaseorderException : ZenviRioException { public ZenviRioPurchaseorderException(EngineException ex) : base(ex) { } public ZenviRioPurchaseorderException(int code, string message) : base(code, message) { } }
	/// <summary>
	/// The connector exception follows the same pattern, so its code and message come either from
	/// an engine exception or from the caller.
	/// </summary>
	public class ZenviRioQbconnectorException : ZenviRioException { public ZenviRioQbconnectorException(EngineException ex) : base(ex) { } public ZenviRioQbconnectorException(int code, string message) : base(code, message) { } }
	public class ZenviRioQblistsException : ZenviRioException { public ZenviRioQblistsException(EngineException ex) : base(ex) { } public ZenviRioQblistsException(int code, string message) : base(code, message) { } }
	public class ZenviRioQbobjectException : ZenviRioException { public ZenviRioQbobjectException(EngineException ex) : base(ex) { } public ZenviRioQbobjectException(int code, string message) : base(code, message) { } }
	public class ZenviRioQbwcserverException : ZenviRioException { public ZenviRioQbwcserverException(EngineException ex) : base(ex) { } public ZenviRioQbwcserverException(int code, string message) : base(code, message) { } }
	public class ZenviRioReceivepaymentException : ZenviRioException { public ZenviRioReceivepaymentException(EngineException ex) : base(ex) { } public ZenviRioReceivepaymentException(int code, string message) : base(code, message) { } }
	public class ZenviRioSalesorderException : ZenviRioException { public ZenviRioSalesorderException(EngineException ex) : base(ex) { } public ZenviRioSalesorderException(int code, string message) : base(code, message) { } }
	public class ZenviRioSalesreceiptException : ZenviRioException { public ZenviRioSalesreceiptException(EngineException ex) : base(ex) { } public ZenviRioSalesreceiptException(int code, string message) : base(code, message) { } }
	public class ZenviRioStatementchargeException : ZenviRioException { public ZenviRioStatementchargeException(EngineException ex) : base(ex) { } public ZenviRioStatementchargeException(int code, string message) : base(code, message) { } }
	public class ZenviRioVendorException : ZenviRioException { public ZenviRioVendorException(EngineException ex) : base(ex) { } public ZenviRioVendorException(int code, string message) : base(code, message) { } }
	public class ZenviRioVendorcreditException : ZenviRioException { public ZenviRioVendorcreditException(EngineException ex) : base(ex) { } public ZenviRioVendorcreditException(int code, string message) : base(code, message) { } }
	public class ZenviRioEmployeeException : ZenviRioException { public ZenviRioEmployeeException(EngineException ex) : base(ex) { } public ZenviRioEmployeeException(int code, string message) : base(code, message) { } }
	/// <summary>
	/// As with the others, only the type name differs, which lets a caller catch one component's
	/// failures separately.
	/// </summary>
	public class ZenviRioDepositException : ZenviRioException { public ZenviRioDepositException(EngineException ex) : base(ex) { } public ZenviRioDepositException(int code, string message) : base(code, message) { } }
}

namespace IxraRa.ZenviRio.Errors {
	/// <summary>The texts of the error codes the components' exceptions carry (ZenviRioException.Code).</summary>
	public static class ErrorCodes {
		/// <summary>
		/// GetDescription looks up the text for a code through QbStatusException.GetStatusMessage.
		/// What it returns for a code it does not know depends on that method.
		/// </summary>
		public static string GetDescription(int code) { return QbStatusException.GetStatusMessage(code); }
	}
}
