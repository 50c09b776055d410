using System;
using System.Web;

namespace QuickBooksInterop
{
   /// <summary>
   /// One item price within a price level. The setters keep the pricing options mutually exclusive:
   /// a custom price, a custom percent, or an adjustment relative to a base.
   /// </summary>
   internal sealed class PriceLevelPerItem : AddModAggregate, System.ICloneable
   {
      /// <summary>
      /// Constructs a new PriceLevelPerItem object.
      /// </summary>
      public PriceLevelPerItem()
      {
         Reset("PriceLevelPerItem", 1, 1, 2);
      }
      /// <summary>
      /// Constructs a new PriceLevelPerItem object.
      /// </summary>
      /// <param name="elementName">a string that represents this class's xml element name.</param>
      public PriceLevelPerItem(string elementName)
      {
         Reset("PriceLevelPerItem", 1, 1, 2);
         AddItem(elementName);
      }

      /// <summary>
      /// The tag name comes from GetLine3, which is the element name given at construction, and the
      /// same tags are used for add and modify.
      /// </summary>
      public override string GetOpenTag()
      {
         return "<" + GetLine3() + ">";
      }
      public override string GetCloseTag()
      {
         return "</" + GetLine3() + ">";
      }
      public override string GetOpenModTag()
      {
         return GetOpenTag();
      }
      public override string GetCloseModTag()
      {
         return GetCloseTag();
      }

      public object Clone()
      {
         return MemberwiseClone();
      }

      internal ListOrNameRefField ItemRef;
      internal CurrencyField CustomPrice;
      internal FloatField CustomPricePercent;
      internal FloatField AdjustPercentage;
      internal EnumeratedIntegerField AdjustRelativeTo;

      protected internal override void OnInitialize()
      {
         // The child fields are created with a null owner, and ItemRef has read mode 0.
         ItemRef = new ListOrNameRefField(null, "", "Item", "ItemRef", 1, 0, 2);
         CustomPrice = new CurrencyField(null, "", "CustomPrice", "CustomPrice", 1, 1, 2);
         CustomPricePercent = new FloatField(null, "", "CustomPricePercent", "CustomPricePercent", 1, 1, 2);
         this.AdjustPercentage = new FloatField(null, "", "AdjustPercentage", "AdjustPercentage", 2, 1, 1);
         AdjustRelativeTo = new EnumeratedIntegerField(null, 0, "AdjustRelativeTo", "AdjustRelativeTo", 2, 1, 1, 3);
         AdjustRelativeTo.SetEnumName("", 0);
         AdjustRelativeTo.SetEnumName("StandardPrice", 1);
         AdjustRelativeTo.SetEnumName("Cost", 2);
         AdjustRelativeTo.SetEnumName("CurrentCustomPrice", 3);

         ChildCount = 0;
         Children = new QbField[5];
         Children[ChildCount++] = ItemRef;
         Children[ChildCount++] = CustomPrice;
         Children[ChildCount++] = CustomPricePercent;
         Children[ChildCount++] = this.AdjustPercentage;
         Children[ChildCount++] = AdjustRelativeTo;
      }

      /// <summary>
      /// Throws 201 before building the XML unless CustomPrice or CustomPricePercent has a value,
      /// or AdjustPercentage is set together with an AdjustRelativeTo base.
      /// </summary>
      public override string Evaluate(object context)
      {
         if (!CustomPrice.HasItems() && !CustomPricePercent.HasItems()
            && !(this.AdjustPercentage.HasItems() && AdjustRelativeTo.GetCurrentValue() != 0))
            throw new QbStatusException(201, "You must set the CustomPrice, CustomPricePercent, or AdjustPercentage with AdjustRelativeTo for each PriceLevel item.");
         return base.Evaluate(context);
      }

      /// <summary>
      /// Gets the item name.
      /// </summary>
      public string GetItemListId()
      {
         return ItemRef.GetFullName();
      }
      /// <summary>
      /// Gets the list id of the item name.
      /// </summary>
      public string GetNameIdentifier()
      {
         return ItemRef.GetListId();
      }
      /// <summary>
      /// Gets amount bargained for the item specific price.
      /// </summary>
      public string GetCustomPrice()
      {
         return  CustomPrice.GetAmount();
      }
      /// <summary>
      /// Gets the decimal percentate used for the item-specific price calculation. (Percent / 100). If this is non-null than adjust percentage should be null, adjust relative to should be "".
      /// </summary>
      public string GetForceFullAddress()
      {
         return CustomPricePercent.GetValue();
      }
      /// <summary>
      /// Gets the decimal percentage difference between the bargained price and the rule (if adjustrelativeto is Standard Price,Cost or Current Custom Price)
      /// </summary>
      public string GetAdjustPercentage()
      {
         return this.AdjustPercentage.GetValue();
      }
      /// <summary>
      /// Gets what the adjustment is relative to. 1 = StandardPrice, 2 = Cost, 3 = CurrentCustomPrice.
      /// </summary>
      public int GetDefaultShipTo()
      {
         return AdjustRelativeTo.GetCurrentValue();
      }

      /// <summary>
      /// Sets the list id of the item.
      /// </summary>
      public void SetNameIdentifier(string value)
      {
         ItemRef.SetListId(value);
      }
      /// <summary>
      /// Sets the item name.
      /// </summary>
      public void SetItemFullName(string value)
      {
         ItemRef.SetFullName(value);
      }
      /// <summary>
      /// Sets amount bargained for the item specific price. If this is set than CustomPricePercent should be null and AdjustRelativeTo should be "".
      /// </summary>
      public void SetCustomPrice(string value)
      {
         CustomPrice.SetAmount(value);
         // An empty price clears only the price itself and leaves any percent or adjustment in
         // place.
         if (value.Length == 0)
            return;
         this.AdjustPercentage.AssignFloat("");
         AdjustRelativeTo.SetCurrentValue(0);
         CustomPricePercent.AssignFloat("");
      }
      /// <summary>
      /// Sets decimal percentage used for the item-specific price calculation. (Percent / 100). If this is non-null than adjust percentage should be null, adjust relative to should be "".
      /// </summary>
      public void SetCustomPricePercent(string value)
      {
         // Unlike SetCustomPrice, this clears the other options even when the value is empty.
         CustomPricePercent.AssignFloat(value);
         this.AdjustPercentage.AssignFloat("");
         AdjustRelativeTo.SetCurrentValue(0);
         CustomPrice.SetAmount("");
      }
      /// <summary>
      /// Decimal percentage difference between the bargained price and the rule (if adjustrelativeto is Standard Price,Cost or Current Custom Price)
      /// </summary>
      public void SetAdjustPercentage(string value)
      {
         // AdjustRelativeTo is kept, because the adjustment needs it; only the two custom values
         // are cleared.
         this.AdjustPercentage.AssignFloat(value);
         CustomPrice.SetAmount("");
         CustomPricePercent.AssignFloat("");
      }
      /// <summary>
      /// Sets what the differential percentage is relative to. 1 = StandardPrice, 2 = Cost, 3 = CurrentCustomPrice.
      /// </summary>
      public void SetAdjustRelativeTo(int value)
      {
         // AdjustPercentage is kept alongside the relative-to choice; valid values are 0 to 3,
         // where 0 means none.
         AdjustRelativeTo.SetCurrentValue(value);
         CustomPrice.SetAmount("");
         CustomPricePercent.AssignFloat("");
      }
   }
}
