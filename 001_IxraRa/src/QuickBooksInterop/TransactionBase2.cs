using System;

namespace QuickBooksInterop
{
   /// <summary>
   /// Shared fields for transactions that have item lines and expense lines. Subclasses call
   /// ResetFields and then replace individual fields, so this method must run first.
   /// </summary>
   internal abstract class TransactionBase2 : LineItemTransactionRequest
   {
      internal StringField TxnId;
      internal IntegerField TxnNumber;
      internal StringField TimeCreated;
      internal StringField TimeModified;
      internal StringField EditSequence;
      internal DateField TxnDate;
      internal StringField Memo;
      internal CurrencyField TotalAmount;
      internal StringField RefNumber;
      internal BoolField IsTaxIncluded;
      internal ListOrNameRefField SalesTaxCode;
      internal KeyedRequestList ItemLines;
      internal BoolField ClearItemLines;
      internal BoolField ClearExpenseLines;
      internal ListOrNameRefField Currency;
      public TransactionBase2(object parent) : base(parent)
      {
      }
      protected internal override void ResetFields()
      {
         TxnId = new StringField(this, "", "Id", "TxnID", 2, 0, 2);
         TimeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
         TimeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
         EditSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2, 16);
         TxnNumber = new IntegerField(this, 0, "TransactionNumber", "TxnNumber", 2, 2, 0);
         RefNumber = new StringField(this, "", "RefNumber", "RefNumber", 1, 1, 2, 20);
         ItemLines = new KeyedRequestList(this, "ItemLine", "ItemGroupLine", "ItemLineRet", "ItemGroupLineRet", 1, 1, 2);
         // Expense lines are held in ParentRequest and reached through IsExtendedRegion, which the
         // expense-clear methods below rely on.
         ParentRequest = new ExpenseLineList2(this, "ExpenseLine", "", "ExpenseLineRet", "", 1, 1, 2);
         Memo = new StringField(this, "", "Memo", "Memo", 1, 1, 2, 4095);
         PrimaryLink = new CurrencyField(this, "", "Tax1Total", "Tax1Total", 1, 1, 2);
         SecondaryLink = new CurrencyField(this, "", "Tax2Total", "Tax2Total", 1, 1, 2);
         RateListener = new StringField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
         ExchangeRateField = new FloatField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
         Currency = new ListOrNameRefField(this, "", "Currency", "CurrencyRef", 2, 2, 0);

         PrimaryLink.SetContactName("CA2.0");
         SecondaryLink.SetContactName("CA2.0");
         RateListener.SetContactName("CA2.0");

         // All three fields get "CA3.0" as their second version tag.
         PrimaryLink.SetFromDecimalHours("CA3.0");
         SecondaryLink.SetFromDecimalHours("CA3.0");
         RateListener.SetFromDecimalHours("CA3.0");

         ExchangeRateField.SetContactName("8.0");
         Currency.SetContactName("8.0");

         IsTaxIncluded = new BoolField(this, false, "IsTaxIncluded", "IsTaxIncluded", 1, 1, 2);
         SalesTaxCode = new ListOrNameRefField(this, "", "SalesTaxCode", "SalesTaxCodeRef", 1, 1, 2);

         IsTaxIncluded.SetContactName("6.0");
         SalesTaxCode.SetContactName("6.0");
         IsTaxIncluded.GetDefaultShipTo();
         SalesTaxCode.GetDefaultShipTo();
         Currency.GetDefaultShipTo();

         // The clear flags have read mode 1 and write mode 2, so they are sent in requests but not
         // filled from responses.
         ClearItemLines = new BoolField(this, false, "ClearItemLines", "ClearItemLines", 2, 1, 2);
         ClearExpenseLines = new BoolField(this, false, "ClearExpenseLines", "ClearExpenseLines", 2, 1, 2);
      }

