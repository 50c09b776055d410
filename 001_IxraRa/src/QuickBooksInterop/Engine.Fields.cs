// The field members the request classes call under their other names.
namespace QuickBooksInterop
{
	internal abstract partial class QbField : IDescriptiveObject, IWrapper
	{
		/// <summary>The labels of the parts of this item that hold values.</summary>
		public virtual string[] GetDescriptiveProps()
		{
			// Only a CompositeField has children to report. Any other field returns an empty
			// array.
			System.Collections.Generic.List<string> names = new System.Collections.Generic.List<string>();
			CompositeField composite = this as CompositeField;
			// Skips null slots and children without values. Labels come out in Children order.
			if (composite != null && composite.Children != null)
				for (int i = 0; i < composite.ChildCount; i++)
					if (composite.Children[i] != null && composite.Children[i].HasItems()) names.Add(composite.Children[i].GetLabel());
			return names.ToArray();
		}
		/// <summary>
		/// A field is serialized exactly when it holds items.
		/// </summary>
		public virtual bool GetShouldSerialize() { return HasItems(); }

		/// <summary>The operation the field is being written for while it builds its XML (-1 otherwise).</summary>
		internal int RenderMode { get { return aggregateIndex; } set { aggregateIndex = value; } }
		/// <summary>
		/// RequestType, Operation, MessageMode and RenderMode all read and write the same
		/// aggregateIndex, so setting one changes all four.
		/// </summary>
		internal int RequestType { get { return aggregateIndex; } set { aggregateIndex = value; } }
		internal int Operation { get { return aggregateIndex; } set { aggregateIndex = value; } }
		internal int MessageMode { get { return aggregateIndex; } set { aggregateIndex = value; } }
		/// <summary>
		/// BuildXml and BuildForMode are the same call, and both return what SetState returns for
		/// the given operation.
		/// </summary>
		internal string BuildXml(int operation) { return SetState(operation); }
		internal string BuildForMode(int operation) { return SetState(operation); }
		internal string GetPropertyName() { return GetLabel(); }
		/// <summary>
		/// Hands the parent to SetApplication unchanged.
		/// </summary>
		internal void SetParent(object parent) { SetApplication(parent); }
		internal void Include() { ClearChanged(); }
		/// <summary>Marks a field that is not sent when an online record is modified.</summary>
		internal void SetReferenceOnly() { MarkTimeSet(); }
		/// <summary>
		/// GetStatus and SetStatus read and write the same mode as GetMode and SetMode.
		/// </summary>
		internal int GetStatus() { return GetMode(); }
		internal void SetStatus(int mode) { SetMode(mode); }
	}

	internal partial class StringField
	{
		/// <summary>
		/// SetText and Render both store the value through SetValue.
		/// </summary>
		internal void SetText(string value) { SetValue(value); }
		internal void Render(string value) { SetValue(value); }
	}

	internal sealed partial class AddressBlock
	{
		internal object Context;
	}

