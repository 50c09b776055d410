/*
 * Builds request XML for list records and for generic list or transaction objects, and turns reply
 * XML back into field values and result items. ListQuery keeps a fixed set of field objects whose
 * Usage and MaxLength depend on a numeric list type. That type picks the request element name, and
 * ApplyListTypeRules must run before field XML is built or a reply is parsed. ObjectQuery is keyed
 * by free strings instead: name/value pairs become plain elements, whole requests can be queued in
 * requestBuilder, and ParseResults turns each reply element into a ResponseItem whose tag is
 * reduced by NormalizeTag. StatusCodes holds integer constants, and SslEventSink has event methods
 * with empty bodies.
 */
using System;

namespace QuickBooksInterop {
    /// <include file='InProcDocs/Lists.xml' path='docs/member[@name="OQBLists"]/OQBLists/*'/>
    internal sealed class ListQuery : NamedRecordRequestBase {
        /// <summary>
        /// ResetFields builds every field object below, and any value set earlier is lost when it
        /// runs again. dueDay and discountDay are built with "not set yet" where the others take an
        /// element name, and only ApplyListTypeRules passes them a name, through SetLine2, for list
        /// types 11 and 12.
        /// </summary>
        private StringField listId;
        private StringField timeCreated;
        private StringField timeModified;
        private StringField editSequence;
        private StringField name;
        private StringField fullName;
        private BoolField isActive;
        private IntegerField sublevel;
        private ListOrNameRefField parentRef;
        private BoolField isTaxable;
        private StringField description;
        private ListOrNameRefField salesRepEntityRef;
        private StringField initial;
        private StringField wageType;
        private ListOrNameRefField expenseAccountRef;
        private IntegerField dueDay;
        private IntegerField dueNextMonthDays;
        private IntegerField discountDay;
        private FloatField discountPercent;

        ///<summary>
        /// This constructor is intended for internal use only.
        ///</summary>
        public ListQuery(object ownerInstance, object rcoCollection)
            : base(rcoCollection)
        {
            // The owner becomes Listener only when it implements IConfigurable; otherwise Listener
            // is left as the base constructor set it.
            if (ownerInstance is IConfigurable ieContext) Listener = (IConfigurable)ownerInstance;
            // This runs after the base constructor so the field objects exist before any getter or
            // setter is used.
            ResetFields();
        }

        /// <summary>
        /// The array holds exactly 19 slots and 19 fields are registered below, so adding a field
        /// means enlarging the array too. Registration order, not declaration order, is the order
        /// in Fields: initial follows fullName, and sublevel follows salesRepEntityRef.
        /// </summary>
        protected internal override void ResetFields() {
            Fields = new QbField[19];
            listId = new StringField(this, string.Empty, "Id", "ListID", 2, 0, 2);
            timeCreated = new StringField(this, string.Empty, "TimeCreated", "TimeCreated", 2, 2, 0);
            timeModified = new StringField(this, string.Empty, "TimeModified", "TimeModified", 2, 2, 0);
            editSequence = new StringField(this, string.Empty, "EditSequence", "EditSequence", 2, 0, 2);
            name = new StringField(this, string.Empty, "Name", "Name", 0, 2, 2);
            fullName = new StringField(this, string.Empty, "FullName", "FullName", 2, 2, 0);
            isActive = new BoolField(this, true, "IsActive", "IsActive", 1, 1, 2);
            parentRef = new ListOrNameRefField(this, string.Empty, "Parent", "ParentRef", 2, 2, 2);
            sublevel = new IntegerField(this, 0, "Sublevel", "Sublevel", 2, 2, 0);
            isTaxable = new BoolField(this, false, "IsTaxable", "IsTaxable", 2, 2, 2);
            description = new StringField(this, string.Empty, "Description", "Desc", 2, 2, 2);
            salesRepEntityRef = new ListOrNameRefField(this, string.Empty, "SalesRepEntity", "SalesRepEntityRef", 2, 1, 2);
            initial = new StringField(this, string.Empty, "Initial", "Initial", 2, 1, 2);
            wageType = new StringField(this, string.Empty, "WageType", "WageType", 2, 2, 2);
            expenseAccountRef = new ListOrNameRefField(this, string.Empty, "ExpenseAccount", "ExpenseAccountRef", 2, 2, 2);
            dueNextMonthDays = new IntegerField(this, 0, "DueNextMonthDays", "DueNextMonthDays", 2, 2, 2);
            discountPercent = new FloatField(this, string.Empty, "DiscountPercent", "DiscountPct", 2, 2, 2);
            dueDay = new IntegerField(this, -1, "DueDay", "not set yet", 2, 2, 2);
            discountDay = new IntegerField(this, 0, "DiscountDay", "not set yet", 2, 2, 2);
            // FieldCount restarts at zero and is bumped by each registration, ending at 19.
            FieldCount = 0;
            Fields[FieldCount++] = listId;
            Fields[FieldCount++] = timeCreated;
            Fields[FieldCount++] = timeModified;
            Fields[FieldCount++] = editSequence;
            Fields[FieldCount++] = name;
            Fields[FieldCount++] = fullName;
            Fields[FieldCount++] = initial;
            Fields[FieldCount++] = isActive;
            Fields[FieldCount++] = parentRef;
            Fields[FieldCount++] = wageType;
            Fields[FieldCount++] = expenseAccountRef;
            Fields[FieldCount++] = isTaxable;
            Fields[FieldCount++] = description;
            Fields[FieldCount++] = salesRepEntityRef;
            Fields[FieldCount++] = sublevel;
            Fields[FieldCount++] = dueDay;
            Fields[FieldCount++] = dueNextMonthDays;
            Fields[FieldCount++] = discountDay;
            Fields[FieldCount++] = discountPercent;
        }

