/*
 * Builds XML request objects for journal entries, item receipts, item line groups and linked
 * transactions, and holds a set of purchase fields for one item. Each request or line class
 * creates its typed field objects in ResetFields or OnInitialize and places them in a Fields or
 * Children array in a fixed order. Line groups turn each XML fragment into a line object through
 * CreateItem. ItemGroupLine2 writes its modify XML by hand: it renders its own lines, parses them
 * back through XmlTextCodec and re-renders them through a list type chosen by GroupType.
 * AddDataExt reads group XML back in and picks GroupType from the root element name. Some fields
 * are tagged with version strings through SetContactName, and GetSpecialValue and RejectUpdate
 * check IsVersionSupported.
 */
using System;

namespace QuickBooksInterop
{
	internal sealed partial class PurchaseInfo: ICloneable
	{

		/// <summary>
		/// MemberwiseClone is shallow, so the copy shares the same field objects as the original,
		/// and a setter called on one is seen through the other.
		/// </summary>
		public Object Clone()
		{
			return MemberwiseClone();
		}
		/// <summary>
		/// These start as null and are replaced in the constructor, so every getter and setter
		/// below needs a constructed instance.
		/// </summary>
		internal CurrencyField Cost = null;
		internal StringField Description = null;
		internal DateField Date = null;
		internal ListOrNameRefField PreferredVendor = null;
		internal ListOrNameRefField ExpenseAccount = null;
		internal ListOrNameRefField CogsAccount = null;
		internal ListOrNameRefField AssetAccount = null;

		/// <summary>
		/// Every field takes this instance as its owner. ExpenseAccount is the only one built with
		/// 0, 2, 2 instead of 0, 0, 2.
		/// </summary>
		public PurchaseInfo() : base()
		{
			Date = new DateField(this, "", "PurchaseDate", "N/A", 0, 0, 2);
			Cost = new CurrencyField(this, "", "PurchaseCost", "N/A", 0, 0, 2);
			Description = new StringField(this, "", "PurchaseDescription", "N/A", 0, 0, 2);
			PreferredVendor = new ListOrNameRefField(this, "", "PurchasePreferredVendor", "N/A", 0, 0, 2);
			ExpenseAccount = new ListOrNameRefField(this, "", "PurchaseExpenseAccount", "N/A", 0, 2, 2);
			CogsAccount = new ListOrNameRefField(this, "", "PurchaseCOGSAccount", "N/A", 0, 0, 2);
			AssetAccount = new ListOrNameRefField(this, "", "PurchaseAssetAccount", "N/A", 0, 0, 2);

		}

		/// <summary>
		/// Reads through GetAmount, while the date and description getters read through GetValue.
		/// </summary>
		public String GetCost()
		{
			return Cost.GetAmount();
		}

		public String GetDate()
		{
			return Date.GetValue();
		}

		public String GetDescription()
		{
			return Description.GetValue();
		}

		/// <summary>
		/// The Name getters return the reference's list id and the Id getters return its full name.
		/// The setters below follow the same pairing, so SetAssetAccountName followed by
		/// GetAssetAccountName reads back the same list-id value.
		/// </summary>
		public String GetAssetAccountName()
		{
			return AssetAccount.GetListId();
		}

		public String GetAssetAccountId()
		{
			return AssetAccount.GetFullName();
		}

		public String GetCogsAccountName()
		{
			return CogsAccount.GetListId();
		}

		public String GetCogsAccountId()
		{
			return CogsAccount.GetFullName();
		}

		public String GetExpenseAccountName()
		{
			return ExpenseAccount.GetListId();
		}

		public String GetExpenseAccountId()
		{
			return ExpenseAccount.GetFullName();
		}

		public String GetVendorName()
		{
			return PreferredVendor.GetListId();
		}

		public String GetVendorId()
		{
			return PreferredVendor.GetFullName();
		}

		public void SetAssetAccountName(String value)
		{
			AssetAccount.SetListId(value);
		}

		public void SetAssetAccountId(String value)
		{
			AssetAccount.SetFullName(value);
		}

		public void SetCogsAccountName(String value)
		{
			CogsAccount.SetListId(value);
		}

		public void SetCogsAccountId(String value)
		{
			CogsAccount.SetFullName(value);
		}

		public void SetExpenseAccountName(String value)
		{
			ExpenseAccount.SetListId(value);
		}

		public void SetExpenseAccountId(String value)
		{
			ExpenseAccount.SetFullName(value);
		}

		public void SetVendorName(String value)
		{
			PreferredVendor.SetListId(value);
		}

		public void SetVendorId(String value)
		{
			PreferredVendor.SetFullName(value);
		}

		/// <summary>
		/// Description, Date and Cost are filled through AddItem, not SetValue as the other classes
		/// here do.
		/// </summary>
		public void SetDescription(String value)
		{
			Description.AddItem(value);
		}

		public void SetDate(String value)
		{
			Date.AddItem(value);
		}

		public void SetCost(String value)
		{
			Cost.AddItem(value);
		}

		/// <summary>
		/// The FullName getters return the reference's rendered text, which is a separate path from
		/// GetFullName used by the Id getters.
		/// </summary>
		public String GetAssetAccountFullName()
		{
			return AssetAccount.RenderText();
		}

		public String GetCogsAccountFullName()
		{
			return CogsAccount.RenderText();
		}

		public String GetExpenseAccountFullName()
		{
			return ExpenseAccount.RenderText();
		}

		public String GetVendorFullName()
		{
			return PreferredVendor.RenderText();
		}
	}



	/// <summary>
	/// Item receipt request whose field order fixes the two link indices used by the base class.
	/// </summary>
	internal sealed class ItemReceipt: VendorTransactionBase

	{
		/// <summary>
		/// Read and written by SetApAccountListId and GetXPathValue. It also has its own slot in
		/// Fields.
		/// </summary>
		private StringField LinkToTxnId;

		internal override
		String ElementName()
		{
			return "ItemReceipt";
		}

