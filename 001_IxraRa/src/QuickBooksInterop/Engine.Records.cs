// The engine records behind the Item and Account components: list records of the QuickBooks
// item types and of accounts, with the fields those components read and set.
using System;

namespace QuickBooksInterop
{
	/// <summary>An item record. Its type picks the element (ItemService, ItemInventory, ...); type 0 queries all items.</summary>
	internal sealed class ItemEngine : NamedRecordRequestBase
	{
		/// <summary>
		/// Position in this array is the item type. Entry 0 is empty, so type 0 makes ElementName
		/// return plain "Item", and each other index adds its name: type 2 gives "ItemInventory"
		/// and type 11 gives "ItemInventoryAssembly", the only type that switches the group lines
		/// to assembly mode.
		/// </summary>
		private static readonly string[] TypeNames = { "", "Service", "Inventory", "NonInventory", "OtherCharge", "Discount", "Payment", "SalesTax", "SalesTaxGroup", "Group", "Subtotal", "InventoryAssembly", "FixedAsset" };
		private int itemType;
		/// <summary>
		/// Each field is built with the record as owner, an empty default, a property name, the XML
		/// element name it maps to, and three numbers that differ between fields.
		/// </summary>
		private StringField id, timeCreated, timeModified, editSequence, name, description, price, pricePercent, quantityOnHand, reorderPoint, totalValue;
		private DateField dateSold;
		private ListOrNameRefField parent, account, salesTaxCode;
		private ItemGroupLine lines;
		/// <summary>
		/// Sales tax items sit outside Fields and are read through GetSalesTaxItems only;
		/// ResetFields replaces this list with a new empty one.
		/// </summary>
		private ItemList salesTaxItems = new ItemList();
		/// <summary>
		/// Purchase data is also outside Fields and stays null until SetPurchase is called or after
		/// any ResetFields.
		/// </summary>
		private PurchaseInfo purchase;

		public ItemEngine(object listener, object syncRoot) : base(syncRoot)
		{
			// A listener that does not implement IConfigurable is not stored, so Listener keeps
			// whatever the base class gave it.
			if (listener is IConfigurable) Listener = (IConfigurable)listener;
			// Fields must exist before any getter runs, because every getter reads a field object
			// that only ResetFields creates.
			ResetFields();
		}

		/// <summary>
		/// The name depends on itemType, so it follows SetItemType or the element type found in the
		/// last parsed response.
		/// </summary>
		internal override string ElementName() { return "Item" + TypeNames[itemType]; }

		/// <summary>
		/// Every field is replaced by a new object, so any value read or set earlier is dropped,
		/// while itemType is left as it was.
		/// </summary>
		protected internal override void ResetFields()
		{
			id = new StringField(this, "", "Id", "ListID", 2, 0, 2);
			timeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
			timeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
			editSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2);
			name = new StringField(this, "", "ItemName", "Name", 0, 1, 2);
			parent = new ListOrNameRefField(this, "", "Parent", "ParentRef", 1, 1, 2);
			description = new StringField(this, "", "Description", "SalesDesc", 1, 1, 2);
			price = new StringField(this, "", "Price", "SalesPrice", 1, 1, 2);
			pricePercent = new StringField(this, "", "PricePercent", "SalesPricePercent", 1, 1, 2);
			account = new ListOrNameRefField(this, "", "Account", "IncomeAccountRef", 1, 1, 2);
			salesTaxCode = new ListOrNameRefField(this, "", "SalesTaxCode", "SalesTaxCodeRef", 1, 1, 2);
			quantityOnHand = new StringField(this, "", "InventoryQuantityOnHand", "QuantityOnHand", 1, 2, 2);
			reorderPoint = new StringField(this, "", "InventoryReorderPoint", "ReorderPoint", 1, 1, 2);
			totalValue = new StringField(this, "", "InventoryTotalValue", "TotalValue", 1, 2, 2);
			dateSold = new DateField(this, "", "DateSold", "SalesDate", 1, 1, 2);
			// The group lines are kept in Fields like the simple fields, so they are reset and
			// collected together with them.
			lines = new ItemGroupLine(this, "ItemGroupLine", "", "ItemGroupLineRet", "", 1, 1, 2);
			// The array is sized for exactly the 16 fields listed below; adding a field to that
			// list needs a larger array, or the loop runs past the end.
			Fields = new QbField[16];
			FieldCount = 0;
			// FieldCount ends at 16, and the order here is the order in which the fields sit in
			// Fields.
			foreach (QbField f in new QbField[] { id, timeCreated, timeModified, editSequence, name, parent, description, price, pricePercent, account, salesTaxCode, quantityOnHand, reorderPoint, totalValue, dateSold, lines })
				Fields[FieldCount++] = f;
			salesTaxItems = new ItemList();
			purchase = null;
		}