        /// <summary>
        /// The type-dependent fields first get a common default for Usage and MaxLength, so
        /// settings from a previous list type do not linger. The switch then changes only what a
        /// given type needs.
        /// </summary>
        internal void ApplyListTypeRules() {
            name.Usage = 0;
            initial.Usage = 2;
            parentRef.Usage = 2;
            isTaxable.Usage = 2;
            description.Usage = 2;
            salesRepEntityRef.Usage = 2;
            wageType.Usage = 2;
            expenseAccountRef.Usage = 2;
            dueDay.Usage = 2;
            dueNextMonthDays.Usage = 2;
            discountDay.Usage = 2;
            discountPercent.Usage = 2;
            name.MaxLength = 1;
            initial.MaxLength = 2;
            parentRef.MaxLength = 2;
            isTaxable.MaxLength = 2;
            description.MaxLength = 2;
            salesRepEntityRef.MaxLength = 2;
            wageType.MaxLength = 2;
            expenseAccountRef.MaxLength = 2;
            // The codes match GetListTypeName. 0 (not set), 4 PaymentMethod and 7 ShipMethod keep
            // the defaults, and so does any code the switch does not list.
            switch (GetListType()) {
                case 0:
                    return;
                case 4:
                    return;
                case 7:
                    return;
                // Class, CustomerType, JobType and VendorType differ from the defaults only in the
                // parent reference.
                case 1:
                case 2:
                case 3:
                case 9:
                    parentRef.Usage = 1;
                    return;
                // PayrollItemWage gives wageType and expenseAccountRef the Usage value 0.
                case 5:
                    wageType.Usage = 0;
                    expenseAccountRef.Usage = 0;
                    return;
                // SalesTaxCode changes the taxable flag and the description.
                case 6:
                    isTaxable.Usage = 0;
                    description.Usage = 1;
                    return;
                // SalesRep swaps the roles of name and initial. This matches GetDisplayName
                // returning initial for type 8 and SetName writing both fields.
                case 8:
                    name.Usage = 2;
                    initial.Usage = 0;
                    salesRepEntityRef.Usage = 0;
                    name.MaxLength = 2;
                    initial.MaxLength = 1;
                    salesRepEntityRef.MaxLength = 1;
                    return;
                // Vehicle changes only the description's Usage and MaxLength.
                case 10:
                    description.Usage = 1;
                    description.MaxLength = 1;
                    return;
                // DateDrivenTerms and StandardTerms (case 11) both use dueDay and discountDay, but
                // they pass them different names through SetLine2. dueNextMonthDays gets a new
                // Usage only here, in type 12.
                case 12:
                    dueDay.Usage = 0;
                    dueNextMonthDays.Usage = 1;
                    discountDay.Usage = 1;
                    discountPercent.Usage = 1;
                    dueDay.SetLine2("DayOfMonthDue");
                    discountDay.SetLine2("DiscountDayOfMonth");
                    break;
                case 11:
                    dueDay.Usage = 0;
                    discountDay.Usage = 1;
                    discountPercent.Usage = 1;
                    dueDay.SetLine2("StdDueDays");
                    discountDay.SetLine2("StdDiscountDays");
                    break;
            }
        }

        public string GetListId() {
            return listId.GetValue();
        }

        public bool GetIsActive() {
            return isActive.GetFlag();
        }

        /// <summary>
        /// parentRef carries both an ID and a full name; this returns the ID part, and
        /// GetParentFullName returns the other part.
        /// </summary>
        public string GetParentRef() {
            return parentRef.GetListId();
        }

        public string GetParentFullName() {
            return parentRef.GetFullName();
        }

        /// <summary>
        /// For type 8 (SalesRep) the display name comes from initial; for every other type it comes
        /// from name.
        /// </summary>
        public string GetDisplayName() {
            if (GetListType() == 8) return initial.GetValue();
            return name.GetValue();
        }

        public int GetListType() {
            return this.listType;
        }

        public string GetSalesRepEntityFullName() {
            return salesRepEntityRef.GetFullName();
        }

        public string GetSalesRepEntityRef() {
            return salesRepEntityRef.GetListId();
        }

        public bool GetIsTaxable() {
            return isTaxable.GetFlag();
        }

        public string GetDescription() {
            return description.GetValue();
        }

        public string GetWageType() {
            return wageType.GetValue();
        }

        public string GetExpenseAccountFullName() {
            return expenseAccountRef.GetFullName();
        }

        public string GetExpenseAccountRef() {
            return expenseAccountRef.GetListId();
        }

        public string GetDiscountPercentText() {
            return discountPercent.GetValue();
        }