		/// <summary>
		/// Returns the index stored by ResetFields. This is -1 only until the constructor has run
		/// ResetFields.
		/// </summary>
		internal override
		int GetPrimaryLinkIndex()
		{
			return primaryLinkIndex;
		}

		internal override
		int GetSecondaryLinkIndex()
		{
			return secondaryLinkIndex;
		}

		private int primaryLinkIndex = -1;
		private int secondaryLinkIndex = -1;

		/// <summary>
		/// Listener is assigned only when the host implements IRequestProcessor. ResetFields runs
		/// last so every field exists before the object is used.
		/// </summary>
		public ItemReceipt(Object host, Object connection) : base(connection)
		{
			if (host is IRequestProcessor)
				Listener = (IRequestProcessor) host;

			ResetFields();
		}
		protected internal override void ResetFields()
		{

			// Called before the array is filled, because the array reads inherited fields such as
			// TxnId, Vendor and ItemLines.
			base.ResetFields();
			TotalAmount = new CurrencyField(this, "", "TotalAmount", "TotalAmount", 2, 2, 0);
			TxnDate = new DateField(this, "", "TransactionDate", "TxnDate", 1, 1, 2);
			LinkToTxnId = new StringField(this, "", "LinkToTxnID", "LinkToTxnID", 1, 2, 2);
			Parent = new TextRequestList(this, "LinkedTxn", "", "LinkedTxn", "", 2, 2, 0);
			FieldCount = 0;
			// Exactly 20 entries are added below, so the array is full. Adding a field means
			// enlarging it.
			Fields = new QbField[20];
			Fields[FieldCount++] = TxnId;
			Fields[FieldCount++] = TimeCreated;
			Fields[FieldCount++] = TimeModified;
			Fields[FieldCount++] = EditSequence;
			Fields[FieldCount++] = TxnNumber;
			Fields[FieldCount++] = Vendor;
			Fields[FieldCount++] = ApAccount;
			Fields[FieldCount++] = TxnDate;
			Fields[FieldCount++] = TotalAmount;
			Fields[FieldCount++] = Currency;
			Fields[FieldCount++] = RefNumber;
			Fields[FieldCount++] = Memo;
			Fields[FieldCount++] = IsTaxIncluded;
			Fields[FieldCount++] = ExchangeRateField;
			Fields[FieldCount++] = LinkToTxnId;
			Fields[FieldCount++] = Parent;
			Fields[FieldCount++] = ClearExpenseLines;
			Fields[FieldCount++] = ParentRequest;
			// ParentRequest is the 18th entry, so secondaryLinkIndex is 17. ClearItemLines and
			// ItemLines follow, which makes primaryLinkIndex 19. Inserting or removing any earlier
			// entry shifts both indices.
			secondaryLinkIndex = FieldCount - 1;
			Fields[FieldCount++] = ClearItemLines;
			Fields[FieldCount++] = ItemLines;
			primaryLinkIndex = FieldCount - 1;
			// Tags IsTaxIncluded with the version string "UK8.0", in the same way the
			// version-tagged fields elsewhere in this file use SetContactName.
			IsTaxIncluded.SetContactName("UK8.0");
		}

		/// <summary>
		/// Writes LinkToTxnId even though the name mentions the AP account.
		/// </summary>
		public void SetApAccountListId(String value)
		{
			LinkToTxnId.SetValue(value);
		}

		public String GetXPathValue()
		{
			return LinkToTxnId.GetValue();
		}

		/// <summary>
		/// Returns the items of Parent, the LinkedTxn request list built in ResetFields.
		/// </summary>
		public ItemList GetEnforceMaxLength()
		{
			return Parent.GetItems();
		}

		/// <summary>
		/// Empty, so item receipt updates are never rejected here. JournalEntry instead throws for
		/// versions below 6.0.
		/// </summary>
		protected internal override void RejectUpdate()

		{
		}
	}

	internal sealed class JournalLineGroup: RequestListBase

	{

		/// <summary>
		/// Passes JournalCreditLine and JournalDebitLine to the base as the two element names. The
		/// item and group names are left empty.
		/// </summary>
		internal JournalLineGroup(Object owner, int mode1, int mode2, int mode3) : base(owner, "", "", "JournalCreditLine", "JournalDebitLine", mode1, mode2, mode3)
		{		}

		/// <summary>
		/// Each fragment becomes a JournalLine, and that constructor decides credit or debit from
		/// the fragment's tag.
		/// </summary>
		public override void CreateItem(String text)
		{
			Items.Add(new JournalLine(text));
		}

		public ItemList GetLines()
		{
			return Items;
		}
	}

	/// <summary>
	/// Journal entry request with a fixed 13-slot field layout and version checks.
	/// </summary>
	internal sealed class JournalEntry: TransactionRequest

	{
		internal StringField TxnId;
		internal IntegerField TransactionNumber;
		internal StringField TimeCreated;
		internal StringField TimeModified;
		internal StringField EditSequence;
		internal DateField TransactionDate;
		internal StringField RefNumber;
		internal JournalLineGroup JournalLines;
		internal TriStateBoolField Adjustment;
		internal BoolField IsAmountsEnteredInHomeCurrency;
		internal BoolField IsHomeCurrencyAdjustment;
		internal ListOrNameRefField Currency;

		internal override
		String ElementName()
		{
			return "JournalEntry";
		}

		/// <summary>
		/// Both link indices are fixed at -1, the value ItemReceipt holds before its ResetFields
		/// runs.
		/// </summary>
		internal override
		int GetPrimaryLinkIndex()
		{
			return -1;
		}

		internal override
		int GetSecondaryLinkIndex()
		{
			return -1;
		}