		/// <summary>The type is taken from the returned element, e.g. ItemServiceRet.</summary>
		protected internal override void OnResponseParsed(XmlTextCodec response)
		{
			// The base class handles the response first; this override only works out the item
			// type afterwards.
			base.OnResponseParsed(response);
			// When the response holds no record, itemType keeps its old value.
			if (response.bcf == null || response.bcf.Children.Count == 0) return;
			// Only the first returned element decides the type, even if a query returned items of
			// several types.
			string tag = ((QbRequestItem)response.bcf.Children[0]).GetTagName();
			// The search starts at 1, so plain "ItemRet" never matches. Tags are compared whole:
			// "ItemInventoryAssemblyRet" matches only index 11 and not 2, and a tag matching no
			// name leaves the type unchanged.
			for (int i = 1; i < TypeNames.Length; i++)
				if (tag == "Item" + TypeNames[i] + "Ret") { itemType = i; lines.SetAssembly(i == 11); }
		}

		public int GetItemType() { return itemType; }
		/// <summary>
		/// Accepted values are 0 to 12, the indexes of TypeNames; anything else throws status 110
		/// before itemType changes.
		/// </summary>
		public void SetItemType(int value) { if (value < 0 || value >= TypeNames.Length) throw new QbStatusException(110, "Invalid ItemType."); itemType = value; lines.SetAssembly(value == 11); }
		public string GetRefId() { return id.GetValue(); }
		public string GetItemName() { return name.GetValue(); }
		public void SetItemName(string v) { name.AssignValue(v); }
		/// <summary>
		/// Parent, account and sales tax code are references that can be given either by list id or
		/// by full name, each through its own getter and setter pair.
		/// </summary>
		public string GetParentId() { return parent.GetListId(); }
		public void SetParentId(string v) { parent.SetListId(v); }
		public string GetParentName() { return parent.GetFullName(); }
		public void SetParentName(string v) { parent.SetFullName(v); }
		public string GetDescription() { return description.GetValue(); }
		public void SetDescription(string v) { description.AssignValue(v); }
		public string GetPrice() { return price.GetValue(); }
		public void SetPrice(string v) { price.AssignValue(v); }
		public string GetPricePercent() { return pricePercent.GetValue(); }
		public void SetPricePercent(string v) { pricePercent.AssignValue(v); }
		public string GetAccountId() { return account.GetListId(); }
		public void SetAccountId(string v) { account.SetListId(v); }
		public string GetAccountName() { return account.GetFullName(); }
		public void SetAccountName(string v) { account.SetFullName(v); }
		public string GetSalesTaxCodeId() { return salesTaxCode.GetListId(); }
		public void SetSalesTaxCodeId(string v) { salesTaxCode.SetListId(v); }
		public string GetSalesTaxCodeName() { return salesTaxCode.GetFullName(); }
		public void SetSalesTaxCodeName(string v) { salesTaxCode.SetFullName(v); }
		public string GetInventoryQuantityOnHand() { return quantityOnHand.GetValue(); }
		public void SetInventoryQuantityOnHand(string v) { quantityOnHand.AssignValue(v); }
		public string GetInventoryReorderPoint() { return reorderPoint.GetValue(); }
		public void SetInventoryReorderPoint(string v) { reorderPoint.AssignValue(v); }
		public string GetInventoryTotalValue() { return totalValue.GetValue(); }
		public void SetInventoryTotalValue(string v) { totalValue.AssignValue(v); }
		public string GetDateSold() { return dateSold.GetValue(); }
		/// <summary>
		/// The date field is set through SetValue, where the string fields use AssignValue.
		/// </summary>
		public void SetDateSold(string v) { dateSold.SetValue(v); }
		public ItemList GetLineItems() { return lines.GetItems(); }
		/// <summary>
		/// The list itself is returned, so items added by a caller go into this record until the
		/// next ResetFields replaces it.
		/// </summary>
		public ItemList GetSalesTaxItems() { return salesTaxItems; }
		public PurchaseInfo GetPurchase() { return purchase; }
		public void SetPurchase(PurchaseInfo v) { purchase = v; }
	}

	/// <summary>An account record.</summary>
	internal sealed class AccountEngine : NamedRecordRequestBase
	{
		/// <summary>
		/// Index 0 is empty and indexes 1 to 16 name the account types; the same index is the
		/// integer that GetAccountType and SetAccountType use.
		/// </summary>
		private static readonly string[] TypeNames = { "", "AccountsPayable", "AccountsReceivable", "Bank", "CostOfGoodsSold", "CreditCard", "Equity", "Expense", "FixedAsset", "Income", "LongTermLiability", "NonPosting", "OtherAsset", "OtherCurrentAsset", "OtherCurrentLiability", "OtherExpense", "OtherIncome" };
		private StringField id, timeCreated, timeModified, editSequence, name, accountNumber, bankNumber, description, openingBalance, balance;
		private BoolField isActive;
		private ListOrNameRefField parent;
		/// <summary>
		/// The account type is kept as an integer with names attached, filled in by ResetFields.
		/// </summary>
		private EnumeratedIntegerField accountType;
		private DateField openingBalanceDate;

		public AccountEngine(object listener, object syncRoot) : base(syncRoot)
		{
			if (listener is IConfigurable) Listener = (IConfigurable)listener;
			ResetFields();
		}

		internal override string ElementName() { return "Account"; }

		protected internal override void ResetFields()
		{
			id = new StringField(this, "", "Id", "ListID", 2, 0, 2);
			timeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
			timeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
			editSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2);
			name = new StringField(this, "", "AccountName", "Name", 0, 1, 2);
			// An account counts as active until set otherwise.
			isActive = new BoolField(this, true, "IsActive", "IsActive", 1, 1, 2);
			parent = new ListOrNameRefField(this, "", "Parent", "ParentRef", 1, 1, 2);
			// The last argument is 16, the highest index of TypeNames.
			accountType = new EnumeratedIntegerField(this, 0, "AccountType", "AccountType", 0, 1, 2, TypeNames.Length - 1);
			// Each name is tied to its own index, so "Bank" is 3 and "Income" is 9, and 0 stays
			// tied to the empty name.
			for (int i = 0; i < TypeNames.Length; i++) accountType.SetEnumName(TypeNames[i], i);
			accountNumber = new StringField(this, "", "AccountNumber", "AccountNumber", 1, 1, 2);
			bankNumber = new StringField(this, "", "BankNumber", "BankNumber", 1, 1, 2);
			description = new StringField(this, "", "Description", "Desc", 1, 1, 2);
			balance = new StringField(this, "", "Balance", "Balance", 2, 2, 0);
			openingBalance = new StringField(this, "", "OpeningBalance", "OpenBalance", 1, 2, 2);
			openingBalanceDate = new DateField(this, "", "OpeningBalanceDate", "OpenBalanceDate", 1, 2, 2);
			// The array has 15 slots; the loop below fills 14 of them and FieldCount records 14.
			Fields = new QbField[15];
			FieldCount = 0;
			foreach (QbField f in new QbField[] { id, timeCreated, timeModified, editSequence, name, isActive, parent, accountType, accountNumber, bankNumber, description, balance, openingBalance, openingBalanceDate })
				Fields[FieldCount++] = f;
		}

		public string GetRefId() { return id.GetValue(); }
		/// <summary>
		/// Returns nothing itself: the full name is handed to the base class's QueryByFullName.
		/// </summary>
		public void GetByName(string fullName) { QueryByFullName(fullName); }
		public string GetAccountName() { return name.GetValue(); }
		public void SetAccountName(string v) { name.AssignValue(v); }
		public bool GetIsActive() { return isActive.GetFlag(); }
		/// <summary>
		/// The flag is set through SetFlagAndMark, unlike the string fields, which use AssignValue.
		/// </summary>
		public void SetIsActive(bool v) { isActive.SetFlagAndMark(v); }
		public string GetParentId() { return parent.GetListId(); }
		public void SetParentId(string v) { parent.SetListId(v); }
		public string GetParentName() { return parent.GetFullName(); }
		public void SetParentName(string v) { parent.SetFullName(v); }
		public int GetAccountType() { return accountType.GetCurrentValue(); }
		/// <summary>
		/// The integer goes to AssignInt; the range it accepts is decided by the field, not checked
		/// here.
		/// </summary>
		public void SetAccountType(int v) { accountType.AssignInt(v); }
		public string GetAccountNumber() { return accountNumber.GetValue(); }
		public void SetAccountNumber(string v) { accountNumber.AssignValue(v); }
		public string GetBankNumber() { return bankNumber.GetValue(); }
		public void SetBankNumber(string v) { bankNumber.AssignValue(v); }
		public string GetDescription() { return description.GetValue(); }
		public void SetDescription(string v) { description.AssignValue(v); }
		/// <summary>
		/// Balance has a getter only.
		/// </summary>
		public string GetBalance() { return balance.GetValue(); }
		public string GetOpeningBalance() { return openingBalance.GetValue(); }
		public void SetOpeningBalance(string v) { openingBalance.AssignValue(v); }
		public string GetOpeningBalanceDate() { return openingBalanceDate.GetValue(); }
		public void SetOpeningBalanceDate(string v) { openingBalanceDate.SetValue(v); }
	}
}
