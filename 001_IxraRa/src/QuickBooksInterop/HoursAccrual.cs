/*
 * Models QuickBooks request records as sets of typed field objects: an hours-accrual aggregate,
 * estimate and invoice transactions with their line collections and line items, expense lines, and
 * a checksum helper. Each record creates its field objects in OnInitialize or ResetFields and
 * stores them at fixed positions in a Children or Fields array, and that slot order is the layout
 * the base types work from. The public getters and setters are thin forwards to one field object
 * each, exchanging values as strings, ints or bools. HandleSpecialField intercepts property names
 * read from a RequestReader, answers or stores some of them directly, and passes every other name
 * to the base implementation. Line collections build their line objects through CreateItem, one
 * per item name.
 */
using System;

namespace QuickBooksInterop
{
    /// <summary>
    /// An aggregate of seven accrual fields (hours available, accrual period, hours accrued,
    /// maximum hours, yearly reset flag, hours used and accrual start date) nested inside a larger
    /// request and exposed through string, int and bool accessors.
    /// </summary>
    internal sealed class HoursAccrual : XmlRequestBase, System.ICloneable
    {
        /// <summary>
        /// These seven references are assigned only in OnInitialize. Every accessor below reads or
        /// writes one of them, so OnInitialize must have run before any accessor is called.
        /// </summary>
        private DurationField hoursAvailable;
        private EnumeratedIntegerField accrualPeriod;
        private DurationField hoursAccrued;
        private DurationField maximumHours;
        private BoolField hoursResetEachYear;
        private DurationField hoursUsed;
        private DateField accrualStartDate;

        /// <summary>
        /// The parameterless form names the aggregate "Hours" through Reset. The six-argument
        /// constructor below leaves all setup to the base type instead.
        /// </summary>
        public HoursAccrual() : base()
        {
            this.Reset("Hours", 1, 1, 2);
        }

        #region ICloneable Members
        internal bool IsEnabled = false;
        /// <summary>
        /// Passes every argument unchanged to the base constructor and adds nothing of its own, so
        /// the name and modes come entirely from the caller.
        /// </summary>
        public HoursAccrual(object owner, string name, string xmlName, int addMode, int modMode, int queryMode)
            : base(owner, name, xmlName, addMode, modMode, queryMode)
        {
        }
        /// <summary>
        /// MemberwiseClone makes a shallow copy. The clone and the original share the same field
        /// objects, so writing through one copy's setters changes the values seen by the other.
        /// </summary>
        public object Clone()
        {
            return this.MemberwiseClone();
        }

        #endregion
        /// <summary>
        /// Creates the seven field objects with a null owner and registers them as children. Their
        /// slot order is the order HasItems walks.
        /// </summary>
        protected internal override void OnInitialize()
        {

            this.hoursAvailable = new DurationField(null, 0, "HoursAvailable", "HoursAvailable", 1, 1, 2);
            this.accrualPeriod = new EnumeratedIntegerField(null, 0, "AccrualPeriod", "AccrualPeriod", 1, 0, 2, 3);
            this.hoursAccrued = new DurationField(null, 0, "HoursAccrued", "HoursAccrued", 1, 1, 2);
            this.maximumHours = new DurationField(null, 0, "MaximumHours", "MaximumHours", 1, 1, 2);
            this.hoursResetEachYear = new BoolField(null, false, "HoursResetEachYear", "IsResettingHoursEachNewYear", 1, 0, 2);
            this.hoursUsed = new DurationField(null, 0, "HoursUsed", "HoursUsed", 1, 1, 2);
            this.accrualStartDate = new DateField(null, "", "AccrualStartDate", "AccrualStartDate", 1, 1, 2);
            // Maps integer codes to names for accrualPeriod: 0 to an empty name, then 1 to
            // BeginningOfYear, 2 to EveryHourOnPaycheck and 3 to EveryPaycheck. GetAccrualPeriod
            // and SetAccrualPeriod work with these integer codes, not the names.
            this.accrualPeriod.SetEnumName("", 0);
            this.accrualPeriod.SetEnumName("BeginningOfYear", 1);
            this.accrualPeriod.SetEnumName("EveryHourOnPaycheck", 2);
            this.accrualPeriod.SetEnumName("EveryPaycheck", 3);
            // Only hoursUsed and accrualStartDate receive the "5.0" string through SetContactName.
            // The other five fields receive no such call here.
            this.hoursUsed.SetContactName("5.0");
            this.accrualStartDate.SetContactName("5.0");
            // The array size, ChildCount and the number of filled slots must all stay at 7.
            // HasItems loops up to ChildCount and reads every slot below it, so adding a field
            // means growing all three together.
            this.Children = new QbField[7];
            ChildCount = 7;
            this.Children[0] = hoursAvailable;
            this.Children[1] = accrualPeriod;
            this.Children[2] = hoursAccrued;
            this.Children[3] = maximumHours;
            this.Children[4] = hoursResetEachYear;
            this.Children[5] = hoursUsed;
            this.Children[6] = accrualStartDate;

        }

        /// <summary>
        /// Returns the integer code, not the name. For example, an accrual set to
        /// EveryHourOnPaycheck reads back as 2, following the names registered in OnInitialize.
        /// </summary>
        public int GetAccrualPeriod()
        {
            return accrualPeriod.GetCurrentValue();
        }

        public string GetAccrualStartDate()
        {
            return accrualStartDate.GetValue();
        }

        /// <summary>
        /// Duration values leave this class as colon-format strings produced by ToColonFormat, and
        /// the matching setters below parse the same format back in through SetFromColonFormat.
        /// </summary>
        public string GetHoursAccrued()
        {
            return hoursAccrued.ToColonFormat();
        }

        /// <summary>
        /// Despite its name, this returns hoursAvailable in colon format, the read counterpart of
        /// SetHoursAvailable.
        /// </summary>
        public string IsSimplified()
        {
            return hoursAvailable.ToColonFormat();
        }

        public string GetMaximumHours()
        {
            return maximumHours.ToColonFormat();
        }

        /// <summary>
        /// Returns the yearly-reset flag held by hoursResetEachYear, the same flag that
        /// SetAssignEvenIfUsed writes.
        /// </summary>
        public bool GetLine2()
        {
            return hoursResetEachYear.GetFlag();
        }

        /// <summary>
        /// Returns hoursUsed in colon format, the read counterpart of SetHoursUsed.
        /// </summary>
        public string GetDefaultValue()
        {
            return hoursUsed.ToColonFormat();
        }

        public void SetAccrualPeriod(int value)
        {
            accrualPeriod.AssignInt(value);
        }

        /// <summary>
        /// Writes the accrual start date string. GetAccrualStartDate reads the same field back.
        /// </summary>
        public void SetValue(string value)
        {
            accrualStartDate.SetValue(value);
        }

        public void SetHoursAccrued(string value)
        {
            hoursAccrued.SetFromColonFormat(value);
        }

        public void SetHoursAvailable(string value)
        {
            hoursAvailable.SetFromColonFormat(value);
        }

        public void SetMaximumHours(string value)
        {
            maximumHours.SetFromColonFormat(value);
        }

        public void SetHoursUsed(string value)
        {
            hoursUsed.SetFromColonFormat(value);
        }

        /// <summary>
        /// Writes the yearly-reset flag but skips the SetFlag call when asked to store false while
        /// the flag is already false. For example, flag false and value false returns early; flag
        /// false and value true calls SetFlag(true); flag true and value false calls
        /// SetFlag(false). A value of true always reaches SetFlag.
        /// </summary>
        public void SetAssignEvenIfUsed(bool value)
        {
            if ((!value) && (hoursResetEachYear.GetFlag() == value))
                return;
            hoursResetEachYear.SetFlag(value);
        }
        /// <summary>
        /// Reports true as soon as any of the first ChildCount children reports items, and false
        /// when none does, including when ChildCount is 0.
        /// </summary>
        internal override bool HasItems()
        {
            for (int i = 0; i < ChildCount; i++)
            {
                if (this.Children[i].HasItems())
                    return true;
            }

            return false;
        }
    }