		/// <summary>
		/// Does not call base.ResetFields. Slots are assigned by explicit index, and FieldCount is
		/// set to 13 up front, so every index from 0 to 12 must be filled or a null slot remains.
		/// </summary>
		protected internal override void ResetFields()
		{

			Fields = new QbField[13];
			FieldCount = 13;
			TxnId = new StringField(this, "", "Id", "TxnID", 2, 0, 0);
			EditSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 0);
			TransactionNumber = new IntegerField(this, 0, "TransactionNumber", "TxnNumber", 2, 2, 0);
			RefNumber = new StringField(this, "", "RefNumber", "RefNumber", 1, 1, 2, 20);
			// TransactionDate is the only field here built with a first mode of 3. It occupies
			// slot 5, the number GetSpecialValue handles.
			TransactionDate = new DateField(this, "", "TransactionDate", "TxnDate", 3, 2, 2);
			TimeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
			TimeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
			JournalLines = new JournalLineGroup(this, 0, 1, 2);
			Adjustment = new TriStateBoolField(this, 0, "Adjustment", "IsAdjustment", 1, 1, 2);
			IsHomeCurrencyAdjustment = new BoolField(this, false, "IsHomeCurrencyAdjustment", "IsHomeCurrencyAdjustment", 1, 2, 2);
			IsAmountsEnteredInHomeCurrency = new BoolField(this, false, "IsAmountsEnteredInHomeCurrency", "IsAmountsEnteredInHomeCurrency", 1, 1, 2);
			ExchangeRateField = new FloatField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
			Currency = new ListOrNameRefField(this, "", "Currency", "CurrencyRef", 1, 1, 2);
			// Currency-related fields are tagged with "8.0" and Adjustment with "3.0".
			IsHomeCurrencyAdjustment.SetContactName("8.0");
			IsAmountsEnteredInHomeCurrency.SetContactName("8.0");
			ExchangeRateField.SetContactName("8.0");
			Currency.SetContactName("8.0");
			Adjustment.SetContactName("3.0");
			// The assignments are not in index order: RefNumber goes to slot 6, TransactionDate to
			// slot 5, JournalLines to the last slot 12, and the two home-currency flags to slots 8
			// and 9.
			Fields[0] = TxnId;
			Fields[1] = TimeCreated;
			Fields[2] = TimeModified;
			Fields[3] = EditSequence;
			Fields[4] = TransactionNumber;
			Fields[6] = RefNumber;
			Fields[5] = TransactionDate;
			Fields[7] = Adjustment;
			Fields[12] = JournalLines;
			Fields[10] = Currency;
			Fields[11] = ExchangeRateField;
			Fields[9] = IsAmountsEnteredInHomeCurrency;
			Fields[8] = IsHomeCurrencyAdjustment;
		}

		/// <summary>
		/// Listener is set only when the host implements IJournalHost. ResetFields then builds the
		/// fields.
		/// </summary>
		public JournalEntry(Object host, Object connection) : base(connection)
		{
			if (host is IJournalHost)
				Listener = (IJournalHost) host;

			ResetFields();
		}

		/// <summary>
		/// These oddly named accessors read single fields: GetIncludeLinkedTxns reads TxnId,
		/// IsExtendedRegion reads RefNumber and ModClose reads TransactionDate.
		/// </summary>
		public String GetIncludeLinkedTxns()
		{
			return TxnId.GetValue();
		}

		public String IsExtendedRegion()
		{
			return RefNumber.GetValue();
		}

		public String ModClose()
		{
			return TransactionDate.GetValue();
		}

		/// <summary>
		/// Returns Adjustment's tri-state value through GetState2. SetAdjustment writes it through
		/// SetState.
		/// </summary>
		public int ModOpen()
		{
			return Adjustment.GetState2();
		}

		public ItemList Cancel()
		{
			return JournalLines.GetLines();
		}

		public void SetAdjustment(int value)
		{
			Adjustment.SetState(value);
		}

		public void SetTransactionDate(String value)
		{
			TransactionDate.SetValue(value);
		}

		/// <summary>
		/// Writes RefNumber.
		/// </summary>
		public void CheckSupported(String value)
		{
			RefNumber.SetValue(value);
		}

		/// <summary>
		/// Reloads the line group from the parsed response, so the returned credit and debit lines
		/// become JournalLine objects.
		/// </summary>
		protected internal override void OnResponseParsed(XmlTextCodec codec)
		{
			JournalLines.LoadFromResponse(codec);
		}

		/// <summary>
		/// Only field 5 is handled. It yields 1 when version 2.0 is supported and 0 otherwise; for
		/// example, a connection without 2.0 support gets 0. Any other field number throws status
		/// 904.
		/// </summary>
		protected internal override int GetSpecialValue(int field, int usage)
		{
			switch (field)
			{
				case 5:
					if (IsVersionSupported("2.0"))
					{
						return 1;
					}
					else
					{
						return 0;
					}
				default:
					throw new QbStatusException(904, "Internal error: Unknown usage for field " + field.ToString());
			}
		}

		protected internal override void RejectUpdate()

