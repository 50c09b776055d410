/*
 * Models a sales receipt on top of TransactionBase. It adds the total, deposit account, check
 * number, payment method, pending flag, credit card info and line items, and places them with the
 * inherited fields in a 40-slot Fields array. The constructor keeps an IConfigurable listener and
 * then calls ResetFields, which builds everything after the base reset. HandleSpecialField sends
 * credit card paths to CreditCardTxnInfo and per-line LineItems properties to individual
 * SalesReceiptLine objects; anything else goes to the base class. Modifying a receipt requires
 * version 5.0 or later.
 */
namespace QuickBooksInterop {
internal sealed class SalesReceipt : TransactionBase {
internal CurrencyField TotalAmount;
internal ListOrNameRefField DepositToAccount;
internal StringField CheckNumber;
internal ListOrNameRefField PaymentMethod;
internal BoolField IsPending;
internal CreditCardTxnInfoField CreditCardTxnInfo;
internal LineItemList2 SalesReceiptLines;
internal override string ElementName() {
return "SalesReceipt";
}
/// <summary>
/// 36 is the Fields slot that holds SalesReceiptLines. The primary link index below returns -1
/// instead of a slot.
/// </summary>
internal override int GetSecondaryLinkIndex() {
return 36;
}
internal override int GetPrimaryLinkIndex() {
return -1;
}
/// <summary>
/// The base reset runs before the array is built, so whatever it sets up is in place when Fields is
/// filled.
/// </summary>
protected internal override void ResetFields() {
base.ResetFields();
#region Component Initalization
// FieldCount is set to the full 40 at once, and every index from 0 to 39 receives exactly one
// field below.
Fields = new QbField[40];
FieldCount = 40;
Customer = new ListOrNameRefField(this, "", "Customer", "CustomerRef", 1, 1, 2);
TotalAmount = new CurrencyField(this, "", "TotalAmount", "TotalAmount", 2, 2, 0);
DepositToAccount = new ListOrNameRefField(this, "", "DepositToAccount", "DepositToAccountRef", 1, 1, 2);
CheckNumber = new StringField(this, "", "CheckNumber", "CheckNumber", 1, 1, 2, 25);
PaymentMethod = new ListOrNameRefField(this, "", "PaymentMethod", "PaymentMethodRef", 1, 1, 2);
IsPending = new BoolField(this, false, "IsPending", "IsPending", 1, 1, 2);
SalesReceiptLines = new LineItemList2(this, "SalesReceiptLine", "SalesReceiptLineGroup", "SalesReceiptLineRet", "SalesReceiptLineGroupRet", 1, 1, 2);
CreditCardTxnInfo = new CreditCardTxnInfoField(this, "CreditCardTxnInfo", "CreditCardTxnInfo", 1, 2, 2);
// The inherited ExpenseLines field holds the template reference here, under the element
// TemplateRef.
ExpenseLines = new ListOrNameRefField(this, "", "Template", "TemplateRef", 1, 1, 2);
#endregion
#region Version Validation
CreditCardTxnInfo.SetContactName("4.1");
CreditCardTxnInfo.GetDefaultShipTo();
CreditCardTxnInfo.SetNote("EXCLUDE");
ExpenseLines.SetContactName("3.0");
#endregion
#region Component Order Laying
// A field's position is its array index, not the order of these assignments. For example,
// DepositToAccount is assigned second but sits at slot 32.
Fields[0] = TxnId;
Fields[1] = this.TimeCreated;
Fields[2] = TimeModified;
Fields[3] = base.EditSequence;
Fields[4] = TxnNumber;
Fields[5] = Customer;
Fields[32] = DepositToAccount;
Fields[9] = RefNumber;
Fields[8] = base.TransactionDate;
Fields[17] = ShipDate;
Fields[15] = DueDate;
Fields[36] = SalesReceiptLines;
Fields[11] = ShippingAddress;
Fields[10] = this.BillingAddress;
Fields[18] = ShipMethod;
Fields[20] = Subtotal;
Fields[21] = TaxItem;
Fields[23] = SalesTaxTotal;
Fields[24] = TotalAmount;
Fields[25] = Currency;
Fields[26] = Memo;
Fields[27] = CustomerMessage;
Fields[28] = IsToBePrinted;
Fields[16] = SalesRep;
Fields[12] = IsPending;
Fields[13] = CheckNumber;
Fields[14] = PaymentMethod;
Fields[31] = CustomerSalesTax;
Fields[22] = SalesTaxPercentage;
Fields[19] = base.FOB;
Fields[6] = ClassRef;
Fields[33] = CreditCardTxnInfo;
Fields[37] = PrimaryLink;
Fields[38] = SecondaryLink;
Fields[39] = RateListener;
Fields[7] = ExpenseLines;
Fields[35] = ExchangeRateField;
Fields[34] = Other;
Fields[29] = IsToBeEmailed;
Fields[30] = IsTaxIncluded;
#endregion
}
internal SalesReceipt(object listener, object parent) : base(parent) {
// A listener that is not IConfigurable is ignored, and Listener keeps its previous value.
if (listener is IConfigurable) Listener = (IConfigurable)listener;
ResetFields();
}
/// <summary>
/// ModOpen returns the total amount. The following methods read, in turn, the deposit account name
/// and id, the check number, and the payment method name and id.
/// </summary>
internal string ModOpen() {
return TotalAmount.GetAmount();
}
internal string GetQbXmlVersion() {
return DepositToAccount.GetFullName();
}
internal string GetDepositToAccountName() {
return DepositToAccount.GetListId();
}
internal string GetXPathValue() {
return CheckNumber.GetValue();
}
internal string ExportOverWeb() {
return PaymentMethod.GetFullName();
}
internal string ModClose() {
return PaymentMethod.GetListId();
}
internal bool GetIsPending() {
return IsPending.GetFlag();
}
/// <summary>
/// Returns CreditCardTxnInfo's rendered text. HandleSpecialField uses it for reads of the whole
/// credit card aggregate.
/// </summary>
internal string GetProductName() {
return CreditCardTxnInfo.RenderText();
}
public override ItemList GetLineItemCollection() {
return SalesReceiptLines.GetItems();
}
/// <summary>
/// CheckSupported and BuildGetQuery set the deposit account's full name and list id.
/// IsVersionCompatible and SetPaymentMethodName do the same for the payment method.
/// </summary>
internal void CheckSupported(string value) {
DepositToAccount.SetFullName(value);
}
internal void BuildGetQuery(string value) {
DepositToAccount.SetListId(value);
}
internal void SetCheckNumber(string value) {
CheckNumber.AssignValue(value);
}
internal void IsVersionCompatible(string value) {
PaymentMethod.SetFullName(value);
}
internal void SetPaymentMethodName(string value) {
PaymentMethod.SetListId(value);
}
internal void SetIncludeLineItems(bool value) {
IsPending.SetFlagAndMark(value);
}
/// <summary>
/// Parses value into CreditCardTxnInfo. HandleSpecialField uses it for writes of the whole
/// aggregate.
/// </summary>
internal void SetOutgoingXml(string value) {
CreditCardTxnInfo.ParseTxnInfo(value);
}
/// <summary>
/// A get returns the value read. A handled write falls to the empty-string return at the end. Each
/// LineItems branch casts the entry at the reader's index to SalesReceiptLine.
/// </summary>
protected internal override string HandleSpecialField(RequestReader reader) {
// Either name addresses the whole credit card aggregate.
if (reader.IsField("CreditCardTxnInfo") || reader.IsField("CCAggregate")) {
if (!reader.IsGet())
SetOutgoingXml(reader.GetValue());
else
return GetProductName();
} else if (reader.GetFieldName().StartsWith("CreditCardTxnInfo/CreditCardTxnInputInfo/" , System.StringComparison.Ordinal)) {
// Strips the 41-character prefix "CreditCardTxnInfo/CreditCardTxnInputInfo/". For example, that
// prefix followed by "Name" passes just "Name" as the child name.
if (!reader.IsGet())
CreditCardTxnInfo.SetChildValue(StringUtil.SubstringFrom(reader.GetFieldName(), 41) , reader.GetValue());
else return CreditCardTxnInfo.GetChildValue(StringUtil.SubstringFrom(reader.GetFieldName(), 41));
} else if (reader.GetFieldName().StartsWith("CreditCardTxnInfo/CreditCardTxnResultInfo/" , System.StringComparison.Ordinal)) {
// The result-info prefix is one character longer, so 42 characters are stripped here.
if (!reader.IsGet())
CreditCardTxnInfo.SetChildValue(StringUtil.SubstringFrom(reader.GetFieldName(), 42) , reader.GetValue());
else return CreditCardTxnInfo.GetChildValue(StringUtil.SubstringFrom(reader.GetFieldName(), 42));
} else if (reader.IsField("LineItems.InventorySiteId")) {
int index = reader.GetIndex();
if (reader.IsGet()) {
return ((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).GetInventorySiteRef();
} else {
((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).SetInventorySiteRef(reader.GetValue());
}
} else if (reader.IsField("LineItems.InventorySiteName")) {
int index = reader.GetIndex();
if (reader.IsGet()) {
return ((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).GetInventorySiteName();
} else {
((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).SetInventorySiteName(reader.GetValue());
}
} else if (reader.IsField("LineItems.SerialNumber")) {
int index = reader.GetIndex();
if (reader.IsGet()) {
return ((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).GetSerialNumber();
} else {
((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).SetSerialNumber(reader.GetValue());
}
} else if (reader.IsField("LineItems.LotNumber")) {
int index = reader.GetIndex();
if (reader.IsGet()) {
return ((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).GetLotNumber();
} else {
((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).SetLotNumber(reader.GetValue());
}
} else if (reader.IsField("LineItems.OverrideUOMSetName")) {
int index = reader.GetIndex();
if (reader.IsGet()) {
return ((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).GetOverrideUOMSet();
} else {
((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).SetOverrideUOMSetRef(reader.GetValue());
}
} else if (reader.IsField("LineItems.OverrideUOMSetId")) {
int index = reader.GetIndex();
if (reader.IsGet()) {
return ((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).GetOverrideUOMSetRef();
} else {
((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).SetContactName(reader.GetValue());
}
} else if (reader.IsField("LineItems.RateAlteredByUser") && !reader.IsGet()) {
// Write-only: one boolean enables both rate and rate percent on the line. A get of this name is
// not handled here and continues down the chain.
int index = reader.GetIndex();
((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).SetRateEnabled(reader.GetBoolValue());
((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).SetRatePercentEnabled(reader.GetBoolValue());
} else if (reader.IsField("LineItems.ResetRate") && reader.IsGet()) {
((SalesReceiptLine)SalesReceiptLines.GetItems()[reader.GetIndex()]).GetSalesTaxCode();
} else if (reader.IsField("LineItems.ResetRatePercent") && reader.IsGet()) {
((SalesReceiptLine)SalesReceiptLines.GetItems()[reader.GetIndex()]).GetForceFullAddress();
} else if (reader.IsField("LineItems.Rate")) {
int index = reader.GetIndex();
if (reader.IsGet()) {
return ((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).GetNameIdentifier();
} else {
((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).SetRate(reader.GetValue());
}
} else if (reader.IsField("LineItems.RatePercent")) {
int index = reader.GetIndex();
if (reader.IsGet()) {
return ((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).GetDefaultValue();
} else {
((SalesReceiptLine)SalesReceiptLines.GetItems()[index]).SetRatePercent(reader.GetValue());
}
} else return base.HandleSpecialField(reader);

// Reached after every handled write.
return "";
}
protected internal override void RejectUpdate() {
// Status 752 below version 5.0.
if (!IsVersionSupported("5.0"))
throw new QbStatusException(752, "QBXMLVersion must be 5.0 or higher to modify Sales Receipts.");
}
}
}