    /// <summary>
    /// A line list for estimates whose items are always created as EstimateLineItem objects.
    /// Estimate2.HandleSpecialField relies on that when it casts the list entries.
    /// </summary>
    internal sealed class EstimateLineCollection : RequestListBase
    {
        internal EstimateLineCollection(object owner, string itemName, string groupName, string retName, string groupRetName, int addMode, int modMode, int queryMode)
            : base(owner, itemName, groupName, retName, groupRetName, addMode, modMode, queryMode)
        {
        }

        /// <summary>
        /// Adds one new EstimateLineItem built from the given name to the end of Items.
        /// </summary>
        public override void CreateItem(string name)
        {
            this.Items.Add(new EstimateLineItem(name));
        }
    }

    /// <summary>
    /// An estimate transaction made of 38 field objects in a fixed Fields layout. It adds named
    /// accessors and special-field handling for the transaction id, linked transactions, shipping
    /// address and per-line values.
    /// </summary>
    internal sealed class Estimate2 : LineItemTransactionRequest
    {

        /// <summary>
        /// Named handles to the field objects created in ResetFields. Each one is also stored in
        /// Fields, so a value written through a handle is the same value the Fields-based code
        /// sees.
        /// </summary>
        internal StringField TransactionId;
        internal StringField TimeCreated;
        internal StringField TimeModified;
        internal StringField EditSequence;
        internal IntegerField TransactionNumber;
        internal ListOrNameRefField CustomerRef;
        internal StringField RefNumber;
        internal DateField TransactionDate;
        internal DateField DueDate;
        internal AddressBlock BillingAddress;
        internal AddressBlock ShippingAddress;
        internal CurrencyField TotalAmount;
        internal CurrencyField Subtotal;
        internal ListOrNameRefField TaxItemRef;
        internal CurrencyField SalesTaxTotal;
        internal StringField Memo;
        internal ListOrNameRefField CustomerMessageRef;
        internal ListOrNameRefField SalesRepRef;
        internal ListOrNameRefField CustomerSalesTaxCodeRef;
        internal FloatField SalesTaxPercentage;
        internal StringField FOB;
        internal ListOrNameRefField ClassRef;
        internal StringField PONumber;
        internal ListOrNameRefField TermsRef;
        internal BoolField IsActive;
        internal BoolField IsToBeEmailed;
        internal BoolField IsTaxIncluded;
        internal StringField Other;
        internal AddressBlock BillingAddressBlock;
        internal AddressBlock ShippingAddressBlock;
        internal EstimateLineCollection EstimateLines;
        internal ListOrNameRefField CurrencyRef;

        #region Miscellanous Functions

        /// <summary>
        /// Returns "Estimate" as this transaction's element name.
        /// </summary>
        internal override string ElementName()
        {
            return "Estimate";
        }

        /// <summary>
        /// Points at slot 31 of Fields, the slot ResetFields fills with EstimateLines. Moving the
        /// line collection to another slot requires changing this value as well.
        /// </summary>
        internal override int GetSecondaryLinkIndex()
        {
            return 31;
        }

        /// <summary>
        /// -1 is not a valid index into Fields, so no slot is named as the primary link.
        /// </summary>
        internal override int GetPrimaryLinkIndex()
        {
            return -1;
        }

        /// <summary>
        /// Rebuilds every field object from scratch and assigns all 38 slots, 0 through 37, exactly
        /// once. Any value held by the previous field objects is discarded.
        /// </summary>
        protected internal override void ResetFields()
        {
            // The array length and FieldCount must agree. Every index used in the assignments
            // below has to stay under 38.
            this.Fields = new QbField[38];
            FieldCount = 38;

            // The short name "Id" given here is the name HandleSpecialField rewrites TransactionId
            // to before it hands the request to the base handler.
            this.TransactionId = new StringField(this, "", "Id", "TxnID", 2, 0, 2);
            this.TimeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
            this.TimeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
            this.EditSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2, 16);
            this.TransactionNumber = new IntegerField(this, 0, "TransactionNumber", "TxnNumber", 2, 2, 0);
            this.CustomerRef = new ListOrNameRefField(this, "", "Customer", "CustomerRef", 0, 1, 2);
            this.RefNumber = new StringField(this, "", "RefNumber", "RefNumber", 1, 1, 2, 20);
            this.TransactionDate = new DateField(this, "", "TransactionDate", "TxnDate", 1, 1, 2);
            this.DueDate = new DateField(this, "", "DueDate", "DueDate", 1, 1, 2);
            this.BillingAddress = new AddressBlock(this, "", "BillingAddress", "BillAddress", 1, 1, 2);
            this.ShippingAddress = new AddressBlock(this, "", "ShippingAddress", "ShipAddress", 1, 1, 2);
            this.TotalAmount = new CurrencyField(this, "", "Amount", "TotalAmount", 2, 2, 0);
            this.Subtotal = new CurrencyField(this, "", "Subtotal", "Subtotal", 2, 2, 0);
            this.TaxItemRef = new ListOrNameRefField(this, "", "TaxItem", "ItemSalesTaxRef", 1, 1, 2);
            this.SalesTaxTotal = new CurrencyField(this, "", "SalesTaxTotal", "SalesTaxTotal", 2, 2, 0);
            this.Memo = new StringField(this, "", "Memo", "Memo", 1, 1, 2, 4095);
            this.CustomerMessageRef = new ListOrNameRefField(this, "", "CustomerMessage", "CustomerMsgRef", 1, 1, 2);
            this.SalesRepRef = new ListOrNameRefField(this, "", "SalesRep", "SalesRepRef", 1, 1, 2);
            this.CustomerSalesTaxCodeRef = new ListOrNameRefField(this, "", "CustomerSalesTax", "CustomerSalesTaxCodeRef", 1, 1, 2);
            this.FOB = new StringField(this, "", "FOB", "FOB", 1, 1, 2, 13);
            this.ClassRef = new ListOrNameRefField(this, "", "Class", "ClassRef", 1, 1, 2);
            this.PONumber = new StringField(this, "", "PONumber", "PONumber", 1, 1, 2, 25);
            this.TermsRef = new ListOrNameRefField(this, "", "Terms", "TermsRef", 1, 1, 2);
            this.IsActive = new BoolField(this, true, "IsActive", "IsActive", 1, 1, 2);
            // PrimaryLink, SecondaryLink, RateListener, ExchangeRateField, ExpenseLines and Parent
            // are inherited members. They are created here and placed in slots 33, 34, 35, 30, 7
            // and 32.
            this.PrimaryLink = new CurrencyField(this, "", "Tax1Total", "Tax1Total", 1, 1, 2);
            this.SecondaryLink = new CurrencyField(this, "", "Tax2Total", "Tax2Total", 1, 1, 2);
            this.RateListener = new StringField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
            this.ExchangeRateField = new FloatField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
            this.ExpenseLines = new ListOrNameRefField(this, "", "Template", "TemplateRef", 1, 1, 2);
            // The estimate's line items. The collection is given both item and group element names
            // for requests and for returns.
            this.EstimateLines = new EstimateLineCollection(this, "EstimateLine", "EstimateLineGroup", "EstimateLineRet", "EstimateLineGroupRet", 0, 1, 2);
            // The linked transactions list; GetLinkedTxns returns its items.
            this.Parent = new TextRequestList(this, "LinkedTxn", "", "LinkedTxn", "", 2, 2, 0);
            this.IsToBeEmailed = new BoolField(this, false, "IsToBeEmailed", "IsToBeEmailed", 1, 1, 2);
            this.IsTaxIncluded = new BoolField(this, false, "IsTaxIncluded", "IsTaxIncluded", 1, 1, 2);
            this.Other = new StringField(this, "", "Other", "Other", 1, 1, 2, 29);
            this.BillingAddressBlock = new AddressBlock(this, "", "BillingAddressBlock", "BillAddressBlock", 2, 2, 0);
            this.ShippingAddressBlock = new AddressBlock(this, "", "ShippingAddressBlock", "ShipAddressBlock", 2, 2, 0);
            this.SalesTaxPercentage = new FloatField(this, "", "SalesTaxPercentage", "SalesTaxPercentage", 2, 2, 2);
            this.CurrencyRef = new ListOrNameRefField(this, "", "Currency", "CurrencyRef", 2, 2, 0);