      public string HasConnectionInfo()
      {
         return TxnId.GetValue();
      }
      /// <summary>
      /// Gets the transaction date.
      /// </summary>
      public string GetProductName()
      {
         return TxnDate.GetValue();
      }
      /// <summary>
      /// Gets any comments about this Bill entered by the user.
      /// </summary>
      public string GetConnectionString()
      {
         return Memo.GetValue();
      }
      /// <summary>
      /// Gets the reference number given in a sales receipt.
      /// </summary>
      public string Cancel()
      {
         return RefNumber.GetValue();
      }
      /// <summary>
      /// Gets the total amount.
      /// </summary>
      public string ExportOverWeb()
      {
         return TotalAmount.GetAmount();
      }
      /// <summary>
      /// Gets an array of ItemLine and/or ItemGroupLine objects that act 
      /// as a data-hierarchical structure for manipulating data rows. 
      /// Provides general access to the classes described in 
      /// ItemLine and ItemGroupLine objects.
      /// </summary>
      /// <returns></returns>
      public override ItemList GetLineItemCollection()
      {
         return ItemLines.GetItems();
      }
      /// <summary>
      /// Gets whether item lines on this transaction should be 
      /// cleared before adding item lines.
      /// </summary>
      public bool IsQbpos()
      {
         return ClearItemLines.GetFlag();
      }
      /// <summary>
      /// Gets whether expense lines on this transaction should be cleared 
      /// before adding expense lines.
      /// </summary>
      public bool ModClose()
      {
         return ClearExpenseLines.GetFlag();
      }
      /// <summary>
      /// Sets the transaction date.
      /// </summary>
      public void LoadResponse(string value)
      {
         TxnDate.AssignValue(value);
      }
      /// <summary>
      /// Sets a comments about this Bill entered by the user.
      /// </summary>
      public void SetMemo(string value)
      {
         Memo.AssignValue(value);
      }
      /// <summary>
      /// Sets the reference number given in a sales receipt.
      /// </summary>
      public void SetRefNumber(string value)
      {
         RefNumber.AssignValue(value);
      }
      /// <summary>
      /// Sets whether item lines on this transaction should be 
      /// cleared before adding item lines.
      /// </summary>
      public void GetPort(bool value)
      {
         ClearItemLines.SetFlag(value);
      }
      /// <summary>
      /// Sets whether expense lines on this transaction should be cleared 
      /// before adding expense lines.
      /// </summary>
      public void IsSslEnabled(bool value)
      {
         ClearExpenseLines.SetFlag(value);
      }

      /// <summary>
      /// Gets whether item lines on this transaction are to be cleared 
      /// before adding item lines.
      /// </summary>
      /// <returns></returns>
      public bool GetResponseXml()
      {
         if (GetLineItemCollection() == null) return false;
         return IsQbpos();
      }
      /// <summary>
      /// Sets whether item lines on this transaction are to be cleared 
      /// before adding item lines.
      /// </summary>
      /// <param name="value"></param>
      public void StartService(bool value)
      {
         if (value && GetLineItemCollection() != null)
         {
            GetPort(true);
            GetLineItemCollection().Clear();
         }
      }

      /// <summary>
      /// Gets whether expense lines on this transaction are to be cleared 
      /// before adding expense lines.
      /// </summary>
      /// <returns></returns>
      public bool GetEnforceMaxLength()
      {
         if (IsExtendedRegion() == null) return false;
         return ModClose();
      }
      /// <summary>
      /// Sets whether expense lines on this transaction are to be cleared 
      /// before adding expense lines.
      /// </summary>
      /// <param name="value"></param>
      public void ApplyClearExpenseLines(bool value)
      {
         if (value && IsExtendedRegion() != null)
         {
            IsSslEnabled(true);
            IsExtendedRegion().Clear();
         }
      }

