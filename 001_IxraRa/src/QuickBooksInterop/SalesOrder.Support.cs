/*
 * Defines the sales-order transaction, its line type and a line list that creates sales-receipt
 * lines by name. SalesOrder builds on TransactionBase: ResetFields first lets the base create the
 * shared fields. It then replaces or adds order-specific fields and places all 41 in Fields, with
 * the order lines in slot 35. Reader requests for per-line inventory site, serial, lot,
 * unit-of-measure set and rate data go to the indexed SalesOrderLine. SalesOrderLine fixes the
 * order of its 20 child fields.
 */
namespace QuickBooksInterop
{
	sealed class SalesOrder : TransactionBase
	{
		// Properties
		internal TriStateBoolField IsManuallyClosed;
		internal BoolField IsFullyInvoiced;
		internal StringField PoNumber;
		internal ListOrNameRefField Terms;
		internal CurrencyField TotalAmount;
		internal SalesOrderLineList Lines;
		internal CurrencyField TotalAmountInHomeCurrency;
		internal override string ElementName() { return "SalesOrder"; }
		internal override int GetPrimaryLinkIndex() { return -1; }
		/// <summary>
		/// 35 is the slot where ResetFields stores Lines.
		/// </summary>
		internal override int GetSecondaryLinkIndex() { return 35; }
		protected internal override void ResetFields()
		{
			// The base runs first because it creates fields that are read below but never created
			// in this method, such as TxnId, ShipDate and Currency. Every slot from 0 to 40 is
			// filled exactly once.
			base.ResetFields();
			Fields = new QbField[41];
			FieldCount = 41;
			// TransactionBase never creates Customer, so it is created here before slot 5 is
			// filled; without this line, slot 5 would hold null on a fresh order.
			base.Customer = new ListOrNameRefField(this, "", "Customer", "CustomerRef", 0, 1, 2);
			IsManuallyClosed = new TriStateBoolField(this, 0, "IsManuallyClosed", "IsManuallyClosed", 1, 1, 2);
			IsFullyInvoiced = new BoolField(this, false, "IsFullyInvoiced", "IsFullyInvoiced", 2, 2, 0);
			PoNumber = new StringField(this, "", "PONumber", "PONumber", 1, 1, 2);
			Terms = new ListOrNameRefField(this, "", "Terms", "TermsRef", 1, 1, 2);
			TotalAmount = new CurrencyField(this, "", "Amount", "TotalAmount", 2, 2, 0);
			// Parent holds the LinkedTxn list here, and GetResponseXml returns its items.
			Parent = new TextRequestList(this, "LinkedTxn", "", "LinkedTxn", "", 2, 2, 0);
			Lines = new SalesOrderLineList(this, "SalesOrderLine", "SalesOrderLineGroup", "SalesOrderLineRet", "SalesOrderLineGroupRet", 0, 0, 2);
			this.ExpenseLines = new ListOrNameRefField(this, "", "Template", "TemplateRef", 1, 1, 2);
			// IsToBeEmailed, IsTaxIncluded, Other and ExchangeRateField replace the instances that
			// the base created. The version settings below therefore have to be applied to the new
			// objects.
			this.IsToBeEmailed = new BoolField(this, false, "IsToBeEmailed", "IsToBeEmailed", 1, 1, 2);
			IsTaxIncluded = new BoolField(this, false, "IsTaxIncluded", "IsTaxIncluded", 1, 1, 2);
			this.Other = new StringField(this, "", "Other", "Other", 1, 1, 2);
			ExchangeRateField = new FloatField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
			TotalAmountInHomeCurrency = new CurrencyField(this, "", "TotalAmountInHomeCurrency", "TotalAmountInHomeCurrency", 2, 2, 0);

			IsToBeEmailed.SetContactName("6.0");
			IsTaxIncluded.SetContactName("6.0");
			Other.SetContactName("6.0");
			ExchangeRateField.SetContactName("8.0");
			ExpenseLines.SetContactName("3.0");
			TotalAmountInHomeCurrency.SetContactName("8.0");

			RateListener.SetFromDecimalHours("CA3.0");

			Fields[25] = IsManuallyClosed;
			Fields[26] = IsFullyInvoiced;
			Fields[23] = TotalAmount;
			Fields[0] = TxnId;
			Fields[1] = TimeCreated;
			Fields[2] = TimeModified;
			Fields[3] = EditSequence;
			Fields[4] = TxnNumber;
			Fields[5] = Customer;
			Fields[9] = RefNumber;
			Fields[8] = TransactionDate;
			Fields[17] = ShipDate;
			Fields[14] = DueDate;
			Fields[35] = this.Lines;
			Fields[11] = ShippingAddress;
			Fields[10] = BillingAddress;
			Fields[18] = ShipMethod;
			Fields[19] = Subtotal;
			Fields[20] = TaxItem;
			Fields[22] = SalesTaxTotal;
			Fields[27] = Memo;
			Fields[28] = CustomerMessage;
			Fields[29] = IsToBePrinted;
			Fields[15] = SalesRep;
			Fields[12] = PoNumber;
			Fields[13] = Terms;
			Fields[32] = CustomerSalesTax;
			Fields[21] = SalesTaxPercentage;
			Fields[16] = FOB;
			Fields[6] = ClassRef;
			Fields[36] = Parent;
			Fields[37] = PrimaryLink;
			Fields[38] = SecondaryLink;
			Fields[39] = RateListener;
			Fields[7] = ExpenseLines;
			Fields[30] = IsToBeEmailed;
			Fields[31] = IsTaxIncluded;
			Fields[33] = Other;
			Fields[34] = ExchangeRateField;
			Fields[40] = TotalAmountInHomeCurrency;
			Fields[24] = Currency;
		}
		public SalesOrder(object listener, object parent): base(parent)
		{
			// Only an IComponentCore2 listener is kept, and the fields are built before the
			// version is set.
			if (listener is IComponentCore2)
				Listener = (IComponentCore2)listener;

			ResetFields();
			// An EngineException from SetQbXmlVersion is swallowed, so construction still succeeds
			// even when version 3.0 cannot be set.
			try
			{
				SetQbXmlVersion("3.0");
			}
			catch (EngineException)
			{
			}
		}
		protected internal override void RejectUpdate()
		{
			// check which version this is for
			if (!IsVersionSupported("3.0"))
				throw new QbStatusException(752,
					"QBXMLVersion must be 3.0 or higher to modify Sales Orders.");
		}
		public override void SetQbXmlVersion(string version)
		{
			// minimum allowable version
			if (!QuickBooksConnector.IsVersionGreater(version, "2.1"))
				throw new QbStatusException(752,
					"The SalesOrder component requires that QBXMLVersion be 2.1 or higher.");

			base.SetQbXmlVersion(version);
		}
		/// <summary>
		/// Several methods below share names with TransactionBase members and hide them instead of
		/// overriding them, so which one runs depends on the reference's static type. For example,
		/// GetTransactionDate here returns the terms list ID, while on a TransactionBase reference
		/// it returns the transaction date.
		/// </summary>
		public void SetShipMethodName(string value)
		{
			PoNumber.SetValue(value);
		}
		public void SetCustomerId(string value)
		{
			Terms.SetListId(value);
		}
		public void SetTermsName(string value)
		{
			Terms.SetFullName(value);
		}
		public void SetManuallyClosedState(int value)
		{
			IsManuallyClosed.SetState(value);
		}
		public void SetOther(string value)
		{
			Other.SetValue(value);
		}
		public string GetXPathValue()
		{
			return PoNumber.GetValue();
		}
		public string GetTransactionDate()
		{
			return Terms.GetListId();
		}
		public string GetDebugTrace()
		{
			return Terms.GetFullName();
		}
		public string ExportOverWeb()
		{
			return TotalAmount.GetAmount();
		}
		public bool IsExtendedRegion()
		{
			return IsFullyInvoiced.GetFlag();
		}
		public int ModClose()
		{
			return IsManuallyClosed.GetState2();
		}
		public override ItemList GetLineItemCollection()
		{
			// Returns the order lines from slot 35 through the inherited line-collection override.
			return Lines.GetItems();
		}
		public ItemList GetResponseXml()
		{
			return Parent.GetItems();
		}
		public new string GetMessageHeader()
		{
			return Other.GetValue();
		}

