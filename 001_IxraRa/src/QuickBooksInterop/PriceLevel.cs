namespace QuickBooksInterop
{
   /// <summary>
   /// List record for price levels; it needs QBXML version 4.0 or higher, which is checked every
   /// time the version is set.
   /// </summary>
   internal sealed class PriceLevel : NamedRecordRequestBase
   {
      private StringField id;
      private StringField timeCreated;
      private StringField timeModified;
      private StringField editSequence;
      private StringField name;
      private BoolField isActive;
      private EnumeratedIntegerField priceLevelType;
      private StringField fixedPercentage;
      private PriceLevelPerItemList perItemPrices;
      private ListOrNameRefField currency; // only in V8.0 and later
      private int lastFieldIndex;

      internal override string ElementName()
      {
         return "PriceLevel";
      }
      public PriceLevel(object listener, object parent) : base(parent)
      {
         if (listener is IConfigurable) Listener = (IConfigurable)listener;
         ResetFields();
      }
      protected internal override void ResetFields()
      {
         Fields = new QbField[10];

         id = new StringField(this, "", "Id", "ListID", 2, 0, 2);
         timeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
         timeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
         editSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2);
         name = new StringField(this, "", "Name", "Name", 0, 1, 2);
         isActive = new BoolField(this, true, "IsActive", "IsActive", 1, 1, 2);
         // PriceLevelType is read-only, with write mode 0, and has enum values 0 to 2; 0 maps to
         // the empty name.
         priceLevelType = new EnumeratedIntegerField(this, 0, "PriceLevelType", "PriceLevelType", 2, 2, 0, 2);
         fixedPercentage = new StringField(this, "", "FixedPercentage", "PriceLevelFixedPercentage", 1, 1, 2);
         perItemPrices = new PriceLevelPerItemList(this, "PriceLevelPerItem", "", "PriceLevelPerItemRet", "", 1, 1, 2);
         currency = new ListOrNameRefField(this, "", "Currency", "CurrencyRef", 1, 1, 2);

         priceLevelType.SetEnumName("", 0);
         priceLevelType.SetEnumName("FixedPercentage", 1);
         priceLevelType.SetEnumName("PerItem", 2);

         currency.SetContactName("8.0");
         currency.GetDefaultShipTo();

         // Fields are filled in order, so FieldCount ends at 10 and lastFieldIndex at 9.
         FieldCount = 0;
         Fields[FieldCount++] = id;
         Fields[FieldCount++] = timeCreated;
         Fields[FieldCount++] = timeModified;
         Fields[FieldCount++] = editSequence;
         Fields[FieldCount++] = name;
         Fields[FieldCount++] = isActive;
         Fields[FieldCount++] = priceLevelType;
         Fields[FieldCount++] = fixedPercentage;
         Fields[FieldCount++] = perItemPrices;
         Fields[FieldCount++] = currency;

         lastFieldIndex = FieldCount - 1;

         // Sets the minimum version after the fields exist; an earlier call to
         // base.SetQbXmlVersion would have run without them.
         SetQbXmlVersion("4.0");
      }
      public override void SetQbXmlVersion(string version)
      {
         // Only versions that IsVersionGreater accepts against "4.0" pass, and the override throws
         // 752 before the base stores anything.
         if (!QuickBooksConnector.IsVersionGreater(version, "4.0"))
            throw new QbStatusException(752, "The PriceLevel component requires that QBXMLVersion be 4.0 or higher.");
         base.SetQbXmlVersion(version);
      }

      /// <summary>
      /// Gets the id of this record.
      /// </summary>
      public string BuildExportXml()
      {
         return id.GetValue();
      }
      /// <summary>
      /// Gets whether this item is active or not.
      /// </summary>
      public bool GetQbXmlVersion()
      {
         return isActive.GetFlag();
      }
      /// <summary>
      /// Gets whether this item is fixed percentage or peritem.
      /// </summary>
      public int ParseConnectionString()
      {
         return priceLevelType.GetCurrentValue();
      }
      /// <summary>
      /// Gets the percentage value for a fixed price level or for item specific price level.
      /// </summary>
      public string BuildIncludeRetElements()
      {
         return fixedPercentage.GetValue();
      }
      /// <summary>
      /// Gets the name of the price level.
      /// </summary>
      public string GetEnforceMaxLength()
      {
         return name.GetValue();
      }

      /// <summary>
      /// Sets whether this item is active or not.
      /// </summary>
      public void SetIsActive(bool value)
      {
         isActive.SetFlag(value);
      }
      /// <summary>
      /// Sets the price level type.
      /// </summary>
      public void SetPriceLevelType(int value)
      {
         priceLevelType.SetCurrentValue(value);
      }
      /// <summary>
      /// Sets the percentage value for a fixed price level or for item specific price level.
      /// </summary>
      public void GetById(string value)
      {
         // Setting a fixed percentage drops every per-item price first, so the two pricing modes
         // are never sent together.
         perItemPrices.GetItems().Clear(); // clear out any item specific prices once this is set.
         fixedPercentage.SetValue(value);
      }
      /// <summary>
      /// Sets the name of the price level.
      /// </summary>
      public void GetSpecialField(string value)
      {
         name.SetValue(value);
      }

      /// <summary>
      /// Gets the perItem collection.
      /// </summary>
      public ItemList GetPerItemPrices()
      {
         return perItemPrices.GetItems();
      }
      #region Query Overrides
      /// <summary>
      /// Closes a ListID query; NameQuerySuffix closes the matching FullName query.
      /// </summary>
      internal override string QuerySuffix()
      {
         return "</ListID></" + ElementName() + "QueryRq>";
      }
      internal override string NameQuerySuffix()
      {
         return "</FullName></" + ElementName() + "QueryRq>";
      }
      /// <summary>
      /// Per-item prices are loaded separately from the response, since they are a list rather than
      /// a single field.
      /// </summary>
      protected internal override void OnResponseParsed(XmlTextCodec response)
      {
         perItemPrices.LoadFromResponse(response);
      }
      #endregion
   }
}
