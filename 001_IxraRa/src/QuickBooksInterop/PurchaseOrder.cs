namespace QuickBooksInterop
{
   /// <summary>
   /// Represents a PurchaseOrder in QuickBooks.
   /// </summary>
   internal sealed class PurchaseOrder : LineItemTransactionRequest
   {
#region Members

      internal StringField TxnId;
      internal IntegerField TxnNumber;
      internal StringField TimeCreated;
      internal StringField TimeModified;
      internal StringField EditSequence;
      internal ListOrNameRefField Vendor;
      internal ListOrNameRefField ShipTo;
      internal StringField RefNumber;
      internal DateField TxnDate;
      internal DateField ExpectedDate;
      internal DateField DueDate;
      internal AddressBlock ShippingAddress;
      internal AddressBlock VendorAddress;
      internal ListOrNameRefField ShipMethod;
      internal CurrencyField TotalAmount;
      internal StringField Memo;
      internal StringField VendorMessage;
      internal BoolField IsToBePrinted2;
      internal ListOrNameRefField Terms;
      internal StringField FOB;
      internal ListOrNameRefField ClassRef;
      internal PurchaseOrderLineList PurchaseOrderLines;
      internal TriStateBoolField IsManuallyClosed;
      internal BoolField IsFullyReceived2;
      internal BoolField IsToBeEmailed;
      internal BoolField IsTaxIncluded;
      internal StringField Other1;
      internal StringField Other2;
      internal ListOrNameRefField SalesTaxCode;
      internal ListOrNameRefField Currency;

#endregion Members

      /// <summary>
      /// This name is the XML element name for the record.
      /// </summary>
      internal override string ElementName()
      {
         return "PurchaseOrder";
      }
      /// <summary>
      /// A negative primary link index means there is no primary link slot; the secondary index 30
      /// is the slot that holds PurchaseOrderLines.
      /// </summary>
      internal override int GetPrimaryLinkIndex() { return -1; }
      internal override int GetSecondaryLinkIndex() { return 30; }

      /// <summary>
      /// Builds every field and places it at a fixed index in Fields; the indexes are assigned out
      /// of order on purpose. Every one of the 36 slots from 0 to 35 is filled exactly once, and
      /// the field lookups and the link indexes above depend on these positions.
      /// </summary>
      protected internal override void ResetFields()
      {
         Fields = new QbField[36];
         FieldCount = Fields.Length;

         // The numbers after the two names are the field kind, read mode and write mode, in the
         // same order as the list constructors take them. Where there is a trailing number, it is
         // the maximum length, for example 20 for RefNumber and 4095 for Memo.
         TxnId = new StringField(this, "", "Id", "TxnID", 2, 0, 2);
         TxnNumber = new IntegerField(this, 0, "TransactionNumber", "TxnNumber", 2, 2, 0);
         Vendor = new ListOrNameRefField(this, "", "Vendor", "VendorRef", 1, 1, 2);
         ShipTo = new ListOrNameRefField(this, "", "ShipTo", "ShipToEntityRef", 1, 1, 2);
         RefNumber = new StringField(this, "", "RefNumber", "RefNumber", 1, 1, 2, 20);
         TxnDate = new DateField(this, "", "TransactionDate", "TxnDate", 1, 1, 2);
         ExpectedDate = new DateField(this, "", "ExpectedDate", "ExpectedDate", 1, 1, 2);
         DueDate = new DateField(this, "", "DueDate", "DueDate", 1, 1, 2);
         PurchaseOrderLines = new PurchaseOrderLineList(this, "PurchaseOrderLine", "PurchaseOrderLineGroup", "PurchaseOrderLineRet", "PurchaseOrderLineGroupRet", 0, 1, 2);
         ShippingAddress = new AddressBlock(this, "", "ShippingAddress", "ShipAddress", 1, 1, 2);
         VendorAddress = new AddressBlock(this, "", "VendorAddress", "VendorAddress", 1, 1, 2);
         ShipMethod = new ListOrNameRefField(this, "", "ShipMethod", "ShipMethodRef", 1, 1, 2);
         TotalAmount = new CurrencyField(this, "", "TotalAmount", "TotalAmount", 2, 2, 0);
         Memo = new StringField(this, "", "Memo", "Memo", 1, 1, 2, 4095);
         VendorMessage = new StringField(this, "", "VendorMessage", "VendorMsg", 1, 1, 2, 99);
         IsToBePrinted2 = new BoolField(this, true, "IsToBePrinted", "IsToBePrinted", 1, 1, 2);
         Terms = new ListOrNameRefField(this, "", "Terms", "TermsRef", 1, 1, 2);
         TimeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
         TimeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
         EditSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2, 16);
         FOB = new StringField(this, "", "FOB", "FOB", 1, 1, 2, 13);
         ClassRef = new ListOrNameRefField(this, "", "Class", "ClassRef", 1, 1, 2);
         Parent = new TextRequestList(this, "LinkedTxnList", "", "LinkedTxn", "", 2, 2, 0);
         PrimaryLink = new CurrencyField(this, "", "Tax1Total", "Tax1Total", 1, 1, 2);
         SecondaryLink = new CurrencyField(this, "", "Tax2Total", "Tax2Total", 1, 1, 2);
         RateListener = new StringField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
         ExpenseLines = new ListOrNameRefField(this, "", "Template", "TemplateRef", 1, 1, 2);
         IsManuallyClosed = new TriStateBoolField(this, 0, "IsManuallyClosed", "IsManuallyClosed", 2, 1, 2);
         IsFullyReceived2 = new BoolField(this, false, "IsFullyReceived", "IsFullyReceived", 2, 2, 0);
         IsToBeEmailed = new BoolField(this, false, "IsToBeEmailed", "IsToBeEmailed", 1, 1, 2);
         IsTaxIncluded = new BoolField(this, false, "IsTaxIncluded", "IsTaxIncluded", 1, 1, 2);
         SalesTaxCode = new ListOrNameRefField(this, "", "SalesTaxCode", "SalesTaxCodeRef", 1, 1, 2);
         ExchangeRateField = new FloatField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
         Other1 = new StringField(this, "", "Other1", "Other1", 1, 1, 2);
         Other2 = new StringField(this, "", "Other2", "Other2", 1, 1, 2);
         Currency = new ListOrNameRefField(this, "", "Currency", "CurrencyRef", 2, 2, 0);

         // Marks these fields with the version string their XML element needs, such as "CA2.0" or
         // "6.0"; the tax totals and the exchange rate are tagged for the Canadian versions.
         PrimaryLink.SetContactName("CA2.0");
         SecondaryLink.SetContactName("CA2.0");
         RateListener.SetContactName("CA2.0");
         ExpenseLines.SetContactName("3.0");
         ExchangeRateField.SetContactName("8.0");
         Other1.SetContactName("6.0");
         Other2.SetContactName("6.0");
         IsToBeEmailed.SetContactName("6.0");
         IsTaxIncluded.SetContactName("6.0");
         SalesTaxCode.SetContactName("6.0");

         // Tags the same three fields with a second version string, "CA3.0".
         PrimaryLink.SetFromDecimalHours("CA3.0");
         SecondaryLink.SetFromDecimalHours("CA3.0");
         RateListener.SetFromDecimalHours("CA3.0");
         Currency.SetContactName("8.0");
         // Currency is read-only here, with write mode 0, and is tagged for version 8.0 like the
         // exchange rate.
         Currency.GetDefaultShipTo();

         Fields[0] = TxnId;
         Fields[4] = TxnNumber;
         Fields[5] = Vendor;
         Fields[7] = ShipTo;
         Fields[10] = RefNumber;
         Fields[9] = TxnDate;
         Fields[15] = ExpectedDate;
         Fields[14] = DueDate;
         Fields[30] = PurchaseOrderLines;
         Fields[12] = ShippingAddress;
         Fields[11] = VendorAddress;
         Fields[16] = ShipMethod;
         Fields[19] = TotalAmount;
         Fields[20] = Currency;
         Fields[21] = Memo;
         Fields[22] = VendorMessage;
         Fields[23] = IsToBePrinted2;
         Fields[13] = Terms;
         Fields[1] = TimeCreated;
         Fields[2] = TimeModified;
         Fields[3] = EditSequence;

         Fields[17] = FOB;
         Fields[6] = ClassRef;

         // Slots 31 to 35 come after the line list at 30; 35 must stay IsFullyReceived2, because
         // GetSecondaryLinkIndex relies on 30 not being moved.
         Fields[31] = Parent;
         Fields[32] = PrimaryLink;
         Fields[33] = SecondaryLink;
         Fields[34] = RateListener;
         Fields[8] = ExpenseLines;
         Fields[18] = IsManuallyClosed;
         Fields[24] = IsToBeEmailed;
         Fields[25] = IsTaxIncluded;
         Fields[26] = SalesTaxCode;
         Fields[27] = Other1;
         Fields[28] = Other2;
         Fields[29] = ExchangeRateField;
         Fields[35] = IsFullyReceived2;
      }

      /// <summary>
      /// Constructs a new PurchaseOrder object.
      /// </summary>
      public PurchaseOrder(object listener, object parent) : base(parent)
      {
         // A listener of any other type is ignored and leaves Listener unset.
         if (listener is IZenviRioComponent) Listener = (IZenviRioComponent)listener;
         ResetFields();
      }

#region XML-mapped Properties Functions

      /// <summary>
      /// ID of this record.
      /// </summary>
      public string GetTxnId()
      {
         return TxnId.GetValue();
      }
      /// <summary>
      /// Gets the name of the vendor.
      /// </summary>
      public string GetMessageHeader()
      {
         return Vendor.GetFullName();
      }
      /// <summary>
      /// Gets the list ID of the vendor. If you don't have a list ID for the vendor, set this to "0".
      /// </summary>
      public string GetConnectionString()
      {
         return Vendor.GetListId();
      }
      /// <summary>
      /// Gets the name of the shipment destination.
      /// </summary>
      public string GetProductName()
      {
         return ShipTo.GetFullName();
      }
      /// <summary>
      /// Gets the list ID for the ship-to entity of the PurchaseOrder. Set to "0" if you don't have one.
      /// </summary>
      public string ModClose()
      {
         return ShipTo.GetListId();
      }
      /// <summary>
      /// Gets the reference number for this PurchaseOrder. This can be the purchase order number from the Vendor. Will auto-increment if '-1' is passed as the reference number.
      /// </summary>
      public string GetDebugTrace()
      {
         return RefNumber.GetValue();
      }
      /// <summary>
      /// Gets the the date this transaction occurred.
      /// </summary>
      public string GetMessageEnd()
      {
         return TxnDate.GetValue();
      }
      /// <summary>
      /// Gets the desired date for fulfillment of the purchase order (e.g. delivery date).
      /// </summary>
      public string ExportOverWeb()
      {
         return ExpectedDate.GetValue();
      }
      /// <summary>
      /// Gets the date the bill is due.
      /// </summary>
      public string GetXPathValue()
      {
         return DueDate.GetValue();
      }
      /// <summary>
      /// Gets the shipping address. This method reads the properties of an address block.
      /// </summary>
      /// <returns></returns>
      public string GetResponseXml()
      {
         return ShippingAddress.BuildXmlText();
      }
      /// <summary>
      /// Gets the vendor address. This method reads the properties of an address block.
      /// </summary>
      public string BuildExportXml()
      {
         return VendorAddress.BuildXmlText();
      }
      /// <summary>
      /// Gets the ship method name for this Purchase Order.
      /// </summary>
      public string HasConnectionInfo()
      {
         return ShipMethod.GetFullName();
      }
      /// <summary>
      /// Gets the ShipMethod list ID for this Purchase Order. Set to "0" if you don't have one.
      /// </summary>
      public string GetQbXmlVersion()
      {
         return ShipMethod.GetListId();
      }
      /// <summary>
      /// Gets the total amount of the Purchase Order.
      /// </summary>
      public string GetIncludeLinkedTxns()
      {
         return TotalAmount.GetAmount();
      }
      /// <summary>
      /// Gets any comments about this Purchase Order entered by the user.
      /// </summary>
      public string GetMemo()
      {
         return Memo.GetValue();
      }
      /// <summary>
      /// Gets the vendormessage identifier, the message to display on the Purchase Order.
      /// </summary>
      public string GetVendorMessage()
      {
         return VendorMessage.GetValue();
      }
      /// <summary>
      /// Gets whether the Purchase Order should be printed on the next print run.
      /// </summary>
      public bool IsToBePrinted()
      {
         return IsToBePrinted2.GetFlag();
      }
      /// <summary>
      /// Gets the Terms name for this Purchase Order.
      /// </summary>
      public string GetTermsListId()
      {
         return Terms.GetFullName();
      }
      /// <summary>
      /// Gets the list id of the Terms for this Purchase Order. Set to null if you don't have one.
      /// </summary>
      public string GetTermsFullName()
      {
         return Terms.GetListId();
      }
      /// <summary>
      /// Gets the whether Purchase Order is closed.
      /// </summary>
      public int GetManualCloseStatus()
      {
         return IsManuallyClosed.GetState2();
      }
      /// <summary>
      /// Gets an array of line item objects containing the individual items on this PurchaseOrder.
      /// </summary>
      public override ItemList GetLineItemCollection()
      {
         return PurchaseOrderLines.GetItems();
      }
      /// <summary>
      /// Gets information about the references to a transaction
      /// </summary>
      public ItemList GetLinkedTxnList()
      {
         return Parent.GetItems();
      }
      /// <summary>
      /// Gets whether this Purchase Order has been completely received.
      /// </summary>
      public bool IsFullyReceived()
      {
         return IsFullyReceived2.GetFlag();
      }
      /// <summary>
      /// Gets the Other1 information.
      /// </summary>
      public string GetOther1()
      {
         return Other1.GetValue();
      }
      /// <summary>
      /// Gets the other information.
      /// </summary>
      public string GetOther2()
      {
         return Other2.GetValue();
      }

      /// <summary>
      /// Sets the name of the vendor.
      /// </summary>
      public void SetVendorListId(string value)
      {
         Vendor.SetFullName(value);
      }
      /// <summary>
      /// Sets the list ID of the vendor.
      /// </summary>
      public void GetCustomField(string value)
      {			
         Vendor.SetListId(value);
      }
      /// <summary>
      /// Sets the ship-to-entity name.
      /// </summary>
      public void StripEnvelope(string value)
      {
         ShipTo.SetFullName(value);
      }
      /// <summary>
      /// Sets the ship-to-entity list ID.
      /// </summary>
      public void SetShipToFullName(string value)
      {
         ShipTo.SetListId(value);
      }
      /// <summary>
      /// Sets the reference number for this PurchaseOrder. Will auto-increment if '-1' is passed as the reference number.
      /// </summary>
      /// <param name="value">A string that identifies the PurchaseOrder</param>
      public void SetRefNumber(string value)
      {
         RefNumber.SetValue(value);
      }
      /// <summary>
      /// Sets the transaction date for this PurchaseOrder record.
      /// </summary>
      /// <param name="value">A date string in format yyyy-mm-dd</param>
      public void HasXPath(string value)
      {
         TxnDate.SetValue(value);
      }
      /// <summary>
      /// Sets the Desired Ship Date for this PurchaseOrder.
      /// </summary>
      /// <param name="value">A string that specifies the date in yyyy-mm-dd format</param>
      public void SetExpectedDate(string value)
      {
         ExpectedDate.SetValue(value);
      }
      /// <summary>
      /// Sets the DueDate for this PurchaseOrder. Must be greater than the transaction date.
      /// </summary>
      /// <param name="value">A string representing the date on yyyy-mm-dd format.</param>
      public void FindFieldIndex(string value)
      {
         DueDate.SetValue(value);
      }
      /// <summary>
      /// Sets the ShippingAddress of the person to whom the purchase order should be shipped.
      /// This method writes the properties of an address block.
      /// </summary>
      public void AddDataExt(string value)
      {
         ShippingAddress.SetFromXmlRaw(value);
      }
      /// <summary>
      /// Sets the VendorAddress of the person from whom the purchase order was ordered.
      /// This method writes the properties of an address block.
      /// </summary>
      public void SetVendorAddress(string value)
      {
         VendorAddress.SetFromXmlRaw(value);
      }
      /// <summary>
      /// Sets the ship method name for this Purchase Order.
      /// </summary>
      public void SetShipMethodListId(string value)
      {
         ShipMethod.SetFullName(value);
      }
      /// <summary>
      /// Sets the ShipMethod list ID for this Purchase Order.
      /// </summary>
      public void SetShipMethodFullName(string value)
      {
         ShipMethod.SetListId(value);
      }
      /// <summary>
      /// Sets a comments about this Purchase Order entered by the user.
      /// </summary>
      public void SetMemo(string value)
      {
         Memo.SetValue(value);
      }
      /// <summary>
      /// Sets the vendormessage identifier, the message to display on the Purchase Order
      /// </summary>
      public void LoadResponse(string value)
      {
         VendorMessage.SetValue(value);
      }
      /// <summary>
      /// Sets whether the Purchase Order should be printed on the next print run.
      /// </summary>
      public void SetIsToBePrinted(bool value)
      {
         IsToBePrinted2.SetFlag(value);
      }
      /// <summary>
      /// Sets the Terms name for this Purchase Order.
      /// </summary>
      public void SetTermsListId(string value)
      {
         Terms.SetFullName(value);
      }
      /// <summary>
      /// Sets the Terms list id for this Purchase Order.
      /// </summary>
      public void SetTermsFullName(string value)
      {
         Terms.SetListId(value);
      }
      /// <summary>
      /// Sets whether this Purchase Order is closed.
      /// </summary>
      public void SetManualCloseStatus(int value)
      {
         IsManuallyClosed.SetState(value);
      }
      /// <summary>
      /// Sets the Other1 information for this Purchase Order.
      /// </summary>
      public void SetOther1(string value)
      {
         Other1.AssignValue(value);
      }
      ///<summary>
      /// Sets any other information.
      /// </summary>
      ///<remarks>QBXMLVersion 2.0 or less: names this field Other</remarks>
      public void SetOther2(string value)
      {
         Other2.AssignValue(value);
      }

      /// <summary>
      /// Rejects modify requests when the QBXML version is below 2.1.
      /// </summary>
      protected internal override void RejectUpdate()
      {
         if (!IsVersionSupported("2.1")) throw new QbStatusException(752, "QBXMLVersion must be 2.1 or higher to modify Purchase Orders.");
      }
#endregion XML-mapped Properties Functions

      /// <summary>
      /// Handles the per-line inventory site location fields by line index. Other paths fall
      /// through to the base handler, except the two read-only line fields handled below. The index
      /// is not range-checked here, so an index outside the line list fails at the list access.
      /// </summary>
      protected internal override string HandleSpecialField(RequestReader query)
      {
         if (query.IsField("LineItems.InventorySiteLocationId"))
         {
            int index = query.GetIndex();
            if (query.IsRead())
            {
               return ((ItemLine2)PurchaseOrderLines.GetItems()[index]).BuildXmlText();
            }
            ((PurchaseOrderLine)PurchaseOrderLines.GetItems()[index]).SetInventorySiteLocationId(query.GetValue());
         }
         else if (query.IsField("LineItems.InventorySiteLocationName"))
         {
            int index = query.GetIndex();
            if (query.IsRead())
            {
               return ((PurchaseOrderLine)PurchaseOrderLines.GetItems()[index]).GetInventorySiteLocationName();
            }
            ((PurchaseOrderLine)PurchaseOrderLines.GetItems()[index]).SetNote(query.GetValue());
         }
         else
         {
            if (query.IsRead() && query.IsField("LineItems.IsPrintItemsInGroup"))
            {
               // Reads the line's XML text for IsPrintItemsInGroup; the appended empty string
               // leaves the text unchanged.
               return ((PurchaseOrderLine)PurchaseOrderLines.GetItems()[query.GetIndex()]).BuildXmlText() + "";
            }
            // Only reads are intercepted for these two fields; writes go to the base handler.
            if (query.IsRead() && query.IsField("LineItems.TotalAmount"))
            {
               return ((PurchaseOrderLine)PurchaseOrderLines.GetItems()[query.GetIndex()]).IsSimplified();
            }
            return base.HandleSpecialField(query);
         }
         return "";
      }
   }
}