		protected internal override string HandleSpecialField(RequestReader reader)
		{
			// Special Fields
			if (reader.Matches("LineItems.InventorySiteId"))
			{
				// Each LineItems branch reads the line index from the reader and casts that entry
				// to SalesOrderLine. No bounds check is made here, so an out-of-range index is
				// handled by ItemList's indexer. A get returns the line's value, and a set stores
				// it and then returns an empty string.
				int index = reader.GetIndex();
				if (reader.IsGet())
					return ((SalesOrderLine)Lines.GetItems()[index]).GetInventorySiteRef();
				((SalesOrderLine)Lines.GetItems()[index]).SetInventorySiteRef(reader.GetValue());
			}
			else if (reader.Matches("LineItems.InventorySiteName"))
			{
				int index = reader.GetIndex();
				if (reader.IsGet())
					return ((SalesOrderLine)Lines.GetItems()[index]).GetInventorySiteName();
				((SalesOrderLine)Lines.GetItems()[index]).SetInventorySiteName(reader.GetValue());
			}
			else if (reader.Matches("LineItems.SerialNumber"))
			{
				int index = reader.GetIndex();
				if (reader.IsGet())
					return ((SalesOrderLine)Lines.GetItems()[index]).GetSerialNumber();
				((SalesOrderLine)Lines.GetItems()[index]).SetSerialNumber(reader.GetValue());
			}
			else if (reader.Matches("LineItems.LotNumber"))
			{
				int index = reader.GetIndex();
				if (reader.IsGet())
					return ((SalesOrderLine)Lines.GetItems()[index]).GetLotNumber();
				((SalesOrderLine)Lines.GetItems()[index]).SetLotNumber(reader.GetValue());
			}
			else if (reader.Matches("LineItems.OverrideUOMSetName"))
			{
				int index = reader.GetIndex();
				if (reader.IsGet())
					return ((SalesOrderLine)Lines.GetItems()[index]).GetOverrideUOMSet();
				((SalesOrderLine)Lines.GetItems()[index]).SetOverrideUOMSetRef(reader.GetValue());
			}
			else if (reader.Matches("LineItems.OverrideUOMSetId"))
			{
				int index = reader.GetIndex();
				if (reader.IsGet())
					return ((SalesOrderLine)Lines.GetItems()[index]).GetOverrideUOMSetRef();
				((SalesOrderLine)Lines.GetItems()[index]).SetContactName(reader.GetValue());
			}
			else if (reader.Matches("LineItems.ResetRate") && reader.IsGet())
			{
				((SalesOrderLine)Lines.GetItems()[reader.GetIndex()]).GetSalesTaxCode();
			}
			else if (reader.Matches("LineItems.ResetRatePercent") && reader.IsGet())
			{
				((SalesOrderLine)Lines.GetItems()[reader.GetIndex()]).GetForceFullAddress();
			}
			else if (reader.Matches("LineItems.Rate"))
			{
				int index = reader.GetIndex();
				if (reader.IsGet())
					return ((SalesOrderLine)Lines.GetItems()[index]).GetNameIdentifier();
				((SalesOrderLine)Lines.GetItems()[index]).SetRate(reader.GetValue());
			}
			else if (reader.Matches("LineItems.RatePercent"))
			{
				int index = reader.GetIndex();
				if (reader.IsGet())
					return ((SalesOrderLine)Lines.GetItems()[index]).GetDefaultValue();
				((SalesOrderLine)Lines.GetItems()[index]).SetRatePercent(reader.GetValue());
			}
			else
				return base.HandleSpecialField(reader);
			return "";
		}
	}