        /// <summary>
        /// With nothing assigned, this returns the -1 default given in ResetFields; GetDiscountDay
        /// returns its default of 0.
        /// </summary>
        public int GetDueDay() {
            return dueDay.GetCurrentValue();
        }

        public int GetDiscountDay() {
            return discountDay.GetCurrentValue();
        }

        public void SetIsActive(bool inV) {
            isActive.SetFlag(inV);
        }

        public void SetParentRef(string inV) {
            parentRef.SetListId(inV);
        }

        public void SetParentFullName(string inV) {
            parentRef.SetFullName(inV);
        }

        /// <summary>
        /// Both fields get the same value, so the name holds no matter which of the two
        /// ApplyListTypeRules later marks as used, and no matter whether the type is set before or
        /// after.
        /// </summary>
        public void SetName(string inV) {
            initial.SetValue(inV);
            name.SetValue(inV);
        }

        /// <summary>
        /// Writes the full-name part of the sales rep entity reference.
        /// </summary>
        public void ImportXml(string inV) {
            salesRepEntityRef.SetFullName(inV);
        }

        /// <summary>
        /// Writes the ID part of the sales rep entity reference; nothing is looked up or returned.
        /// </summary>
        public void FindFieldIndex(string inV) {
            salesRepEntityRef.SetListId(inV);
        }

        public void SetIsTaxable(bool inV) {
            isTaxable.SetFlag(inV);
        }

        /// <summary>
        /// Stores the text as the description field's value.
        /// </summary>
        public void IsVersionCompatible(string inV) {
            description.SetValue(inV);
        }

        /// <summary>
        /// Stores the text as the wage type field's value.
        /// </summary>
        public void AddDataExt(string inV) {
            wageType.SetValue(inV);
        }

        public void SetExpenseAccountRef(string inV) {
            expenseAccountRef.SetListId(inV);
        }

        public void SetExpenseAccountFullName(string inV) {
            expenseAccountRef.SetFullName(inV);
        }

        /// <summary>
        /// Only 0 to 12 are accepted. For example, 13 or -1 throws status 104 and leaves the
        /// current type unchanged. 0 passes here but is refused later by BuildFieldXml, GetById and
        /// QueryByFullName.
        /// </summary>
        public void SetListType(int inV) {
            if (inV < 0 || inV >= 13) {
                throw new QbStatusException(104, "Illegal value for ListType.");
            }
            this.listType = inV;
        }

        public void SetDueDay(int inV) {
            dueDay.AssignInt(inV);
        }

        public void SetDiscountDay(int inV) {
            discountDay.AssignInt(inV);
        }

        public void SetDiscountPercent(string inV) {
            discountPercent.SetFloatValue(inV);
        }

        /// <summary>
        /// The element name is the list type name. For example, type 11 gives "StandardTerms", so
        /// QuerySuffix yields "&lt;/ListID&gt;&lt;/StandardTermsQueryRq&gt;".
        /// </summary>
        internal override string ElementName() {
            return GetListTypeName(GetListType());
        }

        /// <summary>
        /// Any code outside 1 to 12 returns the same text as 0.
        /// </summary>
        internal string GetListTypeName(int inType) {
            switch (inType) {
                case 0:
                    return "ERROR: Not Set";
                case 1:
                    return "Class";
                case 2:
                    return "CustomerType";
                case 3:
                    return "JobType";
                case 4:
                    return "PaymentMethod";
                case 5:
                    return "PayrollItemWage";
                case 6:
                    return "SalesTaxCode";
                case 7:
                    return "ShipMethod";
                case 8:
                    return "SalesRep";
                case 9:
                    return "VendorType";
                case 10:
                    return "Vehicle";
                case 11:
                    return "StandardTerms";
                case 12:
                    return "DateDrivenTerms";
                default:
                    return "ERROR: Not Set";
            }
        }

        /// <summary>
        /// The comparison is exact and case-sensitive, and the first hit wins. For example,
        /// "Vehicle" matches at i = 10, which sets type 10 and returns true. A string with no match
        /// leaves the type unchanged and returns false.
        /// </summary>
        protected internal override bool MatchesElement(string inString) {
            for (var i = 1; i <= 13; i++) {
                if (inString.Equals(GetListTypeName(i))) {
                    SetListType(i);
                    return true;
                }
            }
            return false;
        }

        protected internal override string BuildFieldXml(int inIndex) {
            // Validate properties
            ApplyListTypeRules();
            // Status 999 is thrown while the type is still 0. PayrollItemWage (5) also throws 752
            // unless version 2.0 is supported.
            if (GetListType() == 0)
                throw new QbStatusException(999,
                    "You must set the ListType before attempting this transaction.");
            if (GetListType() == 5 && !IsVersionSupported("2.0"))
                throw new QbStatusException(752,
                    "QBXMLVersion must be 2.0 or greater to add a PayrollItemWage.");

            return base.BuildFieldXml(inIndex);
        }