		{

			// Modifying a journal entry needs version 6.0 or later; otherwise status 752 is
			// thrown.
			if (!IsVersionSupported("6.0"))
				throw new QbStatusException(752, "QBXMLVersion must be 6.0 or higher to modify Journal Entry transactions.");
		}
	}

	/// <summary>
	/// One credit or debit line of a journal entry. Its element name depends on JournalLineType.
	/// </summary>
	internal sealed class JournalLine: AddModAggregate, ICloneable

	{
		internal StringField Memo;

		internal EnumeratedIntegerField BillableStatus;
		internal EnumeratedIntegerField JournalLineType;
		internal ListOrNameRefField Account;
		internal ListOrNameRefField Entity;
		internal ListOrNameRefField Class;
		internal CurrencyField Amount;
		internal ListOrNameRefField TaxItem;

		public JournalLine() : base()
		{
			// Calls Reset with "Earnings" and modes 1, 1, 2, the same mode pattern LinkedTxn and
			// ItemLine3 use with their own names.
			Reset("Earnings", 1, 1, 2);

		}

		/// <summary>
		/// The type is assigned after AddItem, so the tag search decides the final value. An
		/// ordinal search finds "&lt;JournalCreditLine" and gives 1. Any other text, such as
		/// "&lt;JournalDebitLine&gt;…", gives 0.
		/// </summary>
		public JournalLine(String text) : this()
		{
			AddItem(text);
			if (text.IndexOf("<JournalCreditLine", StringComparison.Ordinal) >= 0)
			{
				 SetJournalLineType(1);
			}
			else
			{
				 SetJournalLineType(0);
			}

		}

		/// <summary>
		/// Shallow copy: the clone shares every field object with the original line.
		/// </summary>
		public Object Clone()
		{

			return MemberwiseClone();
		}

		/// <summary>
		/// Child fields get a null owner. BillableStatus is excluded by default and accepts 1 to 3.
		/// JournalLineType maps 0 to Debit and 1 to Credit.
		/// </summary>
		protected internal override void OnInitialize()
		{
			identifier = new StringField(null, "", "LineId", "TxnLineID", 2, 0, 0);
			JournalLineType = new EnumeratedIntegerField(null, 0, "JournalLineType", "JournalLineType", 2, 1, 1, 2);
			Account = new ListOrNameRefField(null, "", "Account", "AccountRef", 1, 1, 2);
			Amount = new CurrencyField(null, "", "Amount", "Amount", 1, 1, 2);
			Memo = new StringField(null, "", "Memo", "Memo", 1, 1, 2);
			Entity = new ListOrNameRefField(null, "", "Entity", "EntityRef", 1, 1, 2);
			Class = new ListOrNameRefField(null, "", "Class", "ClassRef", 1, 1, 2);
			BillableStatus = new EnumeratedIntegerField(null, 0, "BillableStatus", "BillableStatus", 1, 1, 2, 3);
			TaxItem = new ListOrNameRefField(null, "", "TaxItem", "ItemSalesTaxRef", 1, 1, 2);
			TaxItem.SetContactName("6.0");
			BillableStatus.SetContactName("3.0");
			BillableStatus.SetIncluded(false);
			BillableStatus.SetEnumName("Billable", 1);
			BillableStatus.SetEnumName("NotBillable", 2);
			BillableStatus.SetEnumName("HasBeenBilled", 3);
			JournalLineType.SetEnumName("Debit", 0);
			JournalLineType.SetEnumName("Credit", 1);
			ChildCount = 0;
			// Exactly nine children are added, filling the array.
			Children = new QbField[9];
			Children[ChildCount++] = identifier;
			 Children[ChildCount++] = JournalLineType;
			 Children[ChildCount++] = Account;
			 Children[ChildCount++] = Amount;
			 Children[ChildCount++] = Memo;
			 Children[ChildCount++] = Entity;
			 Children[ChildCount++] = Class;
			 Children[ChildCount++] = TaxItem;
			 Children[ChildCount++] = BillableStatus;

		}

		public override String GetOpenTag()
		{
			return "<" + GetElementName() + ">";
		}

		public override String GetCloseTag()
		{
			return "</" + GetElementName() + ">";
		}

		/// <summary>
		/// Modify tags are always JournalLineMod, whether the line is a credit or a debit.
		/// </summary>
		public override String GetOpenModTag()
		{
			return "<JournalLineMod>";
		}

		public override String GetCloseModTag()
		{
			return "</JournalLineMod>";
		}

		/// <summary>
		/// Builds the tag from the rendered line type, so a line rendered as Credit yields
		/// JournalCreditLine, the name the group and the constructor look for.
		/// </summary>
		public override String GetElementName()
		{
			return "Journal" + JournalLineType.RenderText() + "Line";
		}

		/// <summary>
		/// Account's full name is read by GetAccountId and its list id by GetNameIdentifier.
		/// SetBaseTagName and SetAccountName write the same two slots.
		/// </summary>
		public String GetAccountId()
		{
			return Account.GetFullName();
		}

		public String GetNameIdentifier()
		{
			return Account.GetListId();
		}

		public String GetLine2()
		{
			return Amount.GetAmount();
		}

		public String UsesAltTag()
		{
			return Memo.GetValue();
		}

		/// <summary>
		/// Entity is read as a full name by BuildXmlText and as a list id by IsSimplified. Class is
		/// read by GetAltTagName and GetSalesTaxCode in the same way.
		/// </summary>
		public String BuildXmlText()
		{
			return Entity.GetFullName();
		}

		public String IsSimplified()
		{
			return Entity.GetListId();
		}

		public String GetAltTagName()
		{
			return Class.GetFullName();
		}

		public String GetSalesTaxCode()
		{
			return Class.GetListId();
		}

		public int GetBillableStatus()
		{
			return BillableStatus.GetCurrentValue();
		}

		/// <summary>
		/// TaxItem is read as a list id by GetDefaultShipTo and as a full name by GetTaxItemId.
		/// </summary>
		public String GetDefaultShipTo()
		{
			return TaxItem.GetListId();
		}

		public String GetTaxItemId()
		{
			return TaxItem.GetFullName();
		}

		public int GetJournalLineType()
		{
			return JournalLineType.GetCurrentValue();
		}

		public void SetBaseTagName(String value)
		{
			Account.SetFullName(value);
		}

		public void SetAccountName(String value)
		{
			Account.SetListId(value);
		}

		/// <summary>
		/// Goes through SetDollarAmount, not a plain value setter.
		/// </summary>
		public void SetAmount(String value)
		{
			Amount.SetDollarAmount(value);
		}

		public void SetValue(String value)
		{
			Memo.SetValue(value);
		}

		public void SetEntityId(String value)
		{
			Entity.SetFullName(value);
		}

		public void SetEntityName(String value)
		{
			Entity.SetListId(value);
		}

		public void SetClassId(String value)
		{
			Class.SetFullName(value);
		}

		/// <summary>
		/// Writes Class's list id.
		/// </summary>
		public void SetFromDecimalHours(String value)
		{
			Class.SetListId(value);
		}

		/// <summary>
		/// Both enumerated fields take raw integers through AssignInt. Use 1 to 3 for billable
		/// status and 0 or 1 for line type.
		/// </summary>
		public void SetBillableStatus(int value)
		{
			BillableStatus.AssignInt(value);
		}

		public void SetTaxItemName(String value)
		{
			TaxItem.SetListId(value);
		}

		public void SetExtraTag(String value)
		{
			TaxItem.SetFullName(value);
		}

		public void SetJournalLineType(int value)
		{
			JournalLineType.AssignInt(value);
		}
	}

	/// <summary>
	/// Sales item line that adds a manually-closed flag and an invoiced amount to the base line's
	/// children.
	/// </summary>
	internal sealed class ItemLine3: SalesItemLine
	{
		private TriStateBoolField IsManuallyClosed;
		private CurrencyField InvoicedAmount;

		public ItemLine3() : base()
		{
			Reset("Items Undefined", 1, 1, 2);
		}

		/// <summary>
		/// Keeps the raw fragment in FallbackValue after loading it.
		/// </summary>
		public ItemLine3(String text) : base()
		{
			Reset("Items Undefined", 1, 1, 2);
			AddItem(text);
			FallbackValue = text;
		}

		/// <summary>
		/// Falls back to ItemLineMod when the base class returns no name.
		/// </summary>
		public override String GetElementName()
		{
			String name = base.GetElementName();
			return name == null ? "ItemLineMod" : name;
		}

		internal override String BuildText()
		{
			// Sets RenderMode before the base builds the text; RenderMode is read only by the base class.
			RenderMode = 1;
			return base.BuildText();
		}

		/// <summary>
		/// Calls the base first so the inherited fields exist. It then replaces the Children array
		/// with its own 26-entry order, which ends with the two fields added here.
		/// </summary>
		protected internal override void OnInitialize()
		{
			base.OnInitialize();
			IsManuallyClosed = new TriStateBoolField(null, 0, "IsManuallyClosed", "IsManuallyClosed", 2, 1, 2);
			InvoicedAmount = new CurrencyField(null, "", "InvoicedAmount", "Invoiced", 2, 2, 0);
			ChildCount = 0;
			// Exactly 26 entries are added, filling the array.
			Children = new QbField[26];
			Children[ChildCount++] = identifier;
			Children[ChildCount++] = this.Item;
			Children[ChildCount++] = listRef;
			Children[ChildCount++] = Description;
			Children[ChildCount++] = ratio;
			Children[ChildCount++] = note;
			Children[ChildCount++] = OverrideUOMSet;
			Children[ChildCount++] = Rate;
			Children[ChildCount++] = RatePercent;
			Children[ChildCount++] = PriceLevel;
			Children[ChildCount++] = InventorySiteRef;
			Children[ChildCount++] = Cost;
			Children[ChildCount++] = ClassRef;
			Children[ChildCount++] = this.Amount;
			Children[ChildCount++] = ServiceDate;
			Children[ChildCount++] = SalesTaxCode;
			Children[ChildCount++] = OverrideItemAccount;
			Children[ChildCount++] = LinkToTxn;
			Children[ChildCount++] = Other1;
			Children[ChildCount++] = Other2;
			Children[ChildCount++] = InvoicedAmount;
			Children[ChildCount++] = f;
			Children[ChildCount++] = LotNumber;
			Children[ChildCount++] = this.InventorySiteLocation;
			Children[ChildCount++] = this.SerialNumber;
			Children[ChildCount++] = IsManuallyClosed;
		}

		public String GetInvoicedAmount()
		{
			return InvoicedAmount.GetAmount();
		}

		/// <summary>
		/// Returns IsManuallyClosed's tri-state value. SetState writes it.
		/// </summary>
		public int GetForceFullAddress()
		{
			return IsManuallyClosed.GetState2();
		}

		public void SetState(int value)
		{
			IsManuallyClosed.SetState(value);
		}
	}

	/// <summary>
	/// Line group whose CreateItem builds ItemLine3 objects carrying the group's current names.
	/// </summary>
	internal sealed class ItemLineGroup: RequestListBase

	{

		internal ItemLineGroup(Object owner, String itemName, String groupName, String itemRetName, String groupRetName, int mode1, int mode2, int mode3) : base(owner, itemName, groupName, itemRetName, groupRetName, mode1, mode2, mode3)
		{
		}

		/// <summary>
		/// After adding the line, the group's ListName, TargetName, ContextName and ContextId are
		/// copied onto it. ListName and TargetName are set by ItemGroupLine2.SetGroupType, so the
		/// type must be set before lines are loaded.
		/// </summary>
		public override void CreateItem(String text)
		{
			Items.Add(new ItemLine3(text));
			((AddModAggregate)ListHelper.Last(Items)).SetBaseTagName(ListName);
			((ItemLine3)ListHelper.Last(Items)).SetValue(TargetName);
			((AddModAggregate)ListHelper.Last(Items)).SetAltTagName(ContextName);
			((AddModAggregate)ListHelper.Last(Items)).SetExtraTag(ContextId);
		}
	}

	/// <summary>
	/// Item group line whose modify XML and line names depend on GroupType.
	/// </summary>
	internal sealed class ItemGroupLine2: XmlRequestBase2

	{
		internal ListOrNameRefField ItemGroupRef;
		internal FloatField Quantity;
		internal ItemLineGroup ItemLines;
		/// <summary>
		/// Valid range is 0 to 6, enforced by SetGroupType. The value 0 selects the generic item
		/// line names and tags.
		/// </summary>
		internal int GroupType = 0;
		internal String TxnLineId = "";
		internal String Description = "";
		internal bool IsPending2 = false;
		internal String TotalAmount = "";
		internal String UnitOfMeasure = "";

		/// <summary>
		/// The host argument is not used. The fields are set up through ResetRequestState.
		/// </summary>
		public ItemGroupLine2(Object host, Object connection) : base(connection)
		{
			ResetRequestState();
		}

		/// <summary>
		/// Rebuilds the three field objects and clears the plain values back to their defaults.
		/// </summary>
		protected internal override void ResetFields()
		{
			Quantity = new FloatField(this, "", "Quantity", "Quantity", 1, 1, 2);
			ItemGroupRef = new ListOrNameRefField(this, "", "ItemGroupRef", "ItemGroupRef", 1, 1, 2);
			ItemLines = new ItemLineGroup(this, "ItemLine", "ItemLineGroup", "ItemLineRet", "ItemLineGroupRet", 1, 1, 2);
			IsPending2 = false;
			GroupType = 0;
			Description = "";
			TxnLineId = "";
			TotalAmount = "";
			UnitOfMeasure = "";
		}

		/// <summary>
		/// The prefixes, suffixes and element name are all empty. Output comes from BuildXml
		/// instead.
		/// </summary>
		internal override
		String DeleteSuffix()
		{
			return "";
		}

		internal override
		String DeletePrefix()
		{
			return "";
		}

		internal override
		String QueryPrefix()
		{
			return "";
		}
		internal override
		String QuerySuffix()
		{
			return "";
		}
		internal override
		String ElementName()
		{
			return "";
		}

		public void SetItemGroupRefName(String value)
		{
			ItemGroupRef.SetListId(value);
		}

		public void SetItemGroupRefId(String value)
		{
			ItemGroupRef.SetFullName(value);
		}

		public void FindFieldIndex(String value)
		{
			Quantity.SetFloatValue(value);
		}

		public void BuildGetQuery(String value)
		{
			TxnLineId = value;
		}

		public void SetDescription(String value)
		{
			Description = value;
		}

		public void SetGroupType(int value)
		{
			// Values outside 0 to 6 throw status 104 before anything changes.
			if (value < 0 || value >= 7)
				throw new QbStatusException(104, "Invalid value for GroupType.");

			GroupType = value;
			// Sets the names later copied onto each created line. For example, 3 gives
			// InvoiceLineRet and InvoiceLine. Value 0 falls to the default ItemLineRet and
			// ItemLine.
			switch (GroupType)
			{
				case 4:
					ItemLines.SetTargetName("PurchaseOrderLineRet");
					ItemLines.SetListName("PurchaseOrderLine");
					break;
				case 2:
					ItemLines.SetTargetName("EstimateLineRet");
					ItemLines.SetListName("EstimateLine");
					break;
				case 5:
					ItemLines.SetTargetName("SalesOrderLineRet");
					ItemLines.SetListName("SalesOrderLine");
					break;
				case 6:
					ItemLines.SetTargetName("SalesReceiptLineRet");
					ItemLines.SetListName("SalesReceiptLine");
					break;
				case 3:
					ItemLines.SetTargetName("InvoiceLineRet");
					ItemLines.SetListName("InvoiceLine");
					break;
				case 1:
					ItemLines.SetTargetName("CreditMemoLineRet");
					ItemLines.SetListName("CreditMemoLine");
					break;
				default:
					ItemLines.SetTargetName("ItemLineRet");
					ItemLines.SetListName("ItemLine");
					break;

			}
		}

		public void SetUnitOfMeasure(String value)
		{
			UnitOfMeasure = value;
		}

		public String GetItemGroupRefName()
		{
			return ItemGroupRef.GetListId();
		}

		public String GetOutgoingXml()
		{
			return ItemGroupRef.GetFullName();
		}

		public String GetProductName()
		{
			return Quantity.GetValue();
		}

		public String GetTxnLineId()
		{
			return TxnLineId;
		}

		public String GetQbXmlVersion()
		{
			return Description;
		}

		/// <summary>
		/// Despite its name, returns GroupType. The tag builders below switch on it.
		/// </summary>
		public int IsExtendedRegion()
		{
			return GroupType;
		}

		public bool BuildIncludeRetElements()
		{
			return IsPending2;
		}

		public String GetXPathValue()
		{
			return TotalAmount;
		}

		public ItemList GetEnforceMaxLength()
		{
			return ItemLines.GetItems();
		}

		public String GetUnitOfMeasure()
		{
			return UnitOfMeasure;
		}

		/// <summary>
		/// Uses the same numbering as SetGroupType. For example, 1 gives CreditMemoLineGroupMod,
		/// and 0 gives ItemGroupLineMod.
		/// </summary>
		private String GetGroupOpenTag()
		{
			switch (IsExtendedRegion())
			{
				case 4:
					return "<PurchaseOrderLineGroupMod>";
				case 2:
					return "<EstimateLineGroupMod>";
				case 5:
					return "<SalesOrderLineGroupMod>";
				case 6:
					return "<SalesReceiptLineGroupMod>";
				case 3:
					return "<InvoiceLineGroupMod>";
				case 1:
					return "<CreditMemoLineGroupMod>";
				default:
					return "<ItemGroupLineMod>";
			}
		}

		private String GetGroupCloseTag()
		{
			switch (IsExtendedRegion())
			{
				case 4:
					return "</PurchaseOrderLineGroupMod>";
				case 2:
					return "</EstimateLineGroupMod>";
				case 5:
					return "</SalesOrderLineGroupMod>";
				case 6:
					return "</SalesReceiptLineGroupMod>";
				case 3:
					return "</InvoiceLineGroupMod>";
				case 1:
					return "</CreditMemoLineGroupMod>";
				default:
					return "</ItemGroupLineMod>";
			}
		}

		/// <summary>
		/// Output order is: group tag, TxnLineID, item group reference, optional Quantity, optional
		/// UnitOfMeasure, lines, then closing tag. TxnLineID is written even when it is empty.
		/// </summary>
		public String BuildXml()
		{

			String xml = "";
			xml += GetGroupOpenTag();
			xml = xml + "<TxnLineID>" + TxnLineId + "</TxnLineID>";
			xml += ItemGroupRef.BuildText();
			// Quantity is written only when it holds items or has been set.
			if (Quantity.HasItems() || Quantity.IsSet)
				xml += Quantity.BuildText();

			if (UnitOfMeasure.Length > 0)
				xml = xml + "<UnitOfMeasure>" + UnitOfMeasure + "</UnitOfMeasure>";

			if (ItemLines.HasItems())
			{
				// The lines are rendered, wrapped in a Dummy root so the codec gets a single root
				// element, and parsed back.
				XmlTextCodec codec = new XmlTextCodec();
				codec.Dq(true);
				codec.Parse("<Dummy>" + ItemLines.BuildXml(1) + "</Dummy>");

				// The parsed lines are loaded into a list built with the Mod element names for
				// this group type and rendered again. For GroupType 3, the lines come out as
				// InvoiceLineMod elements inside InvoiceLineGroupMod.
				switch (IsExtendedRegion())
				{
					case 4:
						var purchaseOrderLines = new PurchaseOrderLineList(this, "PurchaseOrderLine", "", "PurchaseOrderLineMod", "", 1, 1, 2);
						purchaseOrderLines.LoadFromResponse(codec);
						xml += purchaseOrderLines.BuildXml(1);
						break;
					case 2:
						var estimateLines = new EstimateLineCollection(this, "EstimateLine", "", "EstimateLineMod", "", 1, 1, 2);
						estimateLines.LoadFromResponse(codec);
						xml += estimateLines.BuildXml(1);
						break;
					case 5:
						var salesOrderLines = new SalesOrderLineList(this, "SalesOrderLine", "", "SalesOrderLineMod", "", 1, 1, 2);
						salesOrderLines.LoadFromResponse(codec);
						xml += salesOrderLines.BuildXml(1);
						break;
					case 6:
						var salesReceiptLines = new ReferenceRequestList(this, "SalesReceiptLine", "", "SalesReceiptLineMod", "", 1, 1, 2);
						salesReceiptLines.LoadFromResponse(codec);
						xml += salesReceiptLines.BuildXml(1);
						break;
					case 3:
						var invoiceLines = new ReferenceRequestList(this, "InvoiceLine", "", "InvoiceLineMod", "", 1, 1, 2);
						invoiceLines.LoadFromResponse(codec);
						xml += invoiceLines.BuildXml(1);
						break;
					case 1:
						var creditMemoLines = new ReferenceRequestList(this, "CreditMemoLine", "", "CreditMemoLineMod", "", 1, 1, 2);
						creditMemoLines.LoadFromResponse(codec);
						xml += creditMemoLines.BuildXml(1);
						break;
					default:
						var itemLines = new KeyedRequestList(this, "ItemLine", "", "ItemLineMod", "", 1, 1, 2);
						itemLines.LoadFromResponse(codec);
						xml += itemLines.BuildXml(1);
						break;
				}

			}

			xml += GetGroupCloseTag();
			return xml;
		}

		/// <summary>
		/// Parses a group element and walks its direct children by name. It then picks GroupType
		/// and finally loads the lines.
		/// </summary>
		public void AddDataExt(String xml)
		{
			XmlTextCodec codec = new XmlTextCodec();
			codec.Dq(true);
			codec.Parse(xml);
			// After SetXPath, codec.bcf is taken as the current element, and its name is later
			// matched for the group type.
			codec.SetXPath("/[1]");
			QbRequestItem root = codec.bcf;
			String rootName = root.GetName();		//root name
			ItemList children = root.Children;
			for (int index = 0; index < children.Count; index++)
			{
				QbRequestItem child = (QbRequestItem)children[index];
				String name = child.GetName();
				if (name.Equals("TxnLineID"))
				{
					BuildGetQuery(child.GetName());
				}
				else if (name.Equals("Quantity"))
				{
					Quantity.AddItem(child.GetName());
				}
				else if (name.Equals("UnitOfMeasure"))
				{
					UnitOfMeasure = child.GetName();
				}
				else if (name.Equals("TotalAmount"))
				{
					TotalAmount = child.GetName();
				}
				else if (name.Equals("Desc"))
				{
					SetDescription(child.GetName());
				}
				else if (name.Equals("ItemGroupRef"))
				{
					// The reference is filled from the codec's secondary text of the child
					// element.
					ItemGroupRef.AddItem(codec.GetSecondaryText(child));
				}
			}

			Quantity.SetAssignEvenIfUsed(false);
			// Uses ordinal prefix matching on the root name. For example, InvoiceLineGroupRet
			// gives 3, and any unmatched root gives 0.
			if (rootName.StartsWith("PurchaseOrderLineGroup", StringComparison.Ordinal))
				SetGroupType(4);
			else if (rootName.StartsWith("EstimateLineGroup", StringComparison.Ordinal))
				SetGroupType(2);
			else if (rootName.StartsWith("SalesOrderLineGroup", StringComparison.Ordinal))
				SetGroupType(5);
			else if (rootName.StartsWith("SalesReceiptLineGroup", StringComparison.Ordinal))
				SetGroupType(6);
			else if (rootName.StartsWith("InvoiceLineGroup", StringComparison.Ordinal))
				SetGroupType(3);
			else if (rootName.StartsWith("CreditMemoLineGroup", StringComparison.Ordinal))
				SetGroupType(1);
			else
				SetGroupType(0);
			// Runs after SetGroupType so CreateItem copies the right list and target names onto
			// each new line.
			ItemLines.LoadFromResponse(codec);
		}

		/// <summary>
		/// Each property accepts two query names, one with an ItemLine prefix and one with a
		/// LineItems prefix. An index outside the line list returns an empty string. A successful
		/// set also returns an empty string, and queries not matched here go to the base class.
		/// </summary>
		protected internal override String HandleSpecialField(RequestReader query)
		{
			// Get only. This branch reads the invoiced amount of the line at the query index.
			if (query.Matches("LineItems.InvoicedAmount") && query.IsGet())
			{
				return ((ItemLine3)ItemLines.GetItems()[query.GetIndex()]).GetInvoicedAmount();
			}

			if (query.Matches("ItemLineInventorySiteName") || query.Matches("LineItems.InventorySiteName"))
			{
				var index = query.GetIndex();
				if (index >= 0 && index < ItemLines.GetItems().Count)
				{
					var line = (ItemLine2)ItemLines.GetItems()[index];
					if (query.IsGet())
						return line.GetInventorySiteName();

					line.SetInventorySiteName(query.GetValue());
				}

				return "";
			}

			if (query.Matches("ItemLineInventorySiteId") || query.Matches("LineItems.InventorySiteId"))
			{
				var index = query.GetIndex();
				if (index >= 0 && index < ItemLines.GetItems().Count)
				{
					var line = (ItemLine2)ItemLines.GetItems()[index];
					if (query.IsGet())
						return line.GetInventorySiteRef();

					line.SetInventorySiteRef(query.GetValue());
				}

				return "";
			}

			if (query.Matches("ItemLineInventorySiteLocationName") || query.Matches("LineItems.InventorySiteLocationName"))
			{
				var index = query.GetIndex();
				if (index >= 0 && index < ItemLines.GetItems().Count)
				{
					var line = (ItemLine2)ItemLines.GetItems()[index];
					if (query.IsGet())
						return line.GetInventorySiteLocationName();

					line.SetNote(query.GetValue());
				}

				return "";
			}

			if (query.Matches("ItemLineInventorySiteLocationId") || query.Matches("LineItems.InventorySiteLocationId"))
			{
				var index = query.GetIndex();
				if (index >= 0 && index < ItemLines.GetItems().Count)
				{
					var line = (ItemLine2)ItemLines.GetItems()[index];
					if (query.IsGet())
						return line.BuildXmlText();

					line.SetInventorySiteLocationId(query.GetValue());
				}

				return "";
			}

			if (query.Matches("ItemLineSerialNumber") || query.Matches("LineItems.SerialNumber"))
			{
				var index = query.GetIndex();
				if (index >= 0 && index < ItemLines.GetItems().Count)
				{
					var line = (ItemLine2)ItemLines.GetItems()[index];
					if (query.IsGet())
						return line.GetSerialNumber();

					line.SetSerialNumber(query.GetValue());
				}

				return "";
			}

			if (query.Matches("ItemLineLotNumber") || query.Matches("LineItems.LotNumber"))
			{
				var index = query.GetIndex();
				if (index >= 0 && index < ItemLines.GetItems().Count)
				{
					var line = (ItemLine2)ItemLines.GetItems()[index];
					if (query.IsGet())
						return line.GetLotNumber();

					line.SetLotNumber(query.GetValue());
				}

				return "";
			}

			// Part number and received quantity are get-only. Each builds a PurchaseOrderLine from
			// the line's value and reads it through IsAssembly or GetForceFullAddress.
			if ((query.Matches("ItemLinePartNumber") || query.Matches("LineItems.PartNumber")) && query.IsGet())
			{
				var index = query.GetIndex();
				if (index >= 0 && index < ItemLines.GetItems().Count)
				{
					var purchaseLine = new PurchaseOrderLine(((ItemLine2)ItemLines.GetItems()[index]).GetValue());
					return purchaseLine.IsAssembly();
				}

				return "";
			}

			if ((query.Matches("ItemLineReceivedQuantity") || query.Matches("LineItems.ReceivedQuantity")) && query.IsGet())
			{
				var index = query.GetIndex();
				if (index >= 0 && index < ItemLines.GetItems().Count)
				{
					var purchaseLine = new PurchaseOrderLine(((ItemLine2)ItemLines.GetItems()[index]).GetValue());
					return purchaseLine.GetForceFullAddress();
				}

				return "";
			}

			return base.HandleSpecialField(query);
		}

	}

	/// <summary>
	/// Linked transaction aggregate with six child fields. Every child is built with the same 2, 2,
	/// 0 modes.
	/// </summary>
	internal sealed class LinkedTxn: AddModAggregate, ICloneable

	{
		internal StringField TxnId;
		internal StringField TxnType;
		internal DateField TxnDate;
		internal StringField RefNumber;
		internal StringField LinkType;
		internal CurrencyField Amount;

		public LinkedTxn() : base()
		{
			Reset("LinkedTxn", 1, 1, 2);

		}

		/// <summary>
		/// Resets with the LinkedTxn name, then loads the fragment.
		/// </summary>
		public LinkedTxn(String text) : base()
		{
			Reset("LinkedTxn", 1, 1, 2);
			AddItem(text);
		}

		/// <summary>
		/// Shallow copy: the clone shares its child fields with the original.
		/// </summary>
		public Object Clone()
		{

			return MemberwiseClone();
		}

		protected internal override void OnInitialize()
		{
			base.OnInitialize();
			TxnId = new StringField(null, "", "TxnId", "TxnID", 2, 2, 0);
			TxnType = new StringField(null, "", "TxnType", "TxnType", 2, 2, 0);
			TxnDate = new DateField(null, "", "TxnDate", "TxnDate", 2, 2, 0);
			RefNumber = new StringField(null, "", "RefNumber", "RefNumber", 2, 2, 0);
			LinkType = new StringField(null, "", "LinkType", "LinkType", 2, 2, 0);
			Amount = new CurrencyField(null, "", "Amount", "Amount", 2, 2, 0);
			ChildCount = 0;
			// Exactly six children are added, filling the array.
			Children = new QbField[6];
			Children[ChildCount++] = TxnId;
			 Children[ChildCount++] = TxnType;
			 Children[ChildCount++] = TxnDate;
			 Children[ChildCount++] = RefNumber;
			 Children[ChildCount++] = LinkType;
			 Children[ChildCount++] = Amount;
		}

		public String GetTxnId()
		{
			return TxnId.GetValue();
		}

		/// <summary>
		/// These accessors read one field each: GetForceFullAddress reads TxnType, GetState reads
		/// TxnDate, GetIndex reads RefNumber and IsAssembly reads Amount.
		/// </summary>
		public String GetForceFullAddress()
		{
			return TxnType.GetValue();
		}

		public String GetState()
		{
			return TxnDate.GetValue();
		}

		public String GetIndex()
		{
			return RefNumber.GetValue();
		}

		public String GetLinkType()
		{
			return LinkType.GetValue();
		}

		public String IsAssembly()
		{
			return Amount.GetAmount();
		}
	}
}