	/// <summary>A line of an item group (ItemRef, Quantity) or of an assembly (ItemInventoryRef, Quantity).</summary>
	internal sealed class ItemLineInfo : AddModAggregate, System.ICloneable
	{
		/// <summary>
		/// Created in OnInitialize. SetAssembly and the ID/name accessors dereference it.
		/// </summary>
		internal ListOrNameRefField ItemRef;
		internal FloatField Quantity;
		public ItemLineInfo() { Reset("ItemGroupLine", 1, 1, 2); }
		/// <summary>
		/// The assembly flag is applied before AddItem, so the reference element's name is already
		/// chosen when the text is loaded.
		/// </summary>
		public ItemLineInfo(string text, bool assembly) { Reset("ItemGroupLine", 1, 1, 2); SetAssembly(assembly); AddItem(text); }
		protected internal override void OnInitialize()
		{
			// Base initialization runs first, then Children is replaced with this line's own two
			// fields.
			base.OnInitialize();
			ItemRef = new ListOrNameRefField(null, "", "Item", "ItemRef", 1, 1, 2);
			Quantity = new FloatField(null, "", "Quantity", "Quantity", 1, 1, 2);
			// ChildCount is reset before filling, so re-initialization does not pile up entries.
			// The array holds exactly two slots, and ItemRef comes first, which fixes the order
			// GetDescriptiveProps reports.
			ChildCount = 0;
			Children = new QbField[2];
			Children[ChildCount++] = ItemRef;
			Children[ChildCount++] = Quantity;
		}
		/// <summary>
		/// Switches only the element name ItemRef writes under; the ID and name it holds are
		/// untouched.
		/// </summary>
		public void SetAssembly(bool assembly) { ItemRef.SetLine2(assembly ? "ItemInventoryRef" : "ItemRef"); }
		/// <summary>
		/// MemberwiseClone is shallow, so a clone shares its ItemRef and Quantity objects with the
		/// original, and changing one changes the other.
		/// </summary>
		public object Clone() { return MemberwiseClone(); }
		internal string GetItemId() { return ItemRef.GetListId(); }
		internal string GetItemName() { return ItemRef.GetFullName(); }
		internal void SetItemId(string value) { ItemRef.SetListId(value); }
		internal void SetItemName(string value) { ItemRef.SetFullName(value); }
		internal string GetQuantity() { return Quantity.GetValue(); }
		/// <summary>
		/// The text goes through SetFloatValue on Quantity.
		/// </summary>
		internal void SetQuantity(string value) { Quantity.SetFloatValue(value); }
	}

	internal partial class XmlRequestBase
	{
	}

	internal partial class RequestListBase
	{
		/// <summary>
		/// Hides the inherited member of the same name and exposes the same list as Items, so both
		/// names see every change.
		/// </summary>
		internal new ItemList f { get { return Items; } set { Items = value; } }
	}

	/// <summary>The line fields under the names the line classes use for them.</summary>
	internal partial class ItemLine2
	{
		/// <summary>
		/// ItemRef, itemRef and LineId all alias the single Item field, so assigning through any of
		/// them replaces it for all three.
		/// </summary>
		protected internal ListOrNameRefField ItemRef { get { return Item; } set { Item = value; } }
		protected internal ListOrNameRefField itemRef { get { return Item; } set { Item = value; } }
		protected internal ListOrNameRefField LineId { get { return Item; } set { Item = value; } }
		/// <summary>
		/// Quantity and quantity map to the Description field, not to a separate quantity field.
		/// </summary>
		protected internal StringField Quantity { get { return Description; } set { Description = value; } }
		protected internal StringField quantity { get { return Description; } set { Description = value; } }
		protected internal ListOrNameRefField classRef { get { return ClassRef; } set { ClassRef = value; } }
		protected internal CurrencyField amount { get { return Amount; } set { Amount = value; } }
		protected internal ListOrNameRefField inventorySiteLocation { get { return InventorySiteLocation; } set { InventorySiteLocation = value; } }
		protected internal StringField serialNumber { get { return SerialNumber; } set { SerialNumber = value; } }
		protected internal StringField lotNumber { get { return LotNumber; } set { LotNumber = value; } }
		/// <summary>
		/// SalesTaxCodeRef and salesTaxCode both alias SalesTaxCode.
		/// </summary>
		protected internal ListOrNameRefField SalesTaxCodeRef { get { return SalesTaxCode; } set { SalesTaxCode = value; } }
		protected internal ListOrNameRefField salesTaxCode { get { return SalesTaxCode; } set { SalesTaxCode = value; } }
		protected internal ListOrNameRefField CustomerRef { get { return Customer; } set { Customer = value; } }
		protected internal ListOrNameRefField OverrideItemAccountRef { get { return OverrideItemAccount; } set { OverrideItemAccount = value; } }
		/// <summary>
		/// Group ID and name are read and written through listRef.
		/// </summary>
		internal string GetGroupId() { return listRef.GetListId(); }
		internal void SetGroupId(string value) { listRef.SetListId(value); }
		internal void SetGroupName(string value) { listRef.SetFullName(value); }
		/// <summary>
		/// Forwards to the item-account setters, so these names and SetOverrideItemAccountId/Name
		/// change the same data.
		/// </summary>
		internal void SetOverrideAccountId(string value) { SetOverrideItemAccountId(value); }
		internal void SetOverrideAccountName(string value) { SetOverrideItemAccountName(value); }
		internal string GetTaxCodeId() { return SalesTaxCode.GetListId(); }
		internal void SetTaxCodeName(string value) { SetSalesTaxCodeName(value); }
		/// <summary>
		/// Hides the inherited member of the same name and maps to BillableStatus.
		/// </summary>
		protected internal new EnumeratedIntegerField f { get { return BillableStatus; } set { BillableStatus = value; } }
	}
	/// <summary>A wrapper with no descriptive properties, always serialized, with nothing to dispose.</summary>
	internal abstract class PlainWrapper : IDescriptiveObject, IWrapper, System.IDisposable
	{
		/// <summary>
		/// Returns a new empty array on each call, so callers may keep or modify it.
		/// </summary>
		public string[] GetDescriptiveProps() { return new string[0]; }
		/// <summary>
		/// Always true, even though there are no properties to show.
		/// </summary>
		public bool GetShouldSerialize() { return true; }
		/// <summary>
		/// Does nothing, so calling it any number of times is harmless.
		/// </summary>
		public void Dispose() { }
	}
	internal sealed partial class AuthCredentials : PlainWrapper { }
	internal sealed partial class PurchaseInfo : PlainWrapper { }
	internal sealed partial class ResponseItem : PlainWrapper { }
	internal sealed partial class ItemSalesTax : PlainWrapper { }

