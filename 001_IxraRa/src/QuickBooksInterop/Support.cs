/*
 * Holds the fields and accessors shared by customer transactions, an accounts-receivable layer on
 * top of them, and the line list that creates sales-order lines. TransactionBase.ResetFields
 * creates the common fields with their version and note settings, but it neither allocates Fields
 * nor creates Customer. SalesOrder and ArTransactionBase call it first and then create Customer
 * and their own fields. HandleSpecialField handles the IsToBeEmailed and TaxItem.AlteredByUser
 * requests and passes all other names to the base class.
 */
namespace QuickBooksInterop
{
	abstract class TransactionBase : LineItemTransactionRequest
	{
		/// <summary>
		/// ResetFields creates every field declared here except Customer, which is left to
		/// subclasses.
		/// </summary>
		internal StringField TxnId, TimeCreated, TimeModified, EditSequence;
		internal IntegerField TxnNumber;
		internal ListOrNameRefField Customer;
		internal StringField RefNumber;
		internal ListOrNameRefField SalesRep;
		internal DateField TransactionDate, ShipDate, DueDate;
		internal AddressBlock ShippingAddress;
		internal AddressBlock BillingAddress;
		internal ListOrNameRefField ShipMethod;
		internal ListOrNameRefField CustomerSalesTax;
		internal CurrencyField Subtotal;
		internal ListOrNameRefField TaxItem;
		internal CurrencyField SalesTaxTotal;
		internal StringField Memo;
		internal ListOrNameRefField CustomerMessage;
		internal BoolField IsToBePrinted;
		internal BoolField IsToBeEmailed;
		internal BoolField IsTaxIncluded;
		internal ListOrNameRefField ClassRef;
		internal StringField FOB;
		internal FloatField SalesTaxPercentage;
		internal AddressBlock BillingAddressBlock;
		internal AddressBlock ShippingAddressBlock;
		internal StringField Other;
		internal ListOrNameRefField Currency;
		public TransactionBase(object parent): base(parent) {}
		/// <summary>
		/// Only creates the field objects; placing them in Fields is left to subclasses, which
		/// allocate that table after this method returns. Calling it again replaces every field and
		/// drops earlier values.
		/// </summary>
		protected internal override void ResetFields()
		{
			TxnId = new StringField(this, "", "Id", "TxnID", 2, 0, 2);
			TimeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
			TimeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
			EditSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2, 16);
			TxnNumber = new IntegerField(this, 0, "TransactionNumber", "TxnNumber", 2, 2, 0);
			RefNumber = new StringField(this, "", "RefNumber", "RefNumber", 1, 1, 2, 20);
			TransactionDate = new DateField(this, "", "TransactionDate", "TxnDate", 1, 1, 2);
			ShipDate = new DateField(this, "", "ShipDate", "ShipDate", 1, 1, 2);
			DueDate = new DateField(this, "", "DueDate", "DueDate", 1, 1, 2);
			ShippingAddress = new AddressBlock(this, "", "ShippingAddress", "ShipAddress", 1, 1, 2);
			this.BillingAddress = new AddressBlock(this, "", "BillingAddress", "BillAddress", 1, 1, 2);
			ShipMethod = new ListOrNameRefField(this, "", "ShipMethod", "ShipMethodRef", 1, 1, 2);
			Subtotal = new CurrencyField(this, "", "Subtotal", "Subtotal", 2, 2, 0);
			SalesTaxTotal = new CurrencyField(this, "", "SalesTaxTotal", "SalesTaxTotal", 2, 2, 0);
			TaxItem = new ListOrNameRefField(this, "", "TaxItem", "ItemSalesTaxRef", 1, 1, 2);
			Memo = new StringField(this, "", "Memo", "Memo", 1, 1, 2, 4095);
			CustomerMessage = new ListOrNameRefField(this, "", "CustomerMessage", "CustomerMsgRef", 1, 1, 2);
			IsToBePrinted = new BoolField(this, false, "IsToBePrinted", "IsToBePrinted", 1, 1, 2);
			IsToBeEmailed = new BoolField(this, false, "IsToBeEmailed", "IsToBeEmailed", 1, 1, 2);
			IsTaxIncluded = new BoolField(this, false, "IsTaxIncluded", "IsTaxIncluded", 1, 1, 2);
			SalesRep = new ListOrNameRefField(this, "", "SalesRep", "SalesRepRef", 1, 1, 2);
			CustomerSalesTax = new ListOrNameRefField(this, "", "CustomerSalesTax", "CustomerSalesTaxCodeRef", 1, 1, 2);
			SalesTaxPercentage = new FloatField(this, "", "SalesTaxPercentage", "SalesTaxPercentage", 2, 2, 2);
			FOB = new StringField(this, "", "FOB", "FOB", 1, 1, 2, 13);
			ClassRef = new ListOrNameRefField(this, "", "Class", "ClassRef", 1, 1, 2);
			// PrimaryLink, SecondaryLink and RateListener are inherited members created here and
			// given the CA2.0 and CA3.0 settings below. SalesOrder places them in slots 37 to 39.
			PrimaryLink = new CurrencyField(this, "", "Tax1Total", "Tax1Total", 1, 1, 2);
			SecondaryLink = new CurrencyField(this, "", "Tax2Total", "Tax2Total", 1, 1, 2);
			RateListener = new StringField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
			ExchangeRateField = new FloatField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
			Currency = new ListOrNameRefField(this, "", "Currency", "CurrencyRef", 2, 2, 0);
			ShippingAddressBlock = new AddressBlock(this, "", "ShippingAddressBlock", "ShipAddressBlock", 2, 2, 2);
			BillingAddressBlock = new AddressBlock(this, "", "BillingAddressBlock", "BillAddressBlock", 2, 2, 2);
			Other = new StringField(this, "", "Other", "Other", 2, 2, 0);
			// These settings must follow the constructions above because each call targets the
			// instance just created. A subclass that replaces one of these instances must apply
			// the settings again, as SalesOrder does.
			ExchangeRateField.SetContactName("8.0");
			ShippingAddressBlock.SetContactName("6.0");
			BillingAddressBlock.SetContactName("6.0");
			IsToBeEmailed.SetContactName("6.0");
			IsTaxIncluded.SetContactName("6.0");
			Other.SetContactName("6.0");
			PrimaryLink.SetContactName("CA2.0");
			SecondaryLink.SetContactName("CA2.0");
			RateListener.SetContactName("CA2.0");
			Currency.SetContactName("8.0");

