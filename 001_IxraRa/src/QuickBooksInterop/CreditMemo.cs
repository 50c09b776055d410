/*
 * Models a credit memo transaction as a table of 43 field slots. ResetFields runs the base reset,
 * creates the credit-memo-specific fields and places every field, inherited or local, at a fixed
 * index; the constructor calls it once, after taking the host as listener when it qualifies.
 * HandleSpecialField sends per-line get and set requests, named LineItems.* and carrying an index
 * from the reader, to the CreditMemoLine at that position in Lines. Any other field name goes to
 * the base class. RejectUpdate refuses to modify a credit memo unless the QBXML version is at
 * least 3.0.
 */
#pragma warning disable 1591

namespace QuickBooksInterop
{
/// <summary>
/// This class represents credit memo transactions. These transactions are used by
/// businesses to reduce the amount their customers owe.
/// </summary>
internal sealed class CreditMemo: ArTransactionBase
{
/// <summary>
/// Total of the memo, read back through HasConnectionInfo and stored in slot 25.
/// </summary>
internal CurrencyField TotalAmount;
/// <summary>
/// Remaining credit, stored in slot 39.
/// </summary>
internal CurrencyField CreditRemaining;
/// <summary>
/// Line items of the memo, stored in slot 34; HandleSpecialField casts each of its items to
/// CreditMemoLine.
/// </summary>
internal MultiStringField Lines;

/// <summary>
/// The class "CreditMemo" name
/// </summary>
internal override string ElementName()
{
 return "CreditMemo";
}
/// <summary>
/// The class "CreditMemo" ID
/// </summary>
internal override int GetSecondaryLinkIndex()
{
 // 34 is the slot that ResetFields fills with Lines.
 return 34;
}

/// <summary>
/// -1 matches no slot in the 0 to 42 range of Fields.
/// </summary>
internal override int GetPrimaryLinkIndex()
{
 return -1;
}

/// <summary>
/// Do not call this function.
/// </summary>
protected internal override void ResetFields()
{
 base.ResetFields();
 // Fields is reallocated after the base reset, so this array replaces whatever was there before;
 // FieldCount must equal its length of 43.
 Fields = new QbField[43];
 FieldCount = 43;
 TotalAmount = new CurrencyField(this, "", "TotalAmount", "TotalAmount", 2, 2, 0);
 CreditRemaining = new CurrencyField(this, "", "CreditRemaining", "CreditRemaining", 2, 2, 0);
 // Here ExpenseLines holds the TemplateRef element and Parent holds the LinkedTxn list; they are
 // placed in slots 8 and 35.
 ExpenseLines = new ListOrNameRefField(this, "", "Template", "TemplateRef", 1, 1, 2);
 this.Parent = new TextRequestList(this, "LinkedTxn", "", "LinkedTxn", "", 2, 2, 0);
 Lines = new MultiStringField(this, "CreditMemoLine", "CreditMemoLineGroup", "CreditMemoLineRet", "CreditMemoLineGroupRet", 1, 1, 2);
 ExpenseLines.SetContactName("3.0");

 // The assignments below are not in index order, but together they fill every slot from 0 to 42
 // exactly once, so no entry of Fields stays null.
 Fields[0] = TxnId;
 Fields[1] = this.TimeCreated;
 Fields[2] = TimeModified;
 Fields[3] = this.EditSequence;
 Fields[4] = TxnNumber;
 Fields[5] = this.Customer;
 Fields[7] = ArAccount;
 Fields[10] = RefNumber;
 Fields[9] = this.TransactionDate;
 Fields[19] = ShipDate;
 Fields[16] = DueDate;
 Fields[34] = Lines;
 Fields[12] = ShippingAddress;
 Fields[11] = base.BillingAddress;
 Fields[20] = ShipMethod;
 Fields[21] = Subtotal;
 Fields[22] = TaxItem;
 Fields[24] = SalesTaxTotal;
 Fields[25] = TotalAmount;
 Fields[26] = Memo;
 Fields[27] = CustomerMessage;
 Fields[28] = IsToBePrinted;
 Fields[29] = IsToBeEmailed;
 Fields[30] = IsTaxIncluded;
 Fields[17] = SalesRep;
 Fields[13] = IsPending;
 Fields[14] = this.PoNumber;
 Fields[15] = Terms;
 Fields[31] = CustomerSalesTax;
 Fields[32] = this.Other;
 Fields[23] = SalesTaxPercentage;
 Fields[18] = FOB;
 Fields[6] = ClassRef;
 Fields[35] = this.Parent;
 Fields[36] = PrimaryLink;
 Fields[37] = SecondaryLink;
 Fields[38] = this.RateListener;
 Fields[8] = ExpenseLines;
 Fields[39] = this.CreditRemaining;
 Fields[40] = Currency;
 Fields[41] = BillingAddressBlock;
 Fields[42] = ShippingAddressBlock;
 Fields[33] = ExchangeRateField;
}

/// <summary>
/// Creates a new <see cref="CreditMemo"/> object.
/// </summary>
public CreditMemo(object host, object owner): base(owner)
{
 // A host that does not implement IQBEngineHost is ignored, and Listener is not changed.
 if (host is IQBEngineHost) this.Listener = (IQBEngineHost)host;
 // The field table and all field objects exist only after this call.
 ResetFields();
}

/// <summary>
/// Gets the total amount of the credit memo.
/// </summary>
/// <returns>string</returns>
public string HasConnectionInfo()
{
 return TotalAmount.GetAmount();
}

/// <summary>
/// Gets the credit memo lines of the credit memo.
/// </summary>
public override ItemList GetLineItemCollection()
{
 return Lines.GetItems();
}

/// <summary>
/// Gets the linked transactions.
/// </summary>
public ItemList GetProductName()
{
 return this.Parent.GetItems();
}

/// <summary>
/// Do not call this function.
/// </summary>
protected internal override void RejectUpdate()
{
 // Throws status 752 when the version check fails; otherwise returns without doing anything.
 if (!IsVersionSupported("3.0")) throw new QbStatusException(752, "QBXMLVersion must be 3.0 or higher to modify Credit Memos.");
}

/// <summary>
/// Do not call this function.
/// </summary>
protected internal override string HandleSpecialField(RequestReader reader)
{
 // Each LineItems branch reads the line index from the reader. A get returns that line's value at
 // once, while a set writes the value and falls through to the empty result at the end.
 if (reader.IsField("LineItems.InventorySiteId")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return ((CreditMemoLine)Lines.GetItems()[index]).GetInventorySiteRef();
  }
  ((CreditMemoLine)Lines.GetItems()[index]).SetInventorySiteRef(reader.GetValue());
 }
 else if (reader.IsField("LineItems.InventorySiteName")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return ((CreditMemoLine)Lines.GetItems()[index]).GetInventorySiteName();
  }
  ((CreditMemoLine)Lines.GetItems()[index]).SetInventorySiteName(reader.GetValue());
 }
 else if (reader.IsField("LineItems.InventorySiteLocationId")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return ((CreditMemoLine)Lines.GetItems()[index]).BuildXmlText();
  }
  ((CreditMemoLine)Lines.GetItems()[index]).SetInventorySiteLocationId(reader.GetValue());
 }
 else if (reader.IsField("LineItems.InventorySiteLocationName")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return ((CreditMemoLine)Lines.GetItems()[index]).GetInventorySiteLocationName();
  }
  ((CreditMemoLine)Lines.GetItems()[index]).SetNote(reader.GetValue());
 }
 else if (reader.IsField("LineItems.SerialNumber")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return ((CreditMemoLine)Lines.GetItems()[index]).GetSerialNumber();
  }
  ((CreditMemoLine)Lines.GetItems()[index]).SetSerialNumber(reader.GetValue());
 }
 else if (reader.IsField("LineItems.LotNumber")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return ((CreditMemoLine)Lines.GetItems()[index]).GetLotNumber();
  }
  ((CreditMemoLine)Lines.GetItems()[index]).SetLotNumber(reader.GetValue());
 }
 else if (reader.IsField("LineItems.OverrideUOMSetName")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return ((CreditMemoLine)Lines.GetItems()[index]).GetOverrideUOMSet();
  }
  ((CreditMemoLine)Lines.GetItems()[index]).SetOverrideUOMSetRef(reader.GetValue());
 }
 else if (reader.IsField("LineItems.OverrideUOMSetId")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return ((CreditMemoLine)Lines.GetItems()[index]).GetOverrideUOMSetRef();
  }
  ((CreditMemoLine)Lines.GetItems()[index]).SetContactName(reader.GetValue());
 }
 else if (reader.IsField("LineItems.ResetRate") && reader.IsGet()) {
  ((CreditMemoLine)Lines.GetItems()[reader.GetIndex()]).GetSalesTaxCode();
 }
 else if (reader.IsField("LineItems.ResetRatePercent") && reader.IsGet()) {
  ((CreditMemoLine)Lines.GetItems()[reader.GetIndex()]).GetForceFullAddress();
 }
 else if (reader.IsField("LineItems.Rate")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return ((CreditMemoLine)Lines.GetItems()[index]).GetNameIdentifier();
  }
  ((CreditMemoLine)Lines.GetItems()[index]).SetRate(reader.GetValue());
 }
 else if (reader.IsField("LineItems.RatePercent")) {
  int index  = reader.GetIndex();
  if (reader.IsGet()) {
   return ((CreditMemoLine)Lines.GetItems()[index]).GetDefaultValue();
  }
  ((CreditMemoLine)Lines.GetItems()[index]).SetRatePercent(reader.GetValue());
 }
 else return base.HandleSpecialField(reader);
 // Reached after any set branch, and after a get of ResetRate or ResetRatePercent, whose getter
 // results are discarded. A set to either of those two names matches no branch, so the base class
 // handles it.
 return "";
}
}
}
#pragma warning restore 1591