	/// <summary>The sales line fields under the names the line wrappers use.</summary>
	internal partial class SalesItemLine
	{
		/// <summary>
		/// The ID and full-name accessors both go through the PriceLevel reference.
		/// </summary>
		internal string GetPriceLevelId() { return PriceLevel.GetListId(); }
		internal string GetPriceLevelName() { return PriceLevel.GetFullName(); }
		internal void SetPriceLevelId(string value) { PriceLevel.SetListId(value); }
		internal void SetPriceLevelName(string value) { PriceLevel.SetFullName(value); }
		/// <summary>
		/// Rate is read with GetAmount, while RatePercent, ServiceDate and Other1 use GetValue.
		/// </summary>
		internal string GetRate() { return Rate.GetAmount(); }
		internal string GetRatePercent() { return RatePercent.GetValue(); }
		internal string GetServiceDate() { return ServiceDate.GetValue(); }
		internal string GetOther1() { return Other1.GetValue(); }
		/// <summary>
		/// Writes through AssignValue rather than SetValue.
		/// </summary>
		internal void SetOther2(string value) { Other2.AssignValue(value); }

	}
	internal sealed partial class QwcFileSettings : PlainWrapper { }
}

namespace QuickBooksInterop
{
	/// <summary>The search criteria under the names the search request reads them by.</summary>
	internal sealed partial class AccountRecord
	{
		/// <summary>
		/// Every setter in this class stores null as an empty string. Each getter returns the
		/// backing field as it stands.
		/// </summary>
		internal string GetModifiedDateStart() { return dateTimeFrom; }
		internal void SetModifiedDateStart(string value) { dateTimeFrom = value ?? ""; }
		internal string GetModifiedDateEnd() { return dateTimeTo; }
		internal void SetModifiedDateEnd(string value) { dateTimeTo = value ?? ""; }
		internal string GetTransactionStartDate() { return dateFrom; }
		internal void SetTransactionStartDate(string value) { dateFrom = value ?? ""; }
		internal string GetTransactionEndDate() { return dateTo; }
		internal void SetTransactionEndDate(string value) { dateTo = value ?? ""; }
		internal string GetDate() { return dateTimeValue; }
		internal void SetDate(string value) { dateTimeValue = value ?? ""; }
		internal string GetTotalBalance() { return amount1; }
		internal void SetTotalBalance(string value) { amount1 = value ?? ""; }
		internal string GetTotalBalanceMinimum() { return amount2; }
		internal void SetTotalBalanceMinimum(string value) { amount2 = value ?? ""; }
		internal string GetTotalBalanceMaximum() { return amount3; }
		internal void SetTotalBalanceMaximum(string value) { amount3 = value ?? ""; }
		/// <summary>
		/// The text1 to text14 fields back fourteen separate criteria, one field each; no two
		/// criteria share a field.
		/// </summary>
		internal string GetEntityId() { return text1; }
		internal void SetEntityId(string value) { text1 = value ?? ""; }
		internal string GetFullName() { return text2; }
		internal void SetFullName(string value) { text2 = value ?? ""; }
		internal string GetRefNumber() { return text3; }
		internal void SetRefNumber(string value) { text3 = value ?? ""; }
		internal string GetDeletionType() { return text4; }
		internal void SetDeletionType(string value) { text4 = value ?? ""; }
		internal string GetNameRangeStart() { return text5; }
		internal void SetNameRangeStart(string value) { text5 = value ?? ""; }
		internal string GetNameRangeEnd() { return text6; }
		internal void SetNameRangeEnd(string value) { text6 = value ?? ""; }
		internal string GetRefNumberRangeStart() { return text7; }
		internal void SetRefNumberRangeStart(string value) { text7 = value ?? ""; }
		internal string GetRefNumberRangeEnd() { return text8; }
		internal void SetRefNumberRangeEnd(string value) { text8 = value ?? ""; }
		internal string GetRefNumberStartsWith() { return text9; }
		internal void SetRefNumberStartsWith(string value) { text9 = value ?? ""; }
		internal string GetRefNumberEndsWith() { return text10; }
		internal void SetRefNumberEndsWith(string value) { text10 = value ?? ""; }
		internal string GetRefNumberContains() { return text11; }
		internal void SetRefNumberContains(string value) { text11 = value ?? ""; }
		internal string GetNameStartsWith() { return text12; }
		internal void SetNameStartsWith(string value) { text12 = value ?? ""; }
		internal string GetNameEndsWith() { return text13; }
		internal void SetNameEndsWith(string value) { text13 = value ?? ""; }
		internal string GetNameContains() { return text14; }
		internal void SetNameContains(string value) { text14 = value ?? ""; }
		/// <summary>
		/// Each pairN field pair holds an ID in pairNFirst and a full name in pairNSecond for one
		/// reference: item, class, account and currency in turn.
		/// </summary>
		internal string GetItemListID() { return pair1First; }
		internal void SetItemListID(string value) { pair1First = value ?? ""; }
		internal string GetItemFullName() { return pair1Second; }
		internal void SetItemFullName(string value) { pair1Second = value ?? ""; }
		internal string GetClassID() { return pair2First; }
		internal void SetClassID(string value) { pair2First = value ?? ""; }
		internal string GetClass() { return pair2Second; }
		internal void SetClass(string value) { pair2Second = value ?? ""; }
		internal string GetAccountListID() { return pair3First; }
		internal void SetAccountListID(string value) { pair3First = value ?? ""; }
		internal string GetAccountFullName() { return pair3Second; }
		internal void SetAccountFullName(string value) { pair3Second = value ?? ""; }
		internal string GetCurrencyRefListId() { return pair4First; }
		internal void SetCurrencyRefListId(string value) { pair4First = value ?? ""; }
		internal string GetCurrencyRefFullName() { return pair4Second; }
		internal void SetCurrencyRefFullName(string value) { pair4Second = value ?? ""; }
	}
}