        /// <exclude />
        public override void GetById(string ticket) {
            // Same checks as BuildFieldXml but without ApplyListTypeRules; the lookup depends on
            // the type only through ElementName and QuerySuffix.
            if (GetListType() == 0)
                throw new QbStatusException(999,
                    "You must set the ListType before attempting this transaction.");
            if (GetListType() == 5 && !IsVersionSupported("2.0"))
                throw new QbStatusException(752,
                    "QBXMLVersion must be 2.0 or greater for PayrollItemWage.");
            base.GetById(ticket);
        }

        /// <exclude />
        public override void QueryByFullName(string ticket) {
            // Same guards as GetById; the full-name lookup is closed by NameQuerySuffix, which
            // needs a set type.
            if (GetListType() == 0)
                throw new QbStatusException(999,
                    "You must set the ListType before attempting this transaction.");
            if (GetListType() == 5 && !IsVersionSupported("2.0"))
                throw new QbStatusException(752,
                    "QBXMLVersion must be 2.0 or greater for PayrollItemWage.");
            base.QueryByFullName(ticket);
        }

        protected internal override void RejectUpdate() {
            // Only SalesRep (8) and Vehicle (10) pass, and both also need version 3.0 support; any
            // other type throws 999 before the version is checked.
            ApplyListTypeRules();
            if (GetListType() != 8 && GetListType() != 10)
                throw new QbStatusException(999,
                    "Updates only supported for the SalesRep and Vehicle ListTypes.");
            if (!IsVersionSupported("3.0"))
                throw new QbStatusException(752,
                    "QBXMLVersion must be 3.0 or higher to modify SalesReps.");
        }

        /// <exclude />
        public override void HandleResponse(string response) {
            // The base reset is called directly, so the override below, which clears the list
            // type, does not run here; the type is cleared further down instead.
            base.ResetRequestState();

            // When the reply contains the product root element, it is first passed through
            // ParseReturnedObject with index 0.
            if (response.IndexOf("<" + this.GetProductName() + ">",
                    StringComparison.Ordinal) != -1) {
                response = ParseReturnedObject(response, 0);
            }
            // This code needed specifically for Class ListType (since it's
            //  keyed by Name instead of FullName)
            var responseParser = new XmlTextCodec();
            // The root element name is read to learn the list type. If the parser throws
            // EngineException, the base handler takes the reply and the type logic below is
            // skipped.
            string rspTag = "";
            try {
                responseParser.SetBuildDom(true);
                responseParser.Input(response);
                responseParser.SetXPath("/");
                rspTag = responseParser.GetXElement();
            } catch (EngineException) {
                base.HandleResponse(response);
                return;
            }
            // Look for ListRs or ListAddRs or ListModRs or ListQueryRs
            var RetLoc = rspTag.LastIndexOf("Ret", StringComparison.Ordinal);
            if (RetLoc != -1) rspTag = StringUtil.Substring(rspTag, 0, RetLoc);
            // The type is cleared first, so a root that matches no name leaves it at 0. The names
            // are all different, so at most one iteration sets it.
            SetListType(0);
            for (var i = 0; i <= 12; i++) {
                if (rspTag.Equals(GetListTypeName(i))) SetListType(i);
            }
            // The rules for the type just found must be in place before ParseIntoObject reads the
            // fields.
            ApplyListTypeRules();
            ResponseXml = response;
            // Must delay parse of response since ListType gets set by our
            //  smarts above.
            if (!response.Equals(""))
                ParseIntoObject(response, false);
        }

        /// <summary>
        /// Closes the ID lookup that the base prefix opened and ends the request element named for
        /// the current type.
        /// </summary>
        internal override string QuerySuffix() {
            return "</ListID></" + ElementName() + "QueryRq>";
        }

        /// <summary>
        /// Same as QuerySuffix, but for a lookup by full name.
        /// </summary>
        internal override string NameQuerySuffix() {
            return "</FullName></" + ElementName() + "QueryRq>";
        }

        public override void ResetRequestState() {
            // A reused object must have SetListType called again after a reset, because the type
            // goes back to 0.
            SetListType(0);
            base.ResetRequestState();
        }

        /// <summary>
        /// 0 is the "ERROR: Not Set" code and is the state every check above refuses.
        /// </summary>
        private int listType = 0;
    }

    /// <exclude />
    internal sealed class ObjectQuery : XmlRequestBase2 {
        #region "XRQ"

        // gets the internal string property m_object_type
        internal override string ElementName() {
            // The element name is whatever string AddDataExt stored last, and it is empty until
            // then.
            return objectType;
        }

        /// <summary>
        /// For example, objectType "Customer" with listOrTxn "List" gives
        /// "&lt;CustomerQueryRq&gt;&lt;ListID&gt;".
        /// </summary>
        internal override string QueryPrefix() {
            return "<" + objectType + "QueryRq><" + listOrTxn + "ID>";
        }

        /// <summary>
        /// The two include flags are added only when listOrTxn is exactly "Txn". For example,
        /// "Invoice" with includeLineItems gives
        /// "&lt;/TxnID&gt;&lt;IncludeLineItems&gt;true&lt;/IncludeLineItems&gt;&lt;/InvoiceQueryRq&gt;".
        /// </summary>
        internal override string QuerySuffix() {
            string retVal = "</" + listOrTxn + "ID>";
            if (listOrTxn.Equals("Txn")) {
                if (includeLineItems) retVal += "<IncludeLineItems>true</IncludeLineItems>";
                if (includeLinkedTxns) retVal += "<IncludeLinkedTxns>true</IncludeLinkedTxns>";
            }
            return retVal + "</" + objectType + "QueryRq>";
        }