            // Each of these fields is given a marker string through SetContactName. PrimaryLink,
            // SecondaryLink and RateListener also receive a second string through
            // SetFromDecimalHours below.
            PrimaryLink.SetContactName("CA2.0");
            SecondaryLink.SetContactName("CA2.0");
            this.RateListener.SetContactName("CA2.0");
            this.ExpenseLines.SetContactName("3.0");
            IsActive.SetContactName("3.0");
            IsToBeEmailed.SetContactName("6.0");
            IsTaxIncluded.SetContactName("6.0");
            Other.SetContactName("6.0");
            PrimaryLink.SetFromDecimalHours("CA3.0");
            SecondaryLink.SetFromDecimalHours("CA3.0");
            this.RateListener.SetFromDecimalHours("CA3.0");
            this.ExchangeRateField.SetContactName("8.0");
            this.CurrencyRef.SetContactName("8.0");
            // CurrencyRef gets an extra GetDefaultShipTo call after its marker string; its return
            // value is not used here.
            this.CurrencyRef.GetDefaultShipTo();

            // Three fields are tagged "EXCLUDE" through SetNote, while CustomerSalesTaxCodeRef is
            // given the alternate name "CustomerTaxCodeRef" instead.
            this.TaxItemRef.SetNote("EXCLUDE");
            this.SalesTaxTotal.SetNote("EXCLUDE");
            this.CustomerSalesTaxCodeRef.SetNote("CustomerTaxCodeRef");
            this.SalesTaxPercentage.SetNote("EXCLUDE");

            // Slots are assigned by explicit index, not in declaration order, so the index on each
            // line, not the line's position, decides the layout. Each of the 38 indices appears
            // once.
            this.Fields[0] = TransactionId;
            this.Fields[1] = TimeCreated;
            this.Fields[2] = TimeModified;
            this.Fields[3] = EditSequence;
            this.Fields[4] = TransactionNumber;
            this.Fields[5] = CustomerRef;
            this.Fields[9] = RefNumber;
            this.Fields[8] = TransactionDate;
            this.Fields[15] = DueDate;
            // Slot 31 must match the value GetSecondaryLinkIndex returns.
            this.Fields[31] = EstimateLines;
            this.Fields[10] = BillingAddress;
            this.Fields[18] = Subtotal;
            this.Fields[19] = TaxItemRef;
            this.Fields[21] = SalesTaxTotal;
            this.Fields[24] = Memo;
            this.Fields[25] = CustomerMessageRef;
            this.Fields[16] = SalesRepRef;
            this.Fields[13] = PONumber;
            this.Fields[14] = TermsRef;
            this.Fields[28] = CustomerSalesTaxCodeRef;
            this.Fields[20] = SalesTaxPercentage;
            this.Fields[17] = FOB;
            this.Fields[6] = ClassRef;
            this.Fields[22] = TotalAmount;
            this.Fields[23] = CurrencyRef;
            this.Fields[32] = Parent;
            this.Fields[33] = PrimaryLink;
            this.Fields[34] = SecondaryLink;
            this.Fields[35] = RateListener;
            this.Fields[7] = ExpenseLines;
            this.Fields[12] = IsActive;
            this.Fields[26] = IsToBeEmailed;
            this.Fields[27] = IsTaxIncluded;
            this.Fields[30] = ExchangeRateField;
            this.Fields[29] = Other;
            this.Fields[36] = BillingAddressBlock;
            this.Fields[11] = ShippingAddress;
            this.Fields[37] = ShippingAddressBlock;

        }

        #endregion

        #region Constructor
        /// <summary>
        /// The owner is used only as a possible listener, and the connection goes to the base type.
        /// ResetFields runs last so the fields exist before the constructor returns.
        /// </summary>
        public Estimate2(object owner, object connection)
            : base(connection)
        {
            // The listener is set only when the owner implements IQbComponent2. Any other owner,
            // including null, leaves Listener untouched.
            if (owner is IQbComponent2)
                this.Listener = (IQbComponent2)owner;
            ResetFields();
        }

        #endregion

        #region MSH Functions
        /// <summary>
        /// Blocks modification when version 3.0 is not supported, throwing a QbStatusException with
        /// code 752.
        /// </summary>
        protected internal override void RejectUpdate()
        {
            if (this.IsVersionSupported("3.0") == false)
                throw new QbStatusException(752, "QBXMLVersion must be 3.0 or higher to modify Estimates.");
        }

        public string GetTxnId()
        {
            return this.TransactionId.GetValue();
        }

        /// <summary>
        /// GetOutgoingXml and GetProductName read the customer reference: the first returns its
        /// full name, the second its list id.
        /// </summary>
        public string GetOutgoingXml()
        {
            return this.CustomerRef.GetFullName();
        }

        public string GetProductName()
        {
            return this.CustomerRef.GetListId();
        }

        /// <summary>
        /// GetTxnLineId returns the reference number, GetQbXmlVersion the transaction date and
        /// IsExtendedRegion the due date, each as stored strings.
        /// </summary>
        public string GetTxnLineId()
        {
            return this.RefNumber.GetValue();
        }

        public string GetQbXmlVersion()
        {
            return this.TransactionDate.GetValue();
        }

        public string IsExtendedRegion()
        {
            return this.DueDate.GetValue();
        }

        /// <summary>
        /// Returns the billing address serialized by BuildXmlText. SetBillingAddress parses the
        /// same text form back in.
        /// </summary>
        public string BuildIncludeRetElements()
        {
            return this.BillingAddress.BuildXmlText();
        }

        /// <summary>
        /// Returns the shipping address as XML text. HandleSpecialField uses this to answer gets of
        /// "ShippingAddress".
        /// </summary>
        public string GetXPathValue()
        {
            return this.ShippingAddress.BuildXmlText();
        }

        /// <summary>
        /// Returns the subtotal amount string.
        /// </summary>
        public string GetEnforceMaxLength()
        {
            return this.Subtotal.GetAmount();
        }

        /// <summary>
        /// For the tax item, customer message and sales rep pairs, the methods ending in Id return
        /// the reference's full name and those ending in Name return its list id.
        /// </summary>
        public string GetTaxItemId()
        {
            return this.TaxItemRef.GetFullName();
        }

        public string GetTaxItemName()
        {
            return this.TaxItemRef.GetListId();
        }

        public string GetSalesTaxTotal()
        {
            return this.SalesTaxTotal.GetAmount();
        }

        public string GetMemo()
        {
            return this.Memo.GetValue();
        }

        public string GetCustomerMessageId()
        {
            return this.CustomerMessageRef.GetFullName();
        }

        public string GetCustomerMessageName()
        {
            return this.CustomerMessageRef.GetListId();
        }

        public string GetSalesRepId()
        {
            return this.SalesRepRef.GetFullName();
        }

        public string GetSalesRepName()
        {
            return this.SalesRepRef.GetListId();
        }

        public string GetPONumber()
        {
            return this.PONumber.GetValue();
        }

        /// <summary>
        /// For terms the pairing is the other way round from the pairs above: GetTermsName returns
        /// the list id and GetTermsId returns the full name.
        /// </summary>
        public string GetTermsName()
        {
            return this.TermsRef.GetListId();
        }