	/// <summary>
	/// A SalesItemLine with two extra children, a manual-close state and an invoiced amount, kept
	/// in a fixed child order.
	/// </summary>
	sealed class SalesOrderLine : SalesItemLine
	{
		private TriStateBoolField isManuallyClosed;
		private CurrencyField invoicedAmount;
		public SalesOrderLine(): base()
		{
			// Both constructors call Reset with the same arguments. The named constructor then
			// adds the name as an item and keeps it as FallbackValue.
			Reset("SalesOrderLine", 1, 1, 2);
		}
		public SalesOrderLine(string name)
		{
			Reset("SalesOrderLine", 1, 1, 2);
			AddItem(name);
			FallbackValue = name;
		}
		protected internal override void OnInitialize()
		{
			base.OnInitialize();
			// The two extra fields are created with a null owner, unlike the order's own fields,
			// which pass this.
			isManuallyClosed = new TriStateBoolField(null, 0, "IsManuallyClosed", "IsManuallyClosed", 2, 1, 2);
			invoicedAmount = new CurrencyField(null, "", "InvoicedAmount", "Invoiced", 2, 2, 0);

			// The child list is rebuilt from zero into a 20-slot array with exactly 20 entries, so
			// ChildCount ends at 20. Adding a child requires enlarging the array, or the 21st
			// store throws IndexOutOfRangeException.
			ChildCount = 0;
			this.Children = new QbField[20];
			this.Children[ChildCount++] = identifier;
			this.Children[ChildCount++] = Item;
			this.Children[ChildCount++] = listRef;
			this.Children[ChildCount++] = Description;
			this.Children[ChildCount++] = ratio;
			this.Children[ChildCount++] = note;
			this.Children[ChildCount++] = OverrideUOMSet;
			this.Children[ChildCount++] = Rate;
			this.Children[ChildCount++] = RatePercent;
			this.Children[ChildCount++] = PriceLevel;
			this.Children[ChildCount++] = ClassRef;
			this.Children[ChildCount++] = Amount;
			this.Children[ChildCount++] = InventorySite;
			this.Children[ChildCount++] = InventorySiteLocation;
			this.Children[ChildCount++] = SerialNumber;
			this.Children[ChildCount++] = SalesTaxCode;
			this.Children[ChildCount++] = invoicedAmount;
			this.Children[ChildCount++] = isManuallyClosed;
			this.Children[ChildCount++] = Other1;
			this.Children[ChildCount++] = Other2;
		}
		public int GetState()
		{
			return isManuallyClosed.GetState2();
		}
		public string GetDefaultShipTo()
		{
			return invoicedAmount.GetAmount();
		}
		public void SetIsManuallyClosed(int state)
		{
			// RequireNotInGroup runs before the state is changed, so the state is set only after
			// that check returns.
			RequireNotInGroup();
			isManuallyClosed.SetState(state);
		}
	}

	sealed class LineItemList2 : ReferenceRequestList
	{
		internal LineItemList2(object owner, string itemName, string groupName, string itemRetName, string groupRetName, int addMode, int modMode, int queryMode): base(owner, itemName, groupName, itemRetName, groupRetName, addMode, modMode, queryMode) {}
		public override void CreateItem(string name)
		{
			// Items is allocated on first use, so calling CreateItem on a list that has never held
			// items works. Each call appends a SalesReceiptLine built from the name.
			if (Items == null)
				Items = new ItemList();
			Items.Add(new SalesReceiptLine(name));
		}
	}
}