        internal string GetQbXmlVersion() {
            // Opens a lookup by full name; GetByName puts the name between this and ExportOverWeb.
            return "<" + objectType + "QueryRq><FullName>";
        }

        internal string ExportOverWeb() {
            // Closes the full-name lookup, inserting the base's include elements before the
            // request end tag.
            return "</FullName>" + base.BuildIncludeRetElements() + "</" + objectType + "QueryRq>";
        }

        internal override string DeletePrefix() {
            // For example, "List" and "Customer" give
            // "<ListDelRq><ListDelType>Customer</ListDelType>".
            return "<" + listOrTxn + "DelRq><" + listOrTxn + "DelType>" + objectType + "</" + listOrTxn +
                   "DelType>";
        }

        internal override string DeleteSuffix() {
            return "</" + listOrTxn + "DelRq>";
        }

        #endregion

        /// <summary>
        /// Set by AddDataExt and used as the element name in every prefix and suffix above.
        /// </summary>
        private string objectType = "";            // ListType
        /// <summary>
        /// Compared case-sensitively with "Txn" in QuerySuffix and with "List" in GetByName;
        /// SetEntityKind replaces it.
        /// </summary>
        private string listOrTxn = "List";      // ListOrTxnEnum
        /// <summary>
        /// Collects stripped requests from AppendRequest until GetConnectionString, GetXPathValue
        /// or ResetRequestState replaces it.
        /// </summary>
        internal XmlBuilder requestBuilder = new XmlBuilder(); // request xml string accumulator

        /// <exclude />
        public ObjectQuery(object ownerInstance, object rcoCollection)
            : base(rcoCollection)
        {
            // Same pattern as ListQuery, except the owner must implement IConnectorEvents to
            // become Listener.
            if (ownerInstance is IConnectorEvents xContext) Listener = (IConnectorEvents)ownerInstance;
            ResetFields();
        }

        /// <summary>
        /// Each parse assigns a new list rather than clearing this one, so a list obtained earlier
        /// from GetResults keeps its old items.
        /// </summary>
        private ItemList results = new ItemList();

        public ItemList GetResults() {
            return this.results;
        }

        /// <summary>
        /// Read by SendRawXml and changed through the "ParseResponse" entry in HandleSpecialField.
        /// </summary>
        private bool parseResponse = true;     // parseResponse

        public string GetEntityName() {
            return objectType;
        }

        public void AddDataExt(string inListType) {
            objectType = inListType;
        }

        public string ModClose() {
            return listOrTxn;
        }

        public void SetEntityKind(string inListOrTxn) {
            listOrTxn = inListOrTxn;
        }

        /// <summary>
        /// fieldNames and fieldValues are parallel lists: the entries at the same index form one
        /// pair, and both are always appended together.
        /// </summary>
        private ItemList fieldNames;  // Field names to add at construction
        private ItemList fieldValues;  // Field values to add at construction
        private bool includeLineItems = false;
        private bool includeLinkedTxns = false;

        /// <exclude />
        protected internal override void ResetFields() {
            // Drops all pairs and results; nothing is sent or parsed.
            fieldNames = new ItemList();
            fieldValues = new ItemList();
            this.results = new ItemList();
        }

        public void AddField(string inName, string inValue) {
            // Duplicate names are kept as separate pairs.
            fieldNames.Add(inName);
            fieldValues.Add(inValue);
        }

        public string HasXPath(string inName) {
            // Returns the value of the first pair with that name, or "" when there is none, so a
            // missing name and an empty value look the same.
            var index = fieldNames.IndexOf(inName);
            return index == -1 ? "" : (string)fieldValues[index];
        }

        public bool FindFieldIndex(string inName) {
            // Checks the last parsed document, not fieldNames.
            return XmlParser.XPathExists(inName);
        }

        /// <exclude />
        protected internal override void ParseIntoObject(string inXML,
            bool noXMLParser)
        {
            try {
                // Child elements of the first root-level node are appended as pairs, after any
                // pairs already added with AddField.
                this.results = new ItemList();
                XmlParser.Reset();
                XmlParser.SetBuildDom(true);
                XmlParser.Parse(inXML);
                XmlParser.SetXPath("/[1]");
                var tagNames = XmlParser.GetXChildren();
                for (var index = 0; index < tagNames.Count; ++index) {
                    var tag = (QbRequestItem)tagNames[index];
                    var elemName = tag.GetName();
                    var value = "";
                    // A leaf element gives its own text; an element with children gives the
                    // parser's secondary text for that node.
                    if (tag.GetChildCount() == 0) // It is a leaf node
                    {
                        value = tag.GetText();
                    } else {
                        value = XmlParser.GetSecondaryText(tag);
                    }
                    fieldNames.Add(elemName);
                    fieldValues.Add(value);
                }
                // ParseResults(true) then builds results from the same parsed document, so an
                // error status in it throws.
                this.ParseResults();
            } catch (EngineException w) {
                // Parser failures become status 901, with the XML that failed attached.
                throw new QbStatusException(901, "Error in XML Parser:" + w.GetMessageText(),
                    inXML);
            }
        }