        public string GetTermsId()
        {
            return this.TermsRef.GetFullName();
        }

        public string GetTotalAmount()
        {
            return this.TotalAmount.GetAmount();
        }

        /// <summary>
        /// Exposes the estimate lines as the transaction's line item collection.
        /// </summary>
        public override ItemList GetLineItemCollection()
        {
            return this.EstimateLines.GetItems();
        }

        public ItemList GetLinkedTxns()
        {
            return this.Parent.GetItems();
        }

        public bool GetIsActive()
        {
            return this.IsActive.GetFlag();
        }

        /// <summary>
        /// AddDataExt stores the customer's full name, and SetCustomerName stores its list id.
        /// </summary>
        public void AddDataExt(string value)
        {
            this.CustomerRef.SetFullName(value);
        }

        public void SetCustomerName(string value)
        {
            this.CustomerRef.SetListId(value);
        }

        /// <summary>
        /// HasXPath writes the reference number, and FindFieldIndex writes the transaction date.
        /// </summary>
        public void HasXPath(string value)
        {
            this.RefNumber.AssignValue(value);
        }

        public void FindFieldIndex(string value)
        {
            this.TransactionDate.AssignValue(value);
        }

        public void SetDueDate(string value)
        {
            this.DueDate.AssignValue(value);
        }

        /// <summary>
        /// Parses address XML text into the billing address block, the inverse of
        /// BuildIncludeRetElements.
        /// </summary>
        public void SetBillingAddress(string value)
        {
            this.BillingAddress.SetFromXmlText(value);
        }

        public void SetShippingAddress(string value)
        {
            this.ShippingAddress.SetFromXmlText(value);
        }

        /// <summary>
        /// GetCustomField writes the tax item's full name, and SetTaxItemName writes its list id.
        /// </summary>
        public void GetCustomField(string value)
        {
            this.TaxItemRef.SetFullName(value);
        }

        public void SetTaxItemName(string value)
        {
            this.TaxItemRef.SetListId(value);
        }

        public void SetMemo(string value)
        {
            this.Memo.AssignValue(value);
        }

        /// <summary>
        /// The Id setters here store full names and the Name setters store list ids, mirroring the
        /// getters above.
        /// </summary>
        public void SetCustomerMessageId(string value)
        {
            this.CustomerMessageRef.SetFullName(value);
        }

        public void SetCustomerMessageName(string value)
        {
            this.CustomerMessageRef.SetListId(value);
        }

        public void SetSalesRepId(string value)
        {
            this.SalesRepRef.SetFullName(value);
        }

        public void SetSalesRepName(string value)
        {
            this.SalesRepRef.SetListId(value);
        }

        public void SetPONumber(string value)
        {
            this.PONumber.AssignValue(value);
        }

        public void SetTermsName(string value)
        {
            this.TermsRef.SetListId(value);
        }

        public void SetTermsId(string value)
        {
            this.TermsRef.SetFullName(value);
        }

        /// <summary>
        /// Uses SetFlagAndMark, not the plain SetFlag call that HoursAccrual uses.
        /// </summary>
        public void SetIsActive(bool value)
        {
            this.IsActive.SetFlagAndMark(value);
        }