			PrimaryLink.SetFromDecimalHours("CA3.0");
			SecondaryLink.SetFromDecimalHours("CA3.0");
			RateListener.SetFromDecimalHours("CA3.0");

			IsToBeEmailed.GetDefaultShipTo();
			IsTaxIncluded.GetDefaultShipTo();
			Currency.GetDefaultShipTo();
			CustomerSalesTax.SetNote("CustomerTaxCodeRef");
			TaxItem.SetNote("EXCLUDE");
			SalesTaxTotal.SetNote("EXCLUDE");
			SalesTaxPercentage.SetNote("EXCLUDE");
		}
		/// <summary>
		/// Each one-line member here forwards to a single field, and that field decides what it
		/// reads or writes, whatever the member is named. ArTransactionBase and SalesOrder hide
		/// several of these members with same-named members that use different fields.
		/// </summary>
		public string ParseConnectionString() { return TxnId.GetValue(); }
		public string GetMessageHeader() { return Customer.GetFullName(); }
		public string HasConnectionInfo() { return Customer.GetListId(); }
		public string GetOutgoingXml() { return RefNumber.GetValue(); }
		public string GetTransactionDate() { return TransactionDate.GetValue(); }
		public string ExportOverWeb() { return ShipDate.GetValue(); }
		public string IsExtendedRegion() { return ShipMethod.GetFullName(); }
		public string IsQbpos() { return ShipMethod.GetListId(); }
		public string GetMessageEnd() { return DueDate.GetValue(); }
		/// <summary>
		/// Address blocks are read and written as XML text, through BuildXmlText and
		/// SetFromXmlText.
		/// </summary>
		public string GetXElement() { return ShippingAddress.BuildXmlText(); }
		public string GetBillingAddress() { return BillingAddress.BuildXmlText(); }
		public string GetSubtotal() { return Subtotal.GetAmount(); }
		public string GetTaxItemId() { return TaxItem.GetFullName(); }
		public string GetTaxItemName() { return TaxItem.GetListId(); }
		public string GetSalesTaxTotal() { return SalesTaxTotal.GetAmount(); }
		public string GetMemo() { return Memo.GetValue(); }
		public string GetCustomerMessageId() { return CustomerMessage.GetFullName(); }
		public string GetCustomerMessageName() { return CustomerMessage.GetListId(); }
		public bool GetIsToBePrinted() { return IsToBePrinted.GetFlag(); }
		public bool GetIsToBeEmailed() { return IsToBeEmailed.GetFlag(); }
		public string GetSalesRepId() { return SalesRep.GetFullName(); }
		public string GetSalesRepName() { return SalesRep.GetListId(); }
		public void SetCustomerId(string value) { Customer.SetFullName(value); }
		public void SetCustomerName(string value) { Customer.SetListId(value); }
		public void FindFieldIndex(string value) { RefNumber.SetValue(value); }
		public void BuildGetQuery(string value) { TransactionDate.SetValue(value); }
		public void SetShipDate(string value) { ShipDate.SetValue(value); }
		public void HasXPath(string value) { ShipMethod.SetFullName(value); }
		public void SetShipMethodName(string value) { ShipMethod.SetListId(value); }
		public void AddDataExt(string value) { DueDate.SetValue(value); }
		public void SetShippingAddress(string value) { ShippingAddress.SetFromXmlText(value); }
		public void IsVersionCompatible(string value) { BillingAddress.SetFromXmlText(value); }
		public void StripEnvelope(string value) { TaxItem.SetFullName(value); }
		public void SetTaxItemName(string value) { TaxItem.SetListId(value); }
		public void SetMemo(string value) { Memo.SetValue(value); }
		public void SetCustomerMessageId(string value) { CustomerMessage.SetFullName(value); }
		public void SetIsToBePrinted(bool value) { IsToBePrinted.SetFlagAndMark(value); }
		public void SetIsToBeEmailed(bool value) { IsToBeEmailed.SetFlagAndMark(value); }
		public void SendRequest(string value) { CustomerMessage.SetListId(value); }
		public void SetSalesRepId(string value) { SalesRep.SetFullName(value); }
		public void SetSalesRepName(string value) { SalesRep.SetListId(value); }
		protected internal override string HandleSpecialField(RequestReader reader)
		{
			// Special Fields
			if (reader.Matches("IsToBeEmailed"))
			{
				// A get answers with the literal string True or False. A set reads the reader's
				// value as a bool and stores it through SetIsToBeEmailed.
				if (reader.IsGet())
					return GetIsToBeEmailed() ? "True" : "False";
				SetIsToBeEmailed(reader.GetBool());
			}
			else if (reader.Matches("TaxItem.AlteredByUser"))
			{
				// A get reports TaxItem.HasPendingChildren, while a set calls SetAssignEvenIfUsed,
				// so the two directions go through different members of TaxItem.
				if (reader.IsGet())
					return TaxItem.HasPendingChildren() ? "True" : "False";
				TaxItem.SetAssignEvenIfUsed(reader.GetBool());
			}
			else
				return base.HandleSpecialField(reader);

			// Reached only after a set in one of the branches above.
			return "";
		}
	}
	abstract class ArTransactionBase : TransactionBase
	{
		internal ListOrNameRefField ArAccount, Terms;
		internal StringField PoNumber;
		internal BoolField IsPending;
		public ArTransactionBase(object parent): base(parent) {}
		protected internal override void ResetFields()
		{
			// The base creates the shared fields first; Customer is created here because
			// TransactionBase never creates it.
			base.ResetFields();
			base.Customer = new ListOrNameRefField(this, "", "Customer", "CustomerRef", 0, 1, 2);
			ArAccount = new ListOrNameRefField(this, "", "ARAccount", "ARAccountRef", 1, 1, 2);
			PoNumber = new StringField(this, "", "PONumber", "PONumber", 1, 1, 2, 25);
			Terms = new ListOrNameRefField(this, "", "Terms", "TermsRef", 1, 1, 2);
			IsPending = new BoolField(this, false, "IsPending", "IsPending", 1, 1, 2);
		}
		/// <summary>
		/// These members hide TransactionBase members of the same name without overriding them, so
		/// a call through a TransactionBase reference still reaches the base version. For example,
		/// GetTransactionDate returns the accounts-receivable account's full name here but the
		/// transaction date there.
		/// </summary>
		public string GetTransactionDate() { return ArAccount.GetFullName(); }
		public string IsExtendedRegion() { return ArAccount.GetListId(); }
		public string GetQbXmlVersion() { return PoNumber.GetValue(); }
		public string GetConnectionString() { return Terms.GetListId(); }
		public string BuildExportXml() { return Terms.GetFullName(); }
		public bool GetEnforceMaxLength() { return IsPending.GetFlag(); }
		public void SetCustomerId(string value) { ArAccount.SetFullName(value); }
		public void SetCustomerName(string value) { ArAccount.SetListId(value); }
		public void FindFieldIndex(string value) { PoNumber.SetValue(value); }
		public void BuildGetQuery(string value) { Terms.SetListId(value); }
		public void SetShipDate(string value) { Terms.SetFullName(value); }
		public void SetIsPending(bool value) { IsPending.SetFlagAndMark(value); }
	}
	sealed class SalesOrderLineList : ReferenceRequestList
	{
		internal SalesOrderLineList(object owner, string itemName, string groupName, string itemRetName, string groupRetName, int addMode, int modMode, int queryMode): base(owner, itemName, groupName, itemRetName, groupRetName, addMode, modMode, queryMode) {}
		public override void CreateItem(string name)
		{
			// Adds to Items without creating it, so Items must already exist, whereas
			// LineItemList2 allocates it on first use. Each call appends a SalesOrderLine built
			// from the name.
			Items.Add(new SalesOrderLine(name));
		}
	}
}