        /// <exclude />
        protected internal override string WrapRequest(int inIndex, string kind,
            string listType) {
            // Parts in order: the message opening for inIndex, kind, the field XML, listType and
            // the message end.
            return this.BuildMessage(inIndex) + kind + BuildFieldXml(inIndex) + listType + GetMessageEnd();
        }

        /// <exclude />
        protected internal override string BuildFieldXml(int inIndex) {
            var inner = new XmlBuilder();
            // Each pair becomes "<name>value</name>" in the order added. When inIndex is 5, the
            // loop counter is pushed to the end, so only the first pair is written. For example,
            // pairs (Name, A) and (Desc, B) give "<Name>A</Name><Desc>B</Desc>" for index 3 but
            // "<Name>A</Name>" for index 5.
            for (var i = 0; i < fieldNames.Count; i++) {
                inner.Append("<" + (string)fieldNames[i] + ">");
                inner.Append((string)fieldValues[i]);
                inner.Append("</" + (string)fieldNames[i] + ">");
                if (inIndex == 5) {
                    i = fieldNames.Count;
                }
            }
            return inner.GetText();
        }

        public void GetByName(string inFullName) {
            // Status 451 unless listOrTxn is exactly "List".
            if (!listOrTxn.Equals("List"))
                throw new QbStatusException(451,
                    "This method is only supported if objectType = List.");
            // The name is trimmed first, so a name of only spaces throws 110.
            inFullName = inFullName.Trim();
            if (inFullName.Equals(""))
                throw new QbStatusException(110,
                    "A full name must be specified to GetByName.");
            // With objectType "Customer" and name "Smith" the body is
            // "<CustomerQueryRq><FullName>Smith</FullName>", then the include elements and
            // "</CustomerQueryRq>", all wrapped by the message for index 3.
            string msgSetReq = this.BuildMessage(3) + GetQbXmlVersion() + inFullName + this.ExportOverWeb() +
                               GetMessageEnd();
            ProcessRequest(msgSetReq, 3);
        }

        /// <exclude />
        public string SendRawXml(string inRequest) {
            // Status 201 is thrown for an empty request before anything is sent.
            if (inRequest.Length == 0)
                throw new QbStatusException(201,
                    "You cannot send an empty request with the SendRawXML method.");
            ResponseXml = "";
            ResponseXml = SendRequestMessage(inRequest, 0);
            // Results are built only when parseResponse is true. That path uses
            // ParseResults(true), so an error status that is not an ignored warning throws instead
            // of returning.
            if (parseResponse) {
                XmlParser.Reset();
                XmlParser.SetBuildDom(true);
                XmlParser.Parse(ResponseXml);
                this.ParseResults();
            }
            // The raw reply is returned whether or not it was parsed.
            return ResponseXml;
        }

        public override void ResetRequestState() {
            this.results = new ItemList();
            // Queued requests, results and the parser state are all dropped before the base reset.
            requestBuilder = new XmlBuilder();
            XmlParser.Reset();
            base.ResetRequestState();
        }

        public void GetXPathValue() {
            // Discards every request queued with AppendRequest.
            requestBuilder = new XmlBuilder();
        }

        public void AppendRequest(string inListType) {
            // The input goes through StripEnvelope before it is added, so BuildExportXml can wrap
            // all queued requests in one header and end.
            requestBuilder.Append(this.StripEnvelope(inListType));
        }

        public void GetConnectionString() {
            ResponseXml = "";
            // The combined message is stored in OutgoingXml in every mode.
            string outXML = BuildExportXml();
            OutgoingXml = outXML;
            // The request is sent and the reply parsed only when RequestMode is 0.
            if (RequestMode == 0) // if auto mode enabled
            {
                string encodedOutXML = SendRequest(outXML);
                ParseForReturnedObject(encodedOutXML);
            }
            // The queue is emptied in every mode, so requests must be appended again before
            // another send.
            this.GetXPathValue();
        }

        /// <exclude />
        internal string BuildExportXml() {
            return GetMessageHeader() + requestBuilder.GetText() + GetMessageEnd();
        }

        /// <summary>
        /// A parse failure becomes 901. When finalSessionTicket is not empty, the sign-on status is
        /// checked first and its error is thrown.
        /// </summary>
        private void ParseForReturnedObject(string xml) {
            int size;
            try {
                XmlParser.Reset();
                XmlParser.SetBuildDom(true);
                XmlParser.Parse(xml);
            } catch (EngineException) {
                throw new QbStatusException(901,
                    "Internal error in XML Parser (ParseForReturnedObject)");
            }
            // check for sign-in error
            if (!finalSessionTicket.Equals("")) {
                EngineException exc =
                    CheckResponseStatus(XmlParser, -1, "/" + this.GetProductName() + "/SignonMsgsRs/SignonTicketRs");
                if (exc != null) throw exc; // forward the exception
            }
            try {
                XmlParser.SetXPath("/" + this.GetProductName() + "/" + this.GetProductName() + "MsgsRs");
            } catch (EngineException) {
                throw new QbStatusException(901,
                    "Internal error in XML Parser (ParseForReturnedObject)");
            }
            // Any attribute named messageSetStatusCode on the messages element throws 511.
            size = XmlParser.GetXAttrCount();
            for (var i = 0; i < size; i++) {
                // any error in msgset is thrown
                if (XmlParser.GetXAttrName(i).Equals("messageSetStatusCode"))
                    throw new QbStatusException(
                        511,
                        "The QBRequestId has been used previously for another request. Please use a different Id.");
            }
            // With false, error statuses do not throw; each failing response is kept as a wrapped
            // item instead.
            ParseResults(false);
        }

