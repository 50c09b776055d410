/*
 * Models a statement charge transaction request. ResetFields creates each field with its request
 * and XML names, passes version strings to three of them, and fills Fields in sequence with 23
 * entries. The constructor keeps an IConfigurable listener, resets the fields and turns off line
 * items. A version is checked against 2.0 before it is stored, and modifying a charge requires 3.0
 * or later. The remaining methods each get or set a single field, and the body shows which field.
 */
namespace QuickBooksInterop {
internal sealed class StatementCharge : TransactionRequest {
internal ListOrNameRefField Customer;
internal DateField TransactionDate;
internal StringField RefNumber;
internal ListOrNameRefField Item;
internal FloatField Quantity;
internal StringField Description;
internal ListOrNameRefField ARAccount;
internal ListOrNameRefField ClassRef;
internal DateField BilledDate;
internal DateField DueDate;
internal ListOrNameRefField OverrideItemAccount;
internal StringField UnitOfMeasure;
internal CurrencyField Amount;
internal CurrencyField BalanceRemaining;
internal CurrencyField Rate;
internal StringField TxnId;
internal StringField TimeCreated;
internal StringField TimeModified;
internal StringField EditSequence;
internal StringField TxnNumber;
internal ListOrNameRefField OverrideUOMSet;
internal BoolField IsPaid;

/// <summary>
/// Both link indexes are -1, unlike SalesReceipt, whose secondary link points at a Fields slot.
/// </summary>
internal override int GetPrimaryLinkIndex() {
return -1;
}
internal override int GetSecondaryLinkIndex() {
return -1;
}
internal override string ElementName () {
return "Charge";
}
internal StatementCharge(object listener, object parent) : base(parent) {
if (listener is IConfigurable)
Listener = (IConfigurable) listener;
ResetFields();
SetIncludeLineItems(false);
}
protected internal override void ResetFields() {
#region Component Initalization
TimeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
TimeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
EditSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2, 16);
Customer = new ListOrNameRefField(this, "", "Customer", "CustomerRef", 0, 1, 2);
TransactionDate = new DateField(this, "", "TransactionDate", "TxnDate", 1, 1, 2);
RefNumber = new StringField(this, "", "RefNumber", "RefNumber", 1, 1, 2);
Item = new ListOrNameRefField(this, "", "Item", "ItemRef", 0, 1, 2);
Quantity = new FloatField(this, "", "Quantity", "Quantity", 1, 1, 2);
Rate = new CurrencyField(this, "", "Rate", "Rate", 1, 1, 2);
Description = new StringField(this, "", "Desc", "Desc", 1, 1, 2);
ARAccount = new ListOrNameRefField(this, "", "ARAccount", "ARAccountRef", 1, 1, 2);
ClassRef = new ListOrNameRefField(this, "", "Class", "ClassRef", 1, 1, 2);
BilledDate = new DateField(this, "", "BilledDate", "BilledDate", 1, 1, 2);
DueDate = new DateField(this, "", "DueDate", "DueDate", 1, 1, 2);
OverrideItemAccount = new ListOrNameRefField(this, "", "OverrideItemAccount", "OverrideItemAccountRef", 1, 1, 2);
UnitOfMeasure = new StringField(this, "", "UnitOfMeasure", "UnitOfMeasure", 1, 1, 2);
TxnId = new StringField(this , "", "Id", "TxnID", 2, 0, 2);
EditSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2);
OverrideUOMSet = new ListOrNameRefField(this, "", "OverrideUOMSet", "OverrideUOMSetRef", 2, 1, 2);
BalanceRemaining = new CurrencyField(this, "", "BalanceRemaining", "BalanceRemaining", 2, 2, 0);
TxnNumber = new StringField(this, "", "TransactionNumber", "TxnNumber", 2, 2, 0);
IsPaid = new BoolField(this, false, "IsPaid", "IsPaid", 2, 2, 0);
// Parent holds the linked transactions as a TextRequestList. GetLinkedTxns returns its items.
Parent = new TextRequestList(this, "LinkedTxn", "", "LinkedTxn", "", 2, 2, 0);
Amount = new CurrencyField(this, "", "Amount", "Amount", 1, 1, 2);
#endregion
#region Version Validation
UnitOfMeasure.SetContactName("7.0");
OverrideUOMSet.SetContactName("7.0");
OverrideItemAccount.SetContactName("3.0");
#endregion
#region Order Laying
// Fields is filled in sequence, so FieldCount ends at 23, the array length. A new field needs both
// a larger array and its own line here.
Fields = new QbField[23];
FieldCount = 0;
Fields[FieldCount++] = TxnId;
Fields[FieldCount++] = TimeCreated;
Fields[FieldCount++] = TimeModified;
Fields[FieldCount++] = EditSequence;
Fields[FieldCount++] = TxnNumber;
Fields[FieldCount++] = Customer;
Fields[FieldCount++] = TransactionDate;
Fields[FieldCount++] = RefNumber;
Fields[FieldCount++] = Item;
Fields[FieldCount++] = Quantity;
Fields[FieldCount++] = UnitOfMeasure;
Fields[FieldCount++] = OverrideUOMSet;
Fields[FieldCount++] = Rate;
Fields[FieldCount++] = Amount;
Fields[FieldCount++] = BalanceRemaining;
Fields[FieldCount++] = Description;
Fields[FieldCount++] = ARAccount;
Fields[FieldCount++] = ClassRef;
Fields[FieldCount++] = BilledDate;
Fields[FieldCount++] = DueDate;
Fields[FieldCount++] = OverrideItemAccount;
Fields[FieldCount++] = IsPaid;
Fields[FieldCount++] = Parent;
#endregion
}


