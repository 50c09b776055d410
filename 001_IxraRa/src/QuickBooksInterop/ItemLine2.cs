/*
 * Represents one item line of a transaction request as an aggregate of typed child fields.
 * OnInitialize builds each child with its request name and XML element name and passes version
 * strings to some of them through SetContactName. It also names the BillableStatus values,
 * excludes BillableStatus by default, and lays the eighteen children into Children in a fixed
 * order. Getters read a full name, list id or value from one child. Most setters first call
 * RequireNotInGroup, which throws when UsesAltTag reports a group line. The serial and lot number
 * setters keep those two fields mutually exclusive.
 */
namespace QuickBooksInterop {
internal partial class ItemLine2 : AddModAggregate, System.ICloneable {

protected internal ListOrNameRefField Item;
protected internal ListOrNameRefField InventorySiteRef;
protected internal ListOrNameRefField InventorySiteLocation;
protected internal ListOrNameRefField Customer;
protected internal ListOrNameRefField ClassRef;
protected internal ListOrNameRefField SalesTaxCode;
protected internal ListOrNameRefField OverrideItemAccount;
protected internal StringField Description;
protected internal StringField SerialNumber;
protected internal StringField LotNumber;
protected internal CurrencyField Amount;
protected internal CurrencyField Cost;
protected internal EnumeratedIntegerField BillableStatus;
protected internal TxnLinkRequest LinkToTxn;
/// <summary>
/// Reset receives this line's base tag and three integer arguments. The string constructor passes
/// the same values.
/// </summary>
public ItemLine2() {
Reset("StandardItem", 1, 1, 2);
}

/// <summary>
/// Builds the default line, loads it from value through AddItem, and keeps the raw value in
/// FallbackValue.
/// </summary>
public ItemLine2(string value) {
Reset("StandardItem", 1, 1, 2);
AddItem(value);
FallbackValue = value;
}
/// <summary>
/// Delegates to CopyWithOwnFields from the base aggregate.
/// </summary>
public object Clone() {
return CopyWithOwnFields();
}
protected internal override void OnInitialize() {
#region Component Initalization
// identifier, listRef, ratio and note are inherited fields. Their element names show what each
// holds here: TxnLineID, ItemGroupRef, Quantity and UnitOfMeasure.
identifier = new StringField(null, "", "LineId", "TxnLineID", 2, 0, 2);
Item = new ListOrNameRefField(null, "", "Item", "ItemRef", 1, 1, 2);
listRef = new ListOrNameRefField(null, "", "ItemGroup", "ItemGroupRef", 1, 1, 2);
InventorySiteRef = new ListOrNameRefField(null, "", "InventorySiteRef", "InventorySiteRef", 1, 1, 2);
InventorySiteLocation = new ListOrNameRefField(null, "", "InventorySiteLocationRef", "InventorySiteLocationRef", 1, 1, 2);
SerialNumber = new StringField(null, "", "SerialNumber", "SerialNumber", 1, 1, 2);
LotNumber = new StringField(null, "", "LotNumber", "LotNumber", 1, 1, 2);
Description = new StringField(null, "", "Desc", "Desc", 1, 1, 2);
ratio = new FloatField(null, "", "Quantity", "Quantity", 1, 1, 2);
note = new StringField(null, "", "UnitOfMeasure", "UnitOfMeasure", 1, 1, 2);
Cost = new CurrencyField(null, "", "Cost", "Cost", 1, 1, 2);
Amount = new CurrencyField(null, "", "Amount", "Amount", 1, 1, 2);
Customer = new ListOrNameRefField(null, "", "Customer", "CustomerRef", 1, 1, 2);
ClassRef = new ListOrNameRefField(null, "", "Class", "ClassRef", 1, 1, 2);
SalesTaxCode = new ListOrNameRefField(null, "", "SalesTaxCode", "SalesTaxCodeRef", 1, 1, 2);
// The three enum names registered below use values 1 to 3, so the initial 0 matches none of them.
BillableStatus = new EnumeratedIntegerField(null, 0, "BillableStatus", "BillableStatus", 1, 1, 2, 3);
OverrideItemAccount = new ListOrNameRefField(null, "", "OverrideItemAccount", "OverrideItemAccountRef", 1, 1, 2);
LinkToTxn = new TxnLinkRequest(null, "LinkToTxn", "LinkToTxn", 1, 2, 2);
#endregion
#region Version Validation
note.SetContactName("7.0");
SalesTaxCode.SetContactName("6.0");
BillableStatus.SetContactName("2.0");
OverrideItemAccount.SetContactName("2.0");
LinkToTxn.SetContactName("4.0");
this.InventorySiteRef.SetContactName("10.0");
SerialNumber.SetContactName("11.0");
LotNumber.SetContactName("11.0");
InventorySiteLocation.SetContactName("12.0");
// BillableStatus is left out by default. No other child is excluded here.
BillableStatus.SetIncluded(false);
#endregion
#region Value Validation
BillableStatus.SetEnumName("Billable", 1);
BillableStatus.SetEnumName("NotBillable", 2);
BillableStatus.SetEnumName("HasBeenBilled",3);
#endregion
#region Order Laying
// Children has exactly 18 slots, one per assignment below. Adding a child means enlarging the
// array, or the extra assignment throws IndexOutOfRangeException.
ChildCount = 0;
Children = new QbField[18];
Children[ChildCount++] = identifier;
Children[ChildCount++] = Item;
Children[ChildCount++] = listRef;
Children[ChildCount++] = InventorySiteRef;
Children[ChildCount++] = InventorySiteLocation;
Children[ChildCount++] = SerialNumber;
Children[ChildCount++] = LotNumber;
Children[ChildCount++] = Description;
Children[ChildCount++] = ratio;
Children[ChildCount++] = note;
Children[ChildCount++] = Cost;
Children[ChildCount++] = Amount;
Children[ChildCount++] = Customer;
Children[ChildCount++] = ClassRef;
Children[ChildCount++] = SalesTaxCode;
Children[ChildCount++] = BillableStatus;
Children[ChildCount++] = OverrideItemAccount;
Children[ChildCount++] = LinkToTxn;
#endregion
}
/// <summary>
/// Reads the Item reference's full name. IsSimplified returns the same reference's list id.
/// </summary>
internal string GetMarkupRate() {
return Item.GetFullName();
}
internal string IsSimplified() {
return Item.GetListId();
}
public virtual string GetInventorySiteName() {
return InventorySiteRef.GetFullName();
}
public virtual string GetInventorySiteRef() {
return InventorySiteRef.GetListId();
}
internal string GetInventorySiteLocationName() {
return InventorySiteLocation.GetFullName();
}
/// <summary>
/// Returns the inventory site location's list id.
/// </summary>
internal string BuildXmlText() {
return InventorySiteLocation.GetListId();
}
internal string GetLine2() {
return Description.GetValue();
}
/// <summary>
/// Returns the quantity value held in ratio. GetForceFullAddress returns the unit of measure held
/// in note.
/// </summary>
internal string GetOverrideUOMSet() {
return ratio.GetValue();
}
internal string GetForceFullAddress() {
return note.GetValue();
}
internal string GetClassName() {
return ClassRef.GetFullName();
}
internal string GetClassId() {
return ClassRef.GetListId();
}
internal string GetAmount() {
return Amount.GetAmount();
}
internal string GetSalesTaxCodeName() {
return SalesTaxCode.GetFullName();
}
internal string GetSalesTaxCodeId() {
return SalesTaxCode.GetListId();
}
/// <summary>
/// GetIndex reads OverrideItemAccount's full name, and GetSalesTaxCode reads its list id.
/// </summary>
internal string GetIndex() {
return OverrideItemAccount.GetFullName();
}
internal string GetSalesTaxCode() {
return OverrideItemAccount.GetListId();
}
/// <summary>
/// Reads the item group reference in listRef. GetItemGroupId returns its list id.
/// </summary>
internal string GetHoursAccrued() {
return listRef.GetFullName();
}
internal string GetItemGroupId() {
return listRef.GetListId();
}
internal int GetBillableStatus() {
return BillableStatus.GetCurrentValue();
}
internal string GetCost() {
return Cost.GetAmount();
}
internal string GetCustomerId() {
return Customer.GetListId();
}
internal string GetCustomerName() {
return Customer.GetFullName();
}
public virtual string GetLinkToTxnRef () {
return LinkToTxn.GetTxnId();
}
public virtual string GetLinkToTxnName () {
return LinkToTxn.GetIndex();
}
internal string GetSerialNumber() {
return SerialNumber.GetValue();
}
internal string GetLotNumber() {
return LotNumber.GetValue();
}
internal void SetAltTagName(string value) {
// Item references cannot be changed on group lines. RequireNotInGroup throws before the field is
// touched.
RequireNotInGroup();
Item.SetFullName(value);
}
internal void SetExtraTag(string value) {
RequireNotInGroup();
Item.SetListId(value);
}
public virtual void SetInventorySiteName(string value) {
RequireNotInGroup();
InventorySiteRef.SetFullName(value);
}
public virtual void SetInventorySiteRef(string value) {
RequireNotInGroup();
InventorySiteRef.SetListId(value);
}
internal void SetNote(string value) {
RequireNotInGroup();
InventorySiteLocation.SetFullName(value);
}
internal void SetInventorySiteLocationId (string value) {
RequireNotInGroup();
InventorySiteLocation.SetListId(value);
}
/// <summary>
/// The description, quantity, unit of measure, item group and link setters skip RequireNotInGroup,
/// so they also work on group lines.
/// </summary>
internal void SetDescription(string value) {
Description.AssignValue(value);
}
internal void SetQuantity(string value) {
ratio.SetFloatValue(value);
}
internal void SetContactValue(string value) {
note.AssignValue(value);
}
internal void SetClassName(string value) {
RequireNotInGroup();
ClassRef.SetFullName(value);
}
internal void SetClassId(string value) {
RequireNotInGroup();
ClassRef.SetListId(value);
}
internal void SetAmount(string value) {
RequireNotInGroup();
Amount.SetDollarAmount(value);
}
internal void SetSalesTaxCodeName(string value) {
RequireNotInGroup();
SalesTaxCode.SetFullName(value);
}
/// <summary>
/// Writes the sales tax code's list id.
/// </summary>
internal void SetFloatValue(string value) {
RequireNotInGroup();
SalesTaxCode.SetListId(value);
}
internal void SetOverrideItemAccountName(string value) {
RequireNotInGroup();
OverrideItemAccount.SetFullName(value);
}
internal void SetOverrideItemAccountId(string value) {
RequireNotInGroup();
OverrideItemAccount.SetListId(value);
}
internal void SetItemGroupName(string value) {
listRef.SetFullName(value);
}
internal void SetItemGroupId(string value) {
listRef.SetListId(value);
}
internal void SetBillableStatus(int value) {
RequireNotInGroup();
BillableStatus.AssignInt(value);
}
internal void SetCost(string value) {
RequireNotInGroup();
Cost.SetDollarAmount(value);
}
internal void SetCustomerId(string value) {
RequireNotInGroup();
Customer.SetListId(value);
}
internal void SetCustomerName(string value) {
RequireNotInGroup();
Customer.SetFullName(value);
}
public virtual void SetLinkToTxnRef(string value) {
LinkToTxn.SetTxnId(value);
}
public virtual void SetLinkToTxnName(string value) {
LinkToTxn.SetTxnLineId(value);
}
internal void SetSerialNumber(string value) {
RequireNotInGroup();
// Assigning a serial number empties the lot number first. SetLotNumber does the mirror, so the
// last one set is the only one that carries a value.
LotNumber.SetAssignEvenIfUsed(false);
LotNumber.SetValue("");
SerialNumber.AssignValue(value);
}
internal void SetLotNumber(string value) {
RequireNotInGroup();
SerialNumber.SetAssignEvenIfUsed(false);
SerialNumber.SetValue("");
LotNumber.AssignValue(value);
}
/// <summary>
/// Throws QbStatusException 818 when UsesAltTag is true. Callers run it before changing anything,
/// so a rejected call leaves the line untouched.
/// </summary>
protected internal void RequireNotInGroup() {
if (UsesAltTag())
throw new QbStatusException(818, "You must use the LineItemGroups component to edit group lines.");
}
}
}
