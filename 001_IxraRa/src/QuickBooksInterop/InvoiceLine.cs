/*
 * Defines the line-level aggregates for invoice requests and responses, each built from child
 * fields held in a fixed-size Children array that is filled in a set order. InvoiceLine extends a
 * sales item line with a LinkToTxn child and routes its link getters and setters to that child.
 * BarCode groups a value and two flags under fixed BarCode tags. ItemGroupLine switches its target
 * and list names between group and assembly lines and keeps every held item's assembly flag in
 * step with its own. TextLineComposer joins the full names of its sales-tax items into one string.
 */
namespace QuickBooksInterop {
    internal sealed class InvoiceLine : SalesItemLine {
        private TxnLinkRequest linkToTxn;
        public InvoiceLine() {
            Reset("InvoiceLine", 1, 1, 2);
        }

        /// <summary>
        /// Resets the line the same way as the parameterless constructor, then stores the given
        /// text both as an item and as FallbackValue.
        /// </summary>
        public InvoiceLine(string text) {
            Reset("InvoiceLine", 1, 1, 2);
            AddItem(text);
            this.FallbackValue = text;
        }

        protected internal override void OnInitialize() {
            base.OnInitialize();
            // The LinkToTxn child is created here, after base.OnInitialize, and is placed last in
            // the Children list below.
            linkToTxn = new TxnLinkRequest(null, "LinkToTxn", "LinkToTxn", 1, 2, 1);
            linkToTxn.SetContactName("6.0");
            // ChildCount restarts at zero so that each call refills Children from its first slot.
            ChildCount = 0;
            // The length 23 equals the 23 entries added below, so adding one more child without
            // enlarging the array would throw IndexOutOfRangeException.
            Children = new QbField[23];
            Children[ChildCount++] = identifier;
            Children[ChildCount++] = this.itemRef;
            Children[ChildCount++] = this.listRef;
            Children[ChildCount++] = quantity;
            Children[ChildCount++] = ratio;
            Children[ChildCount++] = note;
            Children[ChildCount++] = OverrideUOMSet;
            Children[ChildCount++] = Rate;
            Children[ChildCount++] = RatePercent;
            Children[ChildCount++] = PriceLevel;
            Children[ChildCount++] = classRef;
            Children[ChildCount++] = this.amount;
            Children[ChildCount++] = InventorySite;
            Children[ChildCount++] = inventorySiteLocation;
            Children[ChildCount++] = this.serialNumber;
            Children[ChildCount++] = this.lotNumber;
            Children[ChildCount++] = ServiceDate;
            Children[ChildCount++] = salesTaxCode;
            Children[ChildCount++] = IsTaxable;
            Children[ChildCount++] = OverrideItemAccount;
            Children[ChildCount++] = Other1;
            Children[ChildCount++] = Other2;
            Children[ChildCount++] = linkToTxn;
            ((AddModAggregate)this).SetBaseTagName("InvoiceLine");
            ((AddModAggregate)this).SetAltTagName("InvoiceLineGroup");
            this.SetValue("InvoiceLineRet");
            ((AddModAggregate)this).SetExtraTag("InvoiceLineGroupRet");
        }

        public override string GetLinkToTxnRef() {
            return linkToTxn.GetTxnId();
        }

        /// <summary>
        /// The getter reads GetIndex, while the matching setter writes through SetTxnLineId.
        /// </summary>
        public override string GetLinkToTxnName() {
            return linkToTxn.GetIndex();
        }

        public override void SetLinkToTxnRef(string value) {
            linkToTxn.SetTxnId(value);
        }