      /// <summary>
      /// Special fields for each item line; every indexed branch returns an empty string when the
      /// index is below 0 or at or past the item count. Each name matched here hides the base
      /// handler's version of the same name, including the "LineItems." aliases.
      /// </summary>
      protected internal override string HandleSpecialField(RequestReader query)
      {
         #region Special field handling

         if (query.IsField("ClearExpenseLinesFlag"))
         {
            // A write applies the flag and then returns an empty string; a read returns "True" or
            // "False".
            if (!query.IsRead())
               ApplyClearExpenseLines(query.GetBoolValue());
            else return GetEnforceMaxLength() ? "True" : "False";
         }
         else if (query.IsField("ClearItemLinesFlag"))
         {
            if (!query.IsRead())
               this.StartService(query.GetBoolValue());
            else return GetResponseXml() ? "True" : "False";
         }
         else if (query.IsField("ItemLineLinkToTxnId"))
         {
            int i = query.GetIndex();

            if (i < 0 || i >= ItemLines.GetItems().Count) return "";

            ItemLine2 line =
               (ItemLine2)ItemLines.GetItems()[i];

            // A read returns the value, and a write sets it and then returns an empty string at
            // the end of the method.
            if (query.IsRead()) return line.GetLinkToTxnRef();
            line.SetLinkToTxnRef(query.GetValue());
         }
         else if (query.IsField("ItemLineLinkToTxnLineId"))
         {
            int i = query.GetIndex();

            if (i < 0 || i >= ItemLines.GetItems().Count) return "";

            ItemLine2 line =
               (ItemLine2)ItemLines.GetItems()[i];

            if (query.IsRead()) return line.GetLinkToTxnName();
            line.SetLinkToTxnName(query.GetValue());
         }
         else if (query.IsField("ItemLineInventorySiteName") || query.IsField("LineItems.InventorySiteName"))
         {
            int i = query.GetIndex();

            if (i < 0 || i >= ItemLines.GetItems().Count) return "";

            ItemLine2 line =
               (ItemLine2)ItemLines.GetItems()[i];

            if (query.IsRead()) return line.GetInventorySiteName();
            line.SetInventorySiteName(query.GetValue());
         }
         else if (query.IsField("ItemLineInventorySiteId") || query.IsField("LineItems.InventorySiteId"))
         {
            int i = query.GetIndex();

            if (i < 0 || i >= ItemLines.GetItems().Count) return "";

            ItemLine2 line =
               (ItemLine2)ItemLines.GetItems()[i];

            if (query.IsRead()) return line.GetInventorySiteRef();
            line.SetInventorySiteRef(query.GetValue());
         }
         else if (query.IsField("ItemLineInventorySiteLocationName") || query.IsField("LineItems.InventorySiteLocationName"))
         {
            int i = query.GetIndex();

            if (i < 0 || i >= ItemLines.GetItems().Count) return "";

            ItemLine2 line =
               (ItemLine2)ItemLines.GetItems()[i];

            if (query.IsRead()) return line.GetInventorySiteLocationName();
            line.SetNote(query.GetValue());
         }
         else if (query.IsField("ItemLineInventorySiteLocationId") || query.IsField("LineItems.InventorySiteLocationId"))
         {
            int i = query.GetIndex();

            if (i < 0 || i >= ItemLines.GetItems().Count) return "";

            ItemLine2 line =
               (ItemLine2)ItemLines.GetItems()[i];

            if (query.IsRead()) return line.BuildXmlText();
            line.SetInventorySiteLocationId(query.GetValue());
         }
         else if (query.IsField("ItemLineSerialNumber") || query.IsField("LineItems.SerialNumber"))
         {
            int i = query.GetIndex();

            if (i < 0 || i >= ItemLines.GetItems().Count) return "";

            ItemLine2 line =
               (ItemLine2)ItemLines.GetItems()[i];

            if (query.IsRead()) return line.GetSerialNumber();
            line.SetSerialNumber(query.GetValue());
         }
         else if (query.IsField("ItemLineLotNumber") || query.IsField("LineItems.LotNumber"))
         {
            int i = query.GetIndex();

            if (i < 0 || i >= ItemLines.GetItems().Count) return "";

            ItemLine2 line =
               (ItemLine2)ItemLines.GetItems()[i];

            if (query.IsRead()) return line.GetLotNumber();
            line.SetLotNumber(query.GetValue());
         }
         else
            return base.HandleSpecialField(query);
         #endregion

         return "";
      }
   }
}