        /// <summary>
        /// Resolves property names read by the reader. A get returns a string value; a set that
        /// this method handles stores the reader's value and ends by returning an empty string.
        /// Names not matched here go to the base handler unchanged.
        /// </summary>
        protected internal override string HandleSpecialField(RequestReader reader)
        {
            // TransactionId is handled by rebuilding the reader under the field's short name "Id",
            // as a bare name for a get or as "Id=value" for a set, and letting the base handler do
            // the work.
            if (reader.IsField("TransactionId"))
            {
                if (reader.IsGet())
                {
                    reader = new RequestReader("Id");
                    return base.HandleSpecialField(reader);
                }
                else
                {
                    reader = new RequestReader("Id=" + reader.GetValue());
                    return base.HandleSpecialField(reader);
                }
            }
            else if (reader.IsField("ro-TransactionId"))
            {
                if (reader.IsGet())
                {
                    reader = new RequestReader("ro-Id");
                    return base.HandleSpecialField(reader);
                }
                else
                {
                    reader = new RequestReader("ro-Id=" + reader.GetValue());
                    return base.HandleSpecialField(reader);
                }
            }
            else if (reader.IsField("IncludeLinkedTxns"))
            {
                // A get answers with the literal strings "True" or "False", and a set parses the
                // reader's value with GetBool.
                if (reader.IsGet()) return GetIncludeLinkedTxns() ? "True" : "False";
                this.SetIncludeLinkedTxns(reader.GetBool());
            }
            else if (reader.IsField("LineItems.InventorySiteId"))
            {
                // Line-item names carry an index from the reader that selects one entry of the
                // estimate lines. The cast holds because EstimateLineCollection.CreateItem only
                // adds EstimateLineItem objects.
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((EstimateLineItem)EstimateLines.GetItems()[index]).GetInventorySiteRef();
                }
                ((EstimateLineItem)EstimateLines.GetItems()[index]).SetInventorySiteRef(reader.GetValue());
            }
            else if (reader.IsField("LineItems.InventorySiteName"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((EstimateLineItem)EstimateLines.GetItems()[index]).GetInventorySiteName();
                }
                ((EstimateLineItem)EstimateLines.GetItems()[index]).SetInventorySiteName(reader.GetValue());
            }
            else if (reader.IsField("LineItems.OverrideUOMSetName"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((EstimateLineItem)EstimateLines.GetItems()[index]).GetOverrideUOMSet();
                }
                ((EstimateLineItem)EstimateLines.GetItems()[index]).SetOverrideUOMSetRef(reader.GetValue());
            }
            else if (reader.IsField("LineItems.OverrideUOMSetId"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((EstimateLineItem)EstimateLines.GetItems()[index]).GetOverrideUOMSetRef();
                }
                ((EstimateLineItem)EstimateLines.GetItems()[index]).SetContactName(reader.GetValue());
            }
            else if (reader.IsField("LineItems.ResetRate") && reader.IsGet())
            {
                ((EstimateLineItem)EstimateLines.GetItems()[reader.GetIndex()]).GetSalesTaxCode();
            }
            else if (reader.IsField("LineItems.ResetRatePercent") && reader.IsGet())
            {
                ((EstimateLineItem)EstimateLines.GetItems()[reader.GetIndex()]).GetForceFullAddress();
            }
            else if (reader.IsField("LineItems.Rate"))
            {
                // On a set, SetRate and SetRatePercent each also blank the other rate field; see
                // EstimateLineItem.
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((EstimateLineItem)EstimateLines.GetItems()[index]).GetNameIdentifier();
                }
                ((EstimateLineItem)EstimateLines.GetItems()[index]).SetRate(reader.GetValue());
            }
            else if (reader.IsField("LineItems.RatePercent"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((EstimateLineItem)EstimateLines.GetItems()[index]).GetDefaultValue();
                }
                ((EstimateLineItem)EstimateLines.GetItems()[index]).SetRatePercent(reader.GetValue());
            }
            else if (reader.IsField("ShippingAddress"))
            {
                // A get returns the shipping address as XML text, and a set parses the reader's
                // value as XML text.
                if (reader.IsGet())
                    return GetXPathValue();
                SetShippingAddress(reader.GetValue());
            }
            else
                return base.HandleSpecialField(reader);
            // Every handled set, and any handled branch that does not return earlier, yields an
            // empty string.
            return "";
        }
        #endregion
    }

    /// <summary>
    /// An estimate line: the sales line fields inherited from the base type plus a markup amount
    /// and a markup percent. Its setters keep only one pricing choice set at a time.
    /// </summary>
    internal sealed class EstimateLineItem : SalesItemLine, System.ICloneable
    {

        /// <summary>
        /// Created in OnInitialize with a null owner and stored in Children slots 13 and 14.
        /// </summary>
        private CurrencyField markupRate;
        private FloatField markupRatePercent;
        #region Constructors
        public EstimateLineItem()
            : base()
        {
            Reset("Items Undefined", 1, 1, 2);
        }

        /// <summary>
        /// Does the same setup as the parameterless form, then adds the given name as an item and
        /// keeps it as FallbackValue.
        /// </summary>
        public EstimateLineItem(string name)
            : base()
        {
            Reset("Items Undefined", 1, 1, 2);
            AddItem(name);
            this.FallbackValue = name;
        }
        #endregion
        #region Miscellanous Functions
        /// <summary>
        /// base.OnInitialize runs first. Every child listed below apart from the two markup fields
        /// is used here without being created here.
        /// </summary>
        protected internal override void OnInitialize()
        {
            base.OnInitialize();
            this.markupRate = new CurrencyField(null, "", "MarkupRate", "MarkupRate", 1, 1, 2);
            this.markupRatePercent = new FloatField(null, "", "MarkupRatePercent", "MarkupRatePercent", 1, 1, 2);

            this.PriceLevel.SetContactName("7.0");

            this.ChildCount = 0;
            // The 19 slots match the 19 assignments that follow. ChildCount starts at 0 and is
            // advanced by each assignment, so it ends at 19 and always equals the number of filled
            // slots.
            this.Children = new QbField[19];
            this.Children[this.ChildCount++] = this.identifier;
            this.Children[this.ChildCount++] = this.ItemRef;
            this.Children[this.ChildCount++] = this.listRef;
            this.Children[this.ChildCount++] = this.Quantity;
            this.Children[this.ChildCount++] = this.ratio;
            this.Children[this.ChildCount++] = this.note;
            this.Children[this.ChildCount++] = this.OverrideUOMSet;
            this.Children[this.ChildCount++] = this.Rate;
            this.Children[this.ChildCount++] = this.RatePercent;
            this.Children[this.ChildCount++] = this.ClassRef;
            this.Children[this.ChildCount++] = this.Amount;
            this.Children[this.ChildCount++] = this.InventorySite;
            this.Children[this.ChildCount++] = this.SalesTaxCodeRef;
            this.Children[this.ChildCount++] = this.markupRate;
            this.Children[this.ChildCount++] = this.markupRatePercent;
            this.Children[this.ChildCount++] = this.PriceLevel;
            this.Children[this.ChildCount++] = this.OverrideItemAccount;
            this.Children[this.ChildCount++] = this.Other1;
            this.Children[this.ChildCount++] = this.Other2;
        }
        #endregion
        /// <summary>
        /// GetMarkupRate returns the markup amount; IsSimplified returns the markup percent.
        /// </summary>
        public string GetMarkupRate()
        {
            return this.markupRate.GetAmount();
        }

        public string IsSimplified()
        {
            return this.markupRatePercent.GetValue();
        }

        /// <summary>
        /// Rate and rate percent are exclusive: setting the rate blanks the percent. Like every
        /// setter here, it first calls RequireNotInGroup.
        /// </summary>
        public override void SetRate(string value)
        {
            this.RequireNotInGroup();
            this.Rate.SetDollarAmount(value);
            this.RatePercent.AssignFloat("");
        }

        /// <summary>
        /// The mirror case: setting the percent blanks the dollar rate.
        /// </summary>
        public override void SetRatePercent(string value)
        {
            this.RequireNotInGroup();
            this.RatePercent.SetFloatValue(value);
            this.Rate.SetAmount("");
        }

        /// <summary>
        /// Sets the markup amount, blanks the markup percent and hands PriceLevel an empty item, so
        /// only the markup amount remains as the pricing choice.
        /// </summary>
        public void SetBaseTagName(string value)
        {
            this.RequireNotInGroup();
            this.markupRate.SetDollarAmount(value);
            this.markupRatePercent.AssignFloat("");
            this.PriceLevel.AddItem("");
        }

        /// <summary>
        /// Sets the markup percent, blanks the markup amount and hands PriceLevel an empty item, so
        /// only the percent remains.
        /// </summary>
        public void SetValue(string value)
        {
            this.RequireNotInGroup();
            this.markupRatePercent.SetFloatValue(value);
            this.markupRate.SetAmount("");
            this.PriceLevel.AddItem("");
        }

        /// <summary>
        /// Choosing a price level by full name clears its list id and both markup values. For
        /// example, a line with markup 5.00 set through SetBaseTagName loses that amount once this
        /// runs.
        /// </summary>
        public override void SetPriceLevelRef(string value)
        {
            this.RequireNotInGroup();
            this.PriceLevel.SetFullName(value);
            this.PriceLevel.SetListId("");
            this.markupRate.SetAmount("");
            this.markupRatePercent.AssignFloat("");
        }

        /// <summary>
        /// The same as SetPriceLevelRef but keyed by list id, which clears the full name instead.
        /// </summary>
        public override void SetPriceLevel(string value)
        {
            this.RequireNotInGroup();
            this.PriceLevel.SetListId(value);
            this.PriceLevel.SetFullName("");
            this.markupRate.SetAmount("");
            this.markupRatePercent.AssignFloat("");
        }
    }

    /// <summary>
    /// An expense line on a transaction: account, amount, memo, customer, class, two tax-code
    /// references and a billable status, each exposed through string or int accessors.
    /// </summary>
    internal sealed class ExpenseLine : AddModAggregate, System.ICloneable
    {

        internal StringField Memo;
        internal ListOrNameRefField AccountRef;
        internal ListOrNameRefField CustomerRef;
        internal ListOrNameRefField ClassRef;
        internal ListOrNameRefField SalesTaxCodeRef;
        internal ListOrNameRefField TaxCodeRef;

        internal CurrencyField Amount;
        internal EnumeratedIntegerField BillableStatus;

        #region ICloneable Members
        internal bool IsLoaded = false;
        public ExpenseLine()
            : base()
        {
            Reset("ExpenseLine", 1, 1, 2);
        }

        /// <summary>
        /// Same setup as the parameterless form, followed by adding the given name as an item.
        /// </summary>
        public ExpenseLine(string name)
            : base()
        {
            this.Reset("ExpenseLine", 1, 1, 2);
            AddItem(name);
        }
        /// <summary>
        /// A shallow copy, so the clone shares its field objects with the original.
        /// </summary>
        public object Clone()
        {
            return this.MemberwiseClone();
        }

        #endregion
        /// <summary>
        /// Returns "ExpenseLineRet" as this line's element name.
        /// </summary>
        public override string GetElementName()
        {
            return "ExpenseLineRet";
        }

        /// <summary>
        /// Creates all nine child fields, including the identifier, and lists them in Children in a
        /// fixed order. ChildCount ends at 9, matching the array size.
        /// </summary>
        protected internal override void OnInitialize()
        {

            this.identifier = new StringField(null, "", "LineId", "TxnLineID", 2, 0, 0);
            this.AccountRef = new ListOrNameRefField(null, "", "Account", "AccountRef", 1, 1, 2);
            this.Amount = new CurrencyField(null, "", "Amount", "Amount", 1, 1, 2);
            this.Memo = new StringField(null, "", "Memo", "Memo", 1, 1, 2);
            this.CustomerRef = new ListOrNameRefField(null, "", "Customer", "CustomerRef", 1, 1, 2);
            this.ClassRef = new ListOrNameRefField(null, "", "Class", "ClassRef", 1, 1, 2);
            this.SalesTaxCodeRef = new ListOrNameRefField(null, "", "SalesTaxCode", "SalesTaxCodeRef", 1, 1, 2);
            this.BillableStatus = new EnumeratedIntegerField(null, 0, "BillableStatus", "BillableStatus", 1, 1, 2, 3);
            this.TaxCodeRef = new ListOrNameRefField(null, "", "TaxCode", "TaxCodeRef", 1, 1, 2);

            // Marker strings go to BillableStatus, TaxCodeRef and SalesTaxCodeRef, and TaxCodeRef
            // also receives a second string through SetFromDecimalHours.
            this.BillableStatus.SetContactName("2.0");
            this.TaxCodeRef.SetContactName("CA2.0");
            this.TaxCodeRef.SetFromDecimalHours("CA5.0");
            this.SalesTaxCodeRef.SetContactName("6.0");

            // BillableStatus starts with SetIncluded(false). Codes 1 to 3 are named; code 0 gets
            // no name here.
            this.BillableStatus.SetIncluded(false);
            this.BillableStatus.SetEnumName("Billable", 1);
            this.BillableStatus.SetEnumName("NotBillable", 2);
            this.BillableStatus.SetEnumName("HasBeenBilled", 3);
            this.Children = new QbField[9];
            ChildCount = 0;
            this.Children[ChildCount++] = identifier;
            this.Children[ChildCount++] = AccountRef;
            this.Children[ChildCount++] = Amount;
            this.Children[ChildCount++] = Memo;
            this.Children[ChildCount++] = CustomerRef;
            this.Children[ChildCount++] = ClassRef;
            this.Children[ChildCount++] = SalesTaxCodeRef;
            this.Children[ChildCount++] = BillableStatus;
            this.Children[ChildCount++] = TaxCodeRef;
          
        }

        /// <summary>
        /// SetContactName writes the account list id and SetAccountName its full name; the customer
        /// and class setters below follow the same list-id and full-name split.
        /// </summary>
        public void SetContactName(string value)
        {
            this.AccountRef.SetListId(value);
        }

        public void SetAccountName(string value)
        {
            this.AccountRef.SetFullName(value);
        }

        public void SetAmount(string value)
        {
            this.Amount.SetDollarAmount(value);
        }

        public void SetMemoText(string value)
        {
            this.Memo.AssignValue(value);
        }

        public void SetCustomerId(string value)
        {
            this.CustomerRef.SetListId(value);
        }

        public void SetCustomerName(string value)
        {
            this.CustomerRef.SetFullName(value);
        }

        /// <summary>
        /// SetFromDecimalHours stores the class list id.
        /// </summary>
        public void SetFromDecimalHours(string value)
        {
            this.ClassRef.SetListId(value);
        }

        public void SetClassName(string value)
        {
            this.ClassRef.SetFullName(value);
        }

        /// <summary>
        /// The same tax code list id is written to both SalesTaxCodeRef and TaxCodeRef, so
        /// whichever of the two a request uses carries the value.
        /// </summary>
        public void SetLine2(string value)
        {
            this.SalesTaxCodeRef.SetListId(value);
            this.TaxCodeRef.SetListId(value);
        }

        /// <summary>
        /// The same dual write as SetLine2, but for the full name.
        /// </summary>
        public void SetTaxCodeName(string value)
        {
            this.SalesTaxCodeRef.SetFullName(value);
            this.TaxCodeRef.SetFullName(value);
        }

        /// <summary>
        /// Stores the integer billable-status code, named 1 to 3 in OnInitialize.
        /// </summary>
        public void SetBillableStatus(int value)
        {
            this.BillableStatus.SetCurrentValue(value);
        }

        /// <summary>
        /// GetNameIdentifier and GetDefaultValue return the account list id and full name,
        /// IsSimplified the amount, GetIndex the memo, and GetHoursAccrued the customer full name.
        /// </summary>
        public string GetNameIdentifier()
        {
            return this.AccountRef.GetListId();
        }

        public string GetDefaultValue()
        {
            return this.AccountRef.GetFullName();
        }

        public string IsSimplified()
        {
            return this.Amount.GetAmount();
        }

        public string GetIndex()
        {
            return this.Memo.GetValue();
        }

        public string GetCustomerId()
        {
            return this.CustomerRef.GetListId();
        }

        public string GetHoursAccrued()
        {
            return this.CustomerRef.GetFullName();
        }

        public string GetClassId()
        {
            return this.ClassRef.GetListId();
        }

        public string GetClassName()
        {
            return this.ClassRef.GetFullName();
        }

        public int GetBillableStatusCode()
        {
            return this.BillableStatus.GetCurrentValue();
        }

        /// <summary>
        /// Prefers the SalesTaxCodeRef list id and falls back to TaxCodeRef's when it is empty. For
        /// example, an empty SalesTaxCodeRef id with a TaxCodeRef id of "T1" returns "T1".
        /// </summary>
        public string GetSalesTaxCode()
        {
            return ((this.SalesTaxCodeRef.GetListId().Length > 0)) ? this.SalesTaxCodeRef.GetListId() : this.TaxCodeRef.GetListId();
        }

        /// <summary>
        /// The same fallback as GetSalesTaxCode, applied to full names.
        /// </summary>
        public string GetForceFullAddress()
        {
            return ((this.SalesTaxCodeRef.GetFullName().Length > 0)) ? this.SalesTaxCodeRef.GetFullName() : this.TaxCodeRef.GetFullName();
        }

    }

    /// <summary>
    /// Computes a checksum of a request and compares it with an expected value.
    /// </summary>
    internal sealed class Checksum
    {
        /// <summary>
        /// Produces an Adler-32-style value from the printable characters of text, packing the two
        /// running sums into one int.
        /// </summary>
        internal static int ComputeChecksum(string text)
        {
            // Checksum key (placeholder values)
            int[] key = new int[12];
            key[0] = 0;
            key[1] = 0;
            key[2] = 0;
            key[3] = 0;
            key[4] = 0;
            key[5] = 0;
            key[6] = 0;
            key[7] = 0;
            key[8] = 0;
            key[9] = 0;
            key[10] = 0;
            key[11] = 0;

            // Calculate a checksum of text as the sum of its ASCII characters starting with 1.
            // Each character is xor'd with the repeating key above.
            // Also use the Adler-32 technique of adding the partial sum of the sums.
            int lo = 1;
            // hi holds the running total of every lo value seen so far, which makes the result
            // depend on character order and not only on the character sum.
            int hi = 0;

            // i counts every character, including skipped ones, so the key entry a character is
            // paired with depends on its position in the whole string.
            for (int i = 0; i < text.Length; i++)
            {
                int ch = text[i];
                if (ch < 32 || ch > 127) continue; // Skip values that are less than ASCII 32 or greater than ASCII 127
                // Reducing modulo 65521 keeps lo and hi below 65521 after every step.
                lo = (lo + (ch ^ key[i % key.Length])) % 65521;
                hi = (hi + lo) % 65521;
            }
            // lo is shifted left by 12 bits and hi is added. With lo below 65521 the shifted value
            // stays under 2^28, so the sum cannot overflow an int. An empty string, or one with no
            // characters in range, gives lo 1 and hi 0, so the result is 4096.
            return (lo << 12) + hi;
        }

        /// <summary>
        /// Throws QbStatusException with code 999 when the checksum of text differs from expected;
        /// returns normally when they match.
        /// </summary>
        internal static void VerifyChecksum(string text, string expected)
        {
            // The computed int is turned into its decimal string, so expected must be written the
            // same way (for example "4096") for an exact string comparison to succeed.
            string actual = ComputeChecksum(text) + "";
            if (!actual.Equals(expected)) throw new QbStatusException(999, "Checksum mismatch.");
        }

    }

    /// <summary>
    /// A line list for invoices whose entries are InvoiceLine objects, the type
    /// Invoice2.HandleSpecialField casts to.
    /// </summary>
    internal sealed class InvoiceLineCollection : ReferenceRequestList
    {
        internal InvoiceLineCollection(object owner, string itemName, string groupName, string retName, string groupRetName, int addMode, int modMode, int queryMode)
            : base(owner, itemName, groupName, retName, groupRetName, addMode, modMode, queryMode)
        {
        }

        /// <summary>
        /// Items is created on first use when it is still null, then the new InvoiceLine is
        /// appended.
        /// </summary>
        public override void CreateItem(string name)
        {
            if (Items == null)
                Items = new ItemList();
            Items.Add(new InvoiceLine(name));
        }
    }

    /// <summary>
    /// An invoice transaction laid out as 50 field slots. It adds invoice-only fields such as
    /// applied amount, balance, discount suggestions, paid flag, finance charge, linked transaction
    /// ids and a credit aggregate to the fields shared with its base type.
    /// </summary>
    internal sealed class Invoice2 : ArTransactionBase
    {

        internal CurrencyField AppliedAmount;
        internal CurrencyField BalanceRemaining;
        internal CurrencyField SuggestedDiscountAmount;
        internal DateField SuggestedDiscountDate;
        internal BoolField IsPaid;
        internal LinkToTxnIdList LinkToTxnIds;

        /// <summary>
        /// These three are reachable only through this class's methods: financeCharge through
        /// GetQbXmlVersion and SetFinanceCharge, and creditAggregate only through the
        /// SetCreditAggregate special field.
        /// </summary>
        private TriStateBoolField financeCharge;
        private CurrencyField balanceInHomeCurrency;
        private PlainStringField creditAggregate;

        internal InvoiceLineCollection InvoiceLines;
        #region Miscellanous Functions
        internal override string ElementName()
        {
            return "Invoice";
        }

        /// <summary>
        /// Points at slot 40, where ResetFields places InvoiceLines. Changing either one requires
        /// changing the other.
        /// </summary>
        internal override int GetSecondaryLinkIndex()
        {
            return 40;
        }

        internal override int GetPrimaryLinkIndex()
        {
            return -1;
        }

        /// <summary>
        /// Runs the base reset first, then replaces Fields with a fresh 50-slot array. The layout
        /// built below is therefore the one in effect, and every slot from 0 to 49 is filled
        /// exactly once.
        /// </summary>
        protected internal override void ResetFields()
        {
            // Fields such as TxnId, Customer and ArAccount are placed below but not created in
            // this method. The base reset runs first, ahead of their placement.
            base.ResetFields();
            Fields = new QbField[50];
            FieldCount = 50;

            this.AppliedAmount = new CurrencyField(this, "", "AppliedAmount", "AppliedAmount", 2, 2, 0);
            this.BalanceRemaining = new CurrencyField(this, "", "BalanceRemaining", "BalanceRemaining", 2, 2, 0);
            this.SuggestedDiscountAmount = new CurrencyField(this, "", "SuggestedDiscountAmount", "SuggestedDiscountAmount", 2, 2, 0);
            this.SuggestedDiscountDate = new DateField(this, "", "SuggestedDiscountDate", "SuggestedDiscountDate", 2, 2, 0);
            this.Parent = new TextRequestList(this, "LinkedTxn", "", "LinkedTxn", "", 2, 2, 0);
            this.IsPaid = new BoolField(this, false, "IsPaid", "IsPaid", 2, 2, 0);
            this.ExpenseLines = new ListOrNameRefField(this, "", "Template", "TemplateRef", 1, 1, 2);
            this.LinkToTxnIds = new LinkToTxnIdList(this, "LinkToTxnID", "", "", "", 1, 2, 2);
            this.Other = new StringField(this, "", "Other", "Other", 1, 1, 2);
            this.IsToBeEmailed = new BoolField(this, false, "IsToBeEmailed", "IsToBeEmailed", 1, 1, 2);
            this.IsTaxIncluded = new BoolField(this, false, "IsTaxIncluded", "IsTaxIncluded", 1, 1, 2);
            this.InvoiceLines = new InvoiceLineCollection(this, "InvoiceLine", "InvoiceLineGroup", "InvoiceLineRet", "InvoiceLineGroupRet", 1, 1, 2);
            // The finance charge is a tri-state field starting at 0; it is read back as an int
            // through GetQbXmlVersion.
            this.financeCharge = new TriStateBoolField(this, 0, "FinanceCharge", "IsFinanceCharge", 1, 2, 2);
            this.ExchangeRateField = new FloatField(this, "", "ExchangeRate", "ExchangeRate", 1, 1, 2);
            this.balanceInHomeCurrency = new CurrencyField(this, "", "BalanceInHomeCurrency", "BalanceRemainingInHomeCurrency", 2, 2, 0);
            // A field with empty names that only the store-only SetCreditAggregate special field
            // writes.
            this.creditAggregate = new PlainStringField(this, "", "", "", 1, 1, 1);

            this.ExpenseLines.SetContactName("3.0");
            this.LinkToTxnIds.SetContactName("6.0");
            this.Other.SetContactName("6.0");
            this.IsToBeEmailed.SetContactName("6.0");
            this.IsTaxIncluded.SetContactName("6.0");
            this.financeCharge.SetContactName("8.0");
            this.ExchangeRateField.SetContactName("8.0");
            this.balanceInHomeCurrency.SetContactName("8.0");
            this.creditAggregate.SetContactName("10.0");

            // Slots are given by explicit index rather than in order, so the number on each line
            // decides the layout. Each of the 50 indices appears once.
            this.Fields[0] = TxnId;
            this.Fields[1] = TimeCreated;
            this.Fields[2] = TimeModified;
            this.Fields[3] = EditSequence;
            this.Fields[4] = TxnNumber;
            this.Fields[5] = Customer;
            this.Fields[7] = ArAccount;
            this.Fields[10] = RefNumber;
            this.Fields[9] = TransactionDate;
            this.Fields[20] = ShipDate;
            this.Fields[17] = DueDate;
            // Slot 40 must match GetSecondaryLinkIndex.
            this.Fields[40] = InvoiceLines;
            this.Fields[12] = ShippingAddress;
            this.Fields[11] = BillingAddress;
            this.Fields[21] = ShipMethod;
            this.Fields[22] = Subtotal;
            this.Fields[23] = TaxItem;
            this.Fields[25] = SalesTaxTotal;
            this.Fields[26] = AppliedAmount;
            this.Fields[27] = BalanceRemaining;
            this.Fields[28] = Memo;
            this.Fields[29] = CustomerMessage;
            this.Fields[30] = IsToBePrinted;
            this.Fields[18] = SalesRep;
            this.Fields[13] = IsPending;
            this.Fields[14] = financeCharge;
            this.Fields[15] = PoNumber;
            this.Fields[16] = Terms;
            this.Fields[34] = SuggestedDiscountAmount;
            this.Fields[35] = SuggestedDiscountDate;
            this.Fields[33] = CustomerSalesTax;
            this.Fields[24] = SalesTaxPercentage;
            this.Fields[19] = FOB;
            this.Fields[6] = ClassRef;
            this.Fields[41] = Parent;
            this.Fields[42] = IsPaid;
            this.Fields[43] = PrimaryLink;
            this.Fields[44] = SecondaryLink;
            this.Fields[45] = RateListener;
            this.Fields[8] = ExpenseLines;
            this.Fields[31] = IsToBeEmailed;
            this.Fields[32] = IsTaxIncluded;
            this.Fields[36] = Other;
            this.Fields[38] = LinkToTxnIds;
            this.Fields[46] = BillingAddressBlock;
            this.Fields[47] = ShippingAddressBlock;
            this.Fields[37] = ExchangeRateField;
            this.Fields[48] = Currency;
            this.Fields[49] = balanceInHomeCurrency;
            this.Fields[39] = creditAggregate;
        }
        #endregion

        #region Constructor
        /// <summary>
        /// Sets Listener only when the owner implements IStatusSource, then builds the fields
        /// through ResetFields.
        /// </summary>
        public Invoice2(object owner, object connection)
            : base(connection)
        {
            if (owner is IStatusSource)
                Listener = (IStatusSource)owner;
            ResetFields();
        }

        #endregion

        #region MSH Functions
        /// <summary>
        /// Blocks modification unless version 2.1 is supported, throwing a QbStatusException with
        /// code 752.
        /// </summary>
        protected internal override void RejectUpdate()
        {
            if (IsVersionSupported("2.1") == false)
                throw new QbStatusException(752, "QBXMLVersion must be 2.1 or higher to modify invoices.");
        }

        /// <summary>
        /// ExportOverWeb returns the applied amount and GetDebugTrace the remaining balance, both
        /// as amount strings.
        /// </summary>
        public string ExportOverWeb()
        {
            return AppliedAmount.GetAmount();
        }

        public string GetDebugTrace()
        {
            return BalanceRemaining.GetAmount();
        }

        /// <summary>
        /// Returns the finance-charge tri-state value as an int from GetState2.
        /// </summary>
        public int GetQbXmlVersion()
        {
            return financeCharge.GetState2();
        }

        public bool IsPaidFlag()
        {
            return IsPaid.GetFlag();
        }

        /// <summary>
        /// ExpenseLines here is the template reference: GetConnectionString returns its list id and
        /// GetTransactionDate its full name.
        /// </summary>
        public string GetConnectionString()
        {
            return ExpenseLines.GetListId();
        }

        public string GetTransactionDate()
        {
            return ExpenseLines.GetFullName();
        }

        /// <summary>
        /// Returns the current value of the linked transaction id list, which ImportXml sets.
        /// </summary>
        public string GetMessageHeader()
        {
            return LinkToTxnIds.GetCurrentValue();
        }

        /// <summary>
        /// Returns the linked transactions held in Parent.
        /// </summary>
        public ItemList GetEnforceMaxLength()
        {
            return this.Parent.GetItems();
        }

        public override ItemList GetLineItemCollection()
        {
            return this.InvoiceLines.GetItems();
        }

        /// <summary>
        /// Stores the tri-state finance-charge value read back by GetQbXmlVersion.
        /// </summary>
        public void SetFinanceCharge(int value)
        {
            this.financeCharge.SetState(value);
        }

        /// <summary>
        /// SetTemplateId writes the template list id and StripEnvelope its full name.
        /// </summary>
        public void SetTemplateId(string value)
        {
            this.ExpenseLines.SetListId(value);
        }

        public void StripEnvelope(string value)
        {
            this.ExpenseLines.SetFullName(value);
        }

        public void ImportXml(string value)
        {
            this.LinkToTxnIds.SetCurrentValue(value);
        }

        /// <summary>
        /// Handles per-line inventory, lot, serial, unit-of-measure and rate names, plus Other,
        /// LinkToTxnId counting and indexing, and the credit aggregate. Any other name goes to the
        /// base handler.
        /// </summary>
        protected internal override string HandleSpecialField(RequestReader reader)
        {

            // Each LineItems branch picks the invoice line at the reader's index. A get returns a
            // value from that line; a set passes the reader's value to a line setter and falls
            // through to the final empty-string return.
            if (reader.IsField("LineItems.InventorySiteId"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((InvoiceLine)InvoiceLines.GetItems()[index]).GetInventorySiteRef();
                }
                ((InvoiceLine)InvoiceLines.GetItems()[index]).SetInventorySiteRef(reader.GetValue());
            }
            else if (reader.IsField("LineItems.InventorySiteName"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((InvoiceLine)InvoiceLines.GetItems()[index]).GetInventorySiteName();
                }
                ((InvoiceLine)InvoiceLines.GetItems()[index]).SetInventorySiteName(reader.GetValue());
            }
            else if (reader.IsField("LineItems.InventorySiteLocationId"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((InvoiceLine)InvoiceLines.GetItems()[index]).BuildXmlText();
                }
                ((InvoiceLine)InvoiceLines.GetItems()[index]).SetInventorySiteLocationId(reader.GetValue());
            }
            else if (reader.IsField("LineItems.InventorySiteLocationName"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((InvoiceLine)InvoiceLines.GetItems()[index]).GetInventorySiteLocationName();
                }
                ((InvoiceLine)InvoiceLines.GetItems()[index]).SetNote(reader.GetValue());
            }
            else if (reader.IsField("LineItems.SerialNumber"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((InvoiceLine)InvoiceLines.GetItems()[index]).GetSerialNumber();
                }
                ((InvoiceLine)InvoiceLines.GetItems()[index]).SetSerialNumber(reader.GetValue());
            }
            else if (reader.IsField("LineItems.LotNumber"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((InvoiceLine)InvoiceLines.GetItems()[index]).GetLotNumber();
                }
                ((InvoiceLine)InvoiceLines.GetItems()[index]).SetLotNumber(reader.GetValue());
            }
            else if (reader.IsField("LineItems.OverrideUOMSetName"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((InvoiceLine)InvoiceLines.GetItems()[index]).GetOverrideUOMSet();
                }
                ((InvoiceLine)InvoiceLines.GetItems()[index]).SetOverrideUOMSetRef(reader.GetValue());
            }
            else if (reader.IsField("LineItems.OverrideUOMSetId"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((InvoiceLine)InvoiceLines.GetItems()[index]).GetOverrideUOMSetRef();
                }
                ((InvoiceLine)InvoiceLines.GetItems()[index]).SetContactName(reader.GetValue());
            }
            else if (reader.IsField("LineItems.ResetRate") && reader.IsGet())
            {
                ((InvoiceLine)InvoiceLines.GetItems()[reader.GetIndex()]).GetSalesTaxCode();
            }
            else if (reader.IsField("LineItems.ResetRatePercent") && reader.IsGet())
            {
                ((InvoiceLine)InvoiceLines.GetItems()[reader.GetIndex()]).GetForceFullAddress();
            }
            else if (reader.IsField("LineItems.Rate"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((InvoiceLine)InvoiceLines.GetItems()[index]).GetNameIdentifier();
                }
                ((InvoiceLine)InvoiceLines.GetItems()[index]).SetRate(reader.GetValue());
            }
            else if (reader.IsField("LineItems.RatePercent"))
            {
                int index = reader.GetIndex();
                if (reader.IsGet())
                {
                    return ((InvoiceLine)InvoiceLines.GetItems()[index]).GetDefaultValue();
                }
                ((InvoiceLine)InvoiceLines.GetItems()[index]).SetRatePercent(reader.GetValue());
            }
            else if (reader.IsField("Other"))
            {
                // Reads and writes Other directly through GetValue and SetValue instead of the
                // base handling.
                if (reader.IsGet())
                    return Other.GetValue();
                Other.SetValue(reader.GetValue());
            }
            else if (reader.IsField("LinkToTxnIdCount"))
            {
                // A get returns the list's state as a decimal string, and a set resizes the list
                // to the integer read from the reader.
                if (reader.IsGet())
                    return LinkToTxnIds.GetState() + "";
                LinkToTxnIds.ResizeTo(reader.GetInt());
            }
            else if (reader.IsField("LinkToTxnIdIndex"))
            {
                // Gets and sets the list's current index, so the LinkToTxnID value read or written
                // by GetMessageHeader and ImportXml depends on this index.
                if (reader.IsGet())
                    return LinkToTxnIds.GetIndex() + "";
                LinkToTxnIds.SetIndex(reader.GetInt());
            }
            else if (reader.IsField("SetCreditAggregate") && !reader.IsGet())
            { // this is a store only
                // Only sets reach this branch. A get of SetCreditAggregate does not match the
                // condition and is passed to the base handler.
                creditAggregate.SetValue(reader.GetValue());
            }
            else
                return base.HandleSpecialField(reader);
            // Any handled set that does not return earlier yields an empty string.
            return "";
        }
        #endregion
    }
}