protected internal override void RejectUpdate() {
// The base qualifier is required because this class declares a void IsVersionSupported(string)
// that hides the base method.
if (!base.IsVersionSupported("3.0"))
throw new QbStatusException(752, "QBXMLVersion must be 3.0 or higher to modify Statement Charges.");
}
public override void SetQbXmlVersion(string version) {
// The check runs before base.SetQbXmlVersion, so a rejected version is never stored.
if (!QuickBooksConnector. IsVersionGreater(version, "2.0"))
throw new QbStatusException(752, "The StatementCharge component requires that QBXMLVersion be 2.0 or higher.");
base.SetQbXmlVersion(version);
}

/// <summary>
/// These methods read, in order: the customer name and id, the AR account name and id, the amount,
/// the balance remaining, the billed date, the class name and id, the description and the due date.
/// </summary>
internal string GetIncludeLinkedTxns () {
return Customer.GetFullName();
}
internal string IsExtendedRegion () {
return Customer.GetListId();
}
internal string ModClose () {
return ARAccount.GetFullName();
}
internal string ModOpen () {
return ARAccount.GetListId();
}
internal string Cancel () {
return Amount.GetAmount();
}
internal string ExportOverWeb () {
return BalanceRemaining.GetAmount();
}
internal string ParseConnectionString() {
return BilledDate.GetValue();
}
internal string GetTxnLineId () {
return ClassRef.GetFullName();
}
internal string GetXPathValue () {
return ClassRef.GetListId();
}
internal string GetEnforceMaxLength () {
return Description.GetValue();
}
internal string GetDueDate () {
return DueDate.GetValue();
}
internal bool GetIsPaid() {
return IsPaid.GetFlag();
}

internal string GetItemId () {
return Item.GetListId();
}
internal string GetItemName () {
return Item.GetFullName();
}
internal ItemList GetLinkedTxns () {
return Parent.GetItems();
}
internal string GetQuantity () {
return Quantity.GetValue();
}
internal string GetRate () {
return Rate.GetAmount();
}
internal string GetRefNumber () {
return RefNumber.GetValue();
}
internal string GetTxnDate () {
return TransactionDate.GetValue();
}
internal string GetTxnId () {
return TxnId.GetValue();
}
internal void SetCustomerName (string value) {
Customer.SetFullName(value);
}
/// <summary>
/// Writes the customer's list id. It is not a version check.
/// </summary>
internal void IsVersionSupported (string value) {
Customer.SetListId(value);
}
internal void SetARAccountName (string value) {
ARAccount.SetFullName(value);
}
internal void SetARAccountId (string value) {
ARAccount.SetListId(value);
}
internal void SetAmount (string value) {
Amount.SetAmount(value);
}
/// <summary>
/// IsVersionCompatible sets the billed date, ImportXml the class list id and FindFieldIndex the due
/// date. SetOutgoingXml and HasXPath set the item's list id and full name, and BuildGetQuery the
/// quantity.
/// </summary>
internal void IsVersionCompatible (string value) {
BilledDate.SetValue(value);
}
internal void SetClassName (string value) {
ClassRef.SetFullName(value);
}
internal void ImportXml (string value) {
ClassRef.SetListId(value);
}
internal void SetDescription (string value) {
Description.SetValue(value);
}
internal void FindFieldIndex (string value) {
DueDate.SetValue(value);
}
internal void SetOutgoingXml (string value) {
Item.SetListId(value);
}
internal void HasXPath (string value) {
Item.SetFullName(value);
}
internal void BuildGetQuery (string value) {
Quantity.AssignFloat(value);
}
internal void SetRate (string value) {
Rate.SetAmount(value);
}
internal void SetRefNumber (string value) {
RefNumber.SetValue(value);
}
internal void SetTxnDate (string value) {
TransactionDate.SetValue(value);
}
}
}