        private string NormalizeTag(string tag) {
            // The checks run in order and the first match wins. For example, "ItemInventoryRet"
            // gives "Item", "CreditCardChargeAddRs" gives "CCCharge" and "ClassQueryRs" gives
            // "QBLists". Vehicle and the two terms types are not in the "QBLists" group, so
            // "VehicleQueryRs" falls through to the suffix checks and gives "Vehicle".
            if (tag.StartsWith("Item", StringComparison.Ordinal)) tag =
                "Item";
            else if (tag.StartsWith("CreditCardCharge",
                         StringComparison.Ordinal)) tag = "CCCharge";
            else if (tag.StartsWith("CreditCardCredit",
                         StringComparison.Ordinal)) tag = "CCCredit";
            else if (tag.StartsWith("Class", StringComparison.Ordinal) ||
                     tag.StartsWith("CustomerType",
                         StringComparison.Ordinal) ||
                     tag.StartsWith("JobType", StringComparison.Ordinal) ||
                     tag.StartsWith("PaymentMethod",
                         StringComparison.Ordinal) ||
                     tag.StartsWith("PayrollItemWage",
                         StringComparison.Ordinal) ||
                     tag.StartsWith("SalesTaxCode",
                         StringComparison.Ordinal) ||
                     tag.StartsWith("ShipMethod", StringComparison.Ordinal) ||
                     tag.StartsWith("SalesRep", StringComparison.Ordinal) ||
                     tag.StartsWith("VendorType", StringComparison.Ordinal))
                tag = "QBLists";
            else if (tag.StartsWith("BillToPay", StringComparison.Ordinal) ||
                     tag.StartsWith("ItemAssembliesCanBuild",
                         StringComparison.Ordinal) ||
                     tag.StartsWith("ListDeleted", StringComparison.Ordinal) ||
                     tag.StartsWith("ReceivePaymentToDeposit",
                         StringComparison.Ordinal) ||
                     tag.StartsWith("Preferences", StringComparison.Ordinal) ||
                     tag.StartsWith("SalesTaxPaymentCheck",
                         StringComparison.Ordinal) ||
                     tag.StartsWith("TxnDeleted", StringComparison.Ordinal))
                tag = "QBObject";
            else if (tag.EndsWith("QueryRs", StringComparison.Ordinal))
                return StringUtil.Substring(tag, 0, tag.Length - "QueryRs".Length);
            else if (tag.EndsWith("AddRs", StringComparison.Ordinal) ||
                     tag.EndsWith("ModRs", StringComparison.Ordinal))
                return StringUtil.Substring(tag, 0, tag.Length - 5);
            else if (tag.EndsWith("Ret", StringComparison.Ordinal))
                return StringUtil.Substring(tag, 0, tag.Length - 3);
            // A tag with no matching prefix or suffix is returned unchanged; the four group names
            // reach this line too.
            return tag;
        }

        private void ParseResults() {
            // The no-argument form treats error statuses as thrown errors.
            ParseResults(true);
        }

        /// <summary>
        /// Without a messages element, a root whose name ends in "Ret" gives one item: its
        /// normalized tag and its text. Any other root gives an empty list.
        /// </summary>
        private void ParseResults(bool firstCheck) {
            this.results = new ItemList();
            var prefix = "/" + this.GetProductName() + "/" + this.GetProductName() + "MsgsRs/";
            if (!XmlParser.TryXPath(prefix)) {
                XmlParser.SetXPath("/");
                // is a list type return element
                if (XmlParser.GetXElement().EndsWith("Ret", StringComparison.Ordinal)) {
                    this.results.Add(new ResponseItem(NormalizeTag(XmlParser.GetXElement()), XmlParser.GetXText()));
                }
            } else {
                var respTags = XmlParser.GetXChildren();
                for (var index = 0; index < respTags.Count; ++index) {
                    var curTag = (QbRequestItem)respTags[index];
                    var tag = curTag.GetName();
                    tag = NormalizeTag(tag);
                    string stat = XmlParser.GetAttributeValue(curTag, "statusCode");
                    // The status code must be non-empty and all digits. For example, "0" passes,
                    // while "", "-1" and "3100x" throw 901.
                    if (stat.Length == 0)
                        throw new QbStatusException(901,
                            "Failure to parse error code");
                    for (var c = 0; c < stat.Length; c++) {
                        if (stat[c] < '0' || stat[c] > '9') {
                            throw new QbStatusException(901,
                                "Failure to parse error code");
                        }
                    }
                    int statCode = int.Parse(stat);
                    string statMessage = XmlParser.GetAttributeValue(curTag, "statusMessage");
                    EngineException exc = this.CreateStatusError(statCode, statMessage,
                        -1);
                    string insertOut = XmlParser.GetSecondaryText(curTag);
                    // With firstCheck, an ignored warning code raises an event and is kept, and
                    // any other error throws. Without firstCheck nothing throws. In every kept
                    // error case, the item's XML becomes the response's primary text wrapped in
                    // the product root and messages elements.
                    if (exc != null && exc.GetCode() != 0) {
                        if (firstCheck) {
                            if (IsWarningCodeIgnored(statCode))
                                this.RaiseWarning(statCode, exc.GetMessageText());
                            else throw exc; // forward it to the caller
                        }
                        insertOut = "<" + this.GetProductName() + "><" + this.GetProductName() + "MsgsRs>" + XmlParser.GetPrimaryText(curTag) + "</" + this.GetProductName()
                            + "MsgsRs></" + this.GetProductName() + ">";
                    }
                    try {
                        // Successful responses keep the parser's secondary text as the item's XML.
                        this.results.Add(new ResponseItem(tag, insertOut));
                    } catch (EngineException) {
                        throw new QbStatusException(901,
                            "Internal error in XML Parser (ParseResults).");
                    }
                }
            }
        }