        public override void SetLinkToTxnName(string value) {
            linkToTxn.SetTxnLineId(value);
        }
    }
    internal sealed class BarCode : CompositeField {
        internal StringField barCodeValue;
        internal BoolField assignEvenIfUsed;
        internal BoolField allowOverride;
        public BarCode(object owner, string name, string tagName, int position, int mode, int format) : base(owner, name, tagName, position, mode, format) {
            barCodeValue = new StringField(this, "", "BarCodeValue", "BarCodeValue", 1, 1, 2);
            assignEvenIfUsed = new BoolField(this, false, "AssignEvenIfUsed", "AssignEvenIfUsed", 1, 1, 2);
            allowOverride = new BoolField(this, false, "AllowOverride", "AllowOverride", 1, 1, 2);
            // The array is sized for exactly the three fields added next.
            base.Children = new QbField[3];
            base.Children[ChildCount++] = barCodeValue;
            base.Children[ChildCount++] = assignEvenIfUsed;
            base.Children[ChildCount++] = allowOverride;
            this.SetContactName("12.0");
            GetDefaultShipTo();
        }

        public override string GetOpenTag() {
            return "<BarCode>";
        }

        public override string GetCloseTag() {
            return "</BarCode>";
        }

        /// <summary>
        /// Add and modify requests use the same tag pair.
        /// </summary>
        public override string GetOpenModTag() {
            return "<BarCode>";
        }

        public override string GetCloseModTag() {
            return "</BarCode>";
        }

        public void SetBarCodeValue(string value) {
            barCodeValue.Render(value);
        }

        public void SetAssignEvenIfUsed(bool value) {
            // Both flag setters go through SetFlagAndMark, which also marks the field, rather than
            // only storing the value.
            assignEvenIfUsed.SetFlagAndMark(value);
        }

        public void SetAllowOverride(bool value) {
            allowOverride.SetFlagAndMark(value);
        }

        public string GetBarCodeValue() {
            return barCodeValue.GetValue();
        }

        public bool GetAssignEvenIfUsed() {
            return assignEvenIfUsed.GetFlag();
        }

        /// <summary>
        /// Returns the allowOverride flag.
        /// </summary>
        public bool GetLine2() {
            return allowOverride.GetFlag();
        }
    }
    internal sealed class ItemGroupLine : RequestListBase {
        internal bool isAssembly = false;
        internal ItemGroupLine(object owner, string name, string tagName, string listName, string itemName, int position, int mode, int format) : base(owner, name, tagName, listName, itemName, position, mode, format) {
        }

        public override void CreateItem(string text) {
            // Each new item copies the current isAssembly value when it is created.
            this.Items.Add(new ItemLineInfo(text, isAssembly));
        }

        internal override string BuildText() {
            // Resyncs every item to the current flag before the base text is built, so items added
            // before a later SetAssembly call follow the newer setting.
            for (int i = 0; i < this.Items.Count; i++) {
                ((ItemLineInfo)this.Items[i]).SetAssembly(IsAssembly());
            }
            return base.BuildText();
        }

        public bool IsAssembly() {
            return isAssembly;
        }

        public void SetAssembly(bool assembly) {
            // True selects the ItemInventoryAssemblyLine names, and false selects the
            // ItemGroupLine names; the flag is stored after the names change.
            if (assembly) {
                this.SetTargetName("ItemInventoryAssemblyLine");
                SetListName("ItemInventoryAssemblyLine");
            } else {
                this.SetTargetName("ItemGroupLine");
                SetListName("ItemGroupLine");
            }
            isAssembly = assembly;
        }

        internal void AddItem(XmlTextCodec reader, bool assembly) {
            // The mode is set before loading so that items created while reading the response get
            // the matching names and flag.
            SetAssembly(assembly);
            LoadFromResponse(reader);
        }
    }
    internal sealed class TextLineComposer : RequestListBase {
        internal TextLineComposer(object owner, string name, string tagName, string listName, string itemName, int position, int mode, int format) : base(owner, name, tagName, listName, itemName, position, mode, format) {
        }

        public override void CreateItem(string text) {
            this.Items.Add(new ItemSalesTax(text));
        }

        internal override string BuildText() {
            // Starts empty, so a list with no items yields an empty string.
            string result = "";
            for (int i = 0; i < this.Items.Count; i++) {
                // Full names are appended with no separator, so items "A" and "B" give "AB".
                result += ((ItemSalesTax)this.Items[i]).GetItemSalesTaxFullName();
            }
            return result;
        }
    }
}