        /// <exclude />
        public override void HandleResponse(string response) {
            // The reset clears results and queued requests before the new reply is stored.
            ResetRequestState();
            ResponseXml = response;

            // A reply with the product root element goes through ParseForReturnedObject, where
            // per-response errors do not throw. A bare object reply goes through ParseIntoObject;
            // an empty reply is stored and not parsed.
            if (response.IndexOf("<" + this.GetProductName() + ">",
                    StringComparison.Ordinal) != -1) {
                ParseForReturnedObject(response);
            } else if (!response.Equals(""))
                ParseIntoObject(response, false);
        }

        /// <exclude />
        protected internal override string HandleSpecialField(RequestReader e) {
            // Reading "QueueAggregate" returns the combined queued message without sending it;
            // writing it falls through to the base handler.
            if (e.IsField("QueueAggregate")) {
                if (e.IsGet()) return BuildExportXml();
            } else if (e.IsField("ParseResponse")) {
                // Reads return the bool's text, "True" or "False". Writes store GetBool and return
                // "". The two include flags follow below in the same way, and any other field goes
                // to the base handler.
                if (e.IsGet()) return parseResponse.ToString() ?? "";
                parseResponse = e.GetBool();
                return "";
            } else if (e.IsField("IncludeLineItems")) {
                if (e.IsGet()) return this.includeLineItems.ToString() ?? "";
                this.includeLineItems = e.GetBool();
                return "";
            } else if (e.IsField("IncludeLinkedTxns")) {
                if (e.IsGet()) return includeLinkedTxns.ToString() ?? "";
                includeLinkedTxns = e.GetBool();
                return "";
            }
            return base.HandleSpecialField(e);
        }

        /// <exclude />
        protected internal override void RejectUpdate() {
        }
    }

    /// <include file='InProcDocs/Lists.xml' path='docs/member[@name="RResponse"]/RResponse/*'/>
    internal sealed partial class ResponseItem : ICloneable {
        #region ICloneable Members

        /// <exclude />
        public object Clone() {
            // A shallow copy; both fields are strings, so the copy and the original share nothing
            // that can change.
            return MemberwiseClone();
        }

        #endregion

        /// <exclude />
        public ResponseItem() : this("", "") {
        }

        /// <summary>
        /// xml holds the item's XML text and typeName holds the tag name given in the constructor;
        /// the constructor takes the name first and the XML second.
        /// </summary>
        private string xml = "";
        private string typeName = "";

        /// <exclude />
        public ResponseItem(string name, string value) {
            xml = value;
            typeName = name;
        }

        public string GetXml() {
            return xml;
        }

        public string GetTypeName() {
            return typeName;
        }
    }

    internal class StatusCodes : IEngineState {
        /// <summary>
        /// The base gets a fresh object, and Attach runs only when a pool is passed in.
        /// </summary>
        public StatusCodes(object messageSetRowPool) : base(new object()) {
            if (messageSetRowPool != null) Attach(messageSetRowPool);
        }

        /// <summary>
        /// These are static fields, not constants, holding 0 through 6, so code can reassign them.
        /// </summary>
        public static int Unset = 0;
        public static int First = 1;
        public static int Second = 2;
        public static int Third = 3;
        public static int Fourth = 4;
        public static int Fifth = 5;
        public static int Sixth = 6;
    }

    internal sealed class SslEventSink : ConnectionBase {
        // Events
        #region SSL Status

        public void FireSSLStatus(string message) {
        }

        #endregion

        #region SSL Server Authentication

        /// <summary>
        /// Both event methods have empty bodies, so calling them has no effect.
        /// </summary>
        public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string issuerSubject,
            string serialNumber, bool[] Accept) {
        }

        #endregion

        /// <summary>
        /// No state is set up here beyond what ConnectionBase does.
        /// </summary>
        public SslEventSink() {
        }
    }
}
