// Stand-in for Infragistics.Win.UltraWinGrid (UltraGrid and its layout, bands, columns, rows,
// cells, selection, group-by rows, summaries, column chooser and the events the program
// handles). The grid is a WinForms DataGridView bound to the same list; the layout model here
// is what the program reads and sets, and it is mirrored onto the DataGridView.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;

namespace Infragistics.Win.UltraWinGrid
{
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }
    public enum CellClickAction { Default, Edit, RowSelect, CellSelect, EditAndSelectText }
    public enum ViewStyleBand { Vertical, Horizontal, OutlookGroupBy, Default }
    public enum ScrollStyle { Default, Deferred, Immediate }
    public enum ScrollBounds { Default, ScrollToLastItem, ScrollToFill }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti, ExternalSortSingle, ExternalSortMulti }
    public enum ExcludeFromColumnChooser { Default, True, False }
    public enum FilterUIType { Default, HeaderIcons, FilterRow }
    public enum AllowRowSummaries { Default, False, True, SingleSummary, BasedOnDataType, SingleSummaryBasedOnDataType }
    public enum UltraGridAction { CommitRow, CommitRowChanges, CopyToClipboard, ExitEditMode, EnterEditMode, UndoCell, UndoRow, DeleteRows, FirstRowInBand, LastRowInBand, NextRow, PrevRow, Cut, Paste }
    public enum SortIndicator { Default, None, Ascending, Descending, Disabled }
    public enum RowFilterMode { Default, AllRowsInBand, SiblingRowsOnly }
    public enum PerformAutoSizeType { None, VisibleRows, AllRowsInBand }
    public enum MultipleBandSupport { Default, ShowOneBandAtTime, DisplayColumnsFromAllBands, SingleBandOnly }
    public enum FilterOperandStyle { Default, None, UseColumnEditor, Edit, DropDownList, Combo, DisabledCombo }
    public enum ColumnStyle { Default, Edit, EditButton, CheckBox, DropDown, DropDownList, DropDownValidate, Button, DropDownCalendar, Date, DateTime, Currency, Double, Integer, TriStateCheckBox, Time }
    public enum ColumnChooserStyle { Default, HiddenColumnsOnly, AllColumnsWithCheckBoxes, AllColumnsAndChildBandsWithCheckBoxes }
    public enum ColumnAutoSizeMode { Default, None, VisibleRows, SiblingRowsOnly, AllRowsInBand }
    public enum AllowMultiCellOperation { None, Default, Copy, CopyWithHeaders, Cut, Delete, Paste, Undo, Redo, Reserved, All }
    public enum AllowAddNew { Default, No, Yes, TemplateOnBottom, TemplateOnTop, FixedAddRowOnTop, FixedAddRowOnBottom, TemplateOnTopWithTabRepeat }
    public enum SummaryType { Average, Count, Maximum, Minimum, Sum, Formula, Custom, External }
    public enum SummaryPosition { Left, Center, Right, UseSummaryPositionColumn }
    public enum Selectable { Default, None, Single, Extended, ExtendedAutoDrag, SingleAutoDrag }

    /// <summary>How a header looks and where its column stands.</summary>
    public class HeaderBase
    {
        internal Action Changed;
        private string caption;
        private int visiblePosition = -1;
        public string Caption { get { return caption; } set { caption = value; Changed?.Invoke(); } }
        public int VisiblePosition { get { return visiblePosition; } set { visiblePosition = value; Changed?.Invoke(); } }
        internal void Place(int position) { visiblePosition = position; }
        public Appearance Appearance { get; set; } = new Appearance();
        public string ToolTipText { get; set; }
        public bool Fixed { get; set; }
    }

    public class ColumnHeader : HeaderBase { }
    public class GroupHeader : HeaderBase { }

    /// <summary>A group of columns under one caption.</summary>
    public class UltraGridGroup
    {
        private bool hidden;
        internal UltraGridBand Band;
        public UltraGridGroup() : this("", "") { }
        public UltraGridGroup(string key) : this(key, key) { }
        public UltraGridGroup(string key, string caption) { Key = key; Header.Caption = caption; }
        public string Key { get; set; }
        public GroupHeader Header { get; } = new GroupHeader();
        public bool Hidden { get { return hidden; } set { hidden = value; Band?.Changed(); } }
        public int Width { get; set; }
        public object Tag { get; set; }
        public int Index { get { return Band == null ? -1 : Band.Groups.IndexOf(this); } }
    }

    public class GroupsCollection : List<UltraGridGroup>
    {
        private readonly UltraGridBand band;
        internal GroupsCollection(UltraGridBand band) { this.band = band; }
        public new UltraGridGroup Add(UltraGridGroup g) { g.Band = band; base.Add(g); band.Changed(); return g; }
        public UltraGridGroup Add(string key) { return Add(new UltraGridGroup(key)); }
        public UltraGridGroup Add(string key, string caption) { return Add(new UltraGridGroup(key, caption)); }
        public void AddRange(UltraGridGroup[] groups) { foreach (var g in groups) Add(g); }
        public new void Clear() { foreach (var c in band.Columns) c.Group = null; base.Clear(); band.Changed(); }
        public UltraGridGroup this[string key] { get { return Find(g => string.Equals(g.Key, key, StringComparison.OrdinalIgnoreCase)) ?? throw new ArgumentException("Key not found: " + key); } }
        public bool Exists(string key) { return Exists(g => string.Equals(g.Key, key, StringComparison.OrdinalIgnoreCase)); }
    }

    /// <summary>A column of a band: what is shown of one field of the bound rows.</summary>
    public class UltraGridColumn
    {
        private bool hidden;
        private int width = 100;
        private string format;
        private Activation activation;
        private ValueList valueList;
        private UltraGridGroup group;
        internal PropertyDescriptor Property;

        internal UltraGridColumn(UltraGridBand band, string key, PropertyDescriptor prop)
        {
            Band = band; Key = key; Property = prop;
            Header.Caption = key;
            Header.Changed = band.Changed;
            CellAppearance = new Appearance();
        }

        public string Key { get; }
        public UltraGridBand Band { get; }
        public ColumnHeader Header { get; } = new ColumnHeader();
        public int Index { get { return Band.Columns.IndexOf(this); } }
        public Type DataType { get { return Property != null ? (Nullable.GetUnderlyingType(Property.PropertyType) ?? Property.PropertyType) : typeof(object); } }
        public bool IsBound { get { return Property != null; } }
        public bool Hidden { get { return hidden; } set { hidden = value; Band.Changed(); } }
        public int Width { get { return width; } set { width = value; Band.Changed(); } }
        public string Format { get { return format; } set { format = value; Band.Changed(); } }
        public Activation CellActivation { get { return activation; } set { activation = value; Band.Changed(); } }
        public ValueList ValueList { get { return valueList; } set { valueList = value; Band.Changed(); } }
        public UltraGridGroup Group { get { return group; } set { group = value; Band.Changed(); } }
        public Appearance CellAppearance { get; set; }
        public Appearance CellButtonAppearance { get; set; } = new Appearance();
        public ExcludeFromColumnChooser ExcludeFromColumnChooser { get; set; }
        public char PromptChar { get; set; } = '_';
        public string MaskInput { get; set; }
        public string NullText { get; set; }
        public SortIndicator SortIndicator { get; set; }
        public ColumnStyle Style { get; set; }
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public object Tag { get; set; }
        public bool IsGroupByColumn { get { return Band.SortedColumns.GroupBy.Contains(this); } }
        public bool IsVisibleInLayout { get { return !Hidden && !(Group != null && Group.Hidden); } }

        /// <summary>Sizes the column to fit its header and the values of its rows.</summary>
        public void PerformAutoResize() { PerformAutoResize(PerformAutoSizeType.VisibleRows); }
        /// <summary>
        /// The type argument is ignored. The width always fits the header and every data row,
        /// hidden rows and rows under collapsed groups included. The library's VisibleRows sizes
        /// only to rows on screen.
        /// </summary>
        public void PerformAutoResize(PerformAutoSizeType type)
        {
            var grid = Band.Layout.Grid;
            using (var g = grid != null && grid.IsHandleCreated ? grid.CreateGraphics() : Graphics.FromImage(new Bitmap(1, 1)))
            {
                Font f = grid?.Font ?? SystemFonts.DefaultFont;
                float w = g.MeasureString(Header.Caption ?? Key, f).Width;
                if (grid != null)
                    foreach (var r in grid.Rows.DataRows()) w = Math.Max(w, g.MeasureString(r.Cells[this].Text, f).Width);
                Width = (int)w + 12;
            }
        }

        /// <summary>The text a value shows in this column (value list text, then format).</summary>
        public string FormatValue(object v)
        {
            if (v == null || v == DBNull.Value) return NullText ?? "";
            if (valueList != null) { var i = valueList.FindByDataValue(v); if (i != null) return i.DisplayText; }
            if (!string.IsNullOrEmpty(format) && v is IFormattable fm) return fm.ToString(format, CultureInfo.CurrentCulture);
            return Convert.ToString(v, CultureInfo.CurrentCulture);
        }

        public override string ToString() { return Key; }
    }

    public class ColumnsCollection : IEnumerable<UltraGridColumn>
    {
        private readonly List<UltraGridColumn> list = new List<UltraGridColumn>();
        private readonly UltraGridBand band;
        internal ColumnsCollection(UltraGridBand band) { this.band = band; }
        public int Count { get { return list.Count; } }
        public UltraGridColumn this[int index] { get { return list[index]; } }
        public UltraGridColumn this[string key] { get { return Find(key) ?? throw new ArgumentException("Key not found: " + key, "key"); } }
        internal UltraGridColumn Find(string key) { return list.FirstOrDefault(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase)); }
        public bool Exists(string key) { return Find(key) != null; }
        public int IndexOf(UltraGridColumn c) { return list.IndexOf(c); }
        public int IndexOf(string key) { return list.FindIndex(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase)); }
        /// <summary>A bound column's VisiblePosition is its position in the band, as in the real grid.</summary>
        internal void AddBound(UltraGridColumn c) { c.Header.Place(list.Count); list.Add(c); }
        internal void Reset() { list.Clear(); }
        /// <summary>Adds an unbound column.</summary>
        public UltraGridColumn Add(string key) { var c = new UltraGridColumn(band, key, null); list.Add(c); band.Changed(); return c; }
        public UltraGridColumn Add(string key, string caption) { var c = Add(key); c.Header.Caption = caption; return c; }
        public void Remove(UltraGridColumn c) { if (!c.IsBound) { list.Remove(c); band.Changed(); } }
        /// <summary>Columns in the order the grid shows them.</summary>
        public IEnumerable<UltraGridColumn> InDisplayOrder()
        {
            return list.Select((c, i) => new { c, i }).OrderBy(x => x.c.Header.VisiblePosition < 0 ? int.MaxValue : x.c.Header.VisiblePosition).ThenBy(x => x.i).Select(x => x.c);
        }
        public IEnumerator<UltraGridColumn> GetEnumerator() { return list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return list.GetEnumerator(); }
    }

    /// <summary>The sort order of a band; group-by columns come first.</summary>
    public class SortedColumnsCollection : IEnumerable<UltraGridColumn>
    {
        private readonly List<UltraGridColumn> list = new List<UltraGridColumn>();
        internal readonly HashSet<UltraGridColumn> GroupBy = new HashSet<UltraGridColumn>();
        internal readonly HashSet<UltraGridColumn> Descending = new HashSet<UltraGridColumn>();
        private readonly UltraGridBand band;
        internal SortedColumnsCollection(UltraGridBand band) { this.band = band; }
        public int Count { get { return list.Count; } }
        public UltraGridColumn this[int index] { get { return list[index]; } }
        public UltraGridColumn this[string key] { get { return list.First(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase)); } }
        public bool Exists(string key) { return list.Any(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase)); }
        public int Add(UltraGridColumn col, bool descending) { return Add(col, descending, false); }
        public int Add(string key, bool descending) { return Add(band.Columns[key], descending, false); }
        public int Add(string key, bool descending, bool groupBy) { return Add(band.Columns[key], descending, groupBy); }
        public int Add(UltraGridColumn col, bool descending, bool groupBy)
        {
            list.Remove(col);
            if (groupBy) { GroupBy.Add(col); list.Insert(list.Count(c => GroupBy.Contains(c) && c != col), col); }
            else { GroupBy.Remove(col); list.Add(col); }
            if (descending) Descending.Add(col); else Descending.Remove(col);
            col.SortIndicator = descending ? SortIndicator.Descending : SortIndicator.Ascending;
            band.SortChanged();
            return list.IndexOf(col);
        }
        public void Remove(UltraGridColumn col) { list.Remove(col); GroupBy.Remove(col); Descending.Remove(col); band.SortChanged(); }
        public void Clear() { list.Clear(); GroupBy.Clear(); Descending.Clear(); band.SortChanged(); }
        internal void ClearGroupBy() { list.RemoveAll(c => GroupBy.Contains(c)); GroupBy.Clear(); band.SortChanged(); }
        internal void SetFromView(IEnumerable<KeyValuePair<UltraGridColumn, bool>> sort)
        {
            list.Clear(); Descending.Clear(); GroupBy.Clear();
            foreach (var kv in sort) { list.Add(kv.Key); if (kv.Value) Descending.Add(kv.Key); }
        }
        internal string SortExpression()
        {
            // Unbound columns are left out of this expression, so sorting by one does not reorder
            // the rows here. The library's grid sorts unbound columns too.
            return string.Join(", ", list.Where(c => c.IsBound).Select(c => "[" + c.Key.Replace("]", "\\]") + "]" + (Descending.Contains(c) ? " DESC" : "")));
        }
        public IEnumerator<UltraGridColumn> GetEnumerator() { return list.ToList().GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>Filter conditions typed by the user; the stand-in grid keeps them as a row filter.</summary>
    public class ColumnFiltersCollection
    {
        private readonly UltraGridBand band;
        internal ColumnFiltersCollection(UltraGridBand band) { this.band = band; }
        internal string RowFilter { get; set; }
        public void ClearAllFilters() { RowFilter = null; band.Layout.Grid?.ApplyRowFilter(null); }
    }

    /// <summary>A computed summary (sum, count …) of a column's values.</summary>
    public class SummarySettings
    {
        internal SummarySettings(string key, SummaryType type, UltraGridColumn source) { Key = key; SummaryType = type; SourceColumn = source; }
        public string Key { get; }
        public SummaryType SummaryType { get; set; }
        public UltraGridColumn SourceColumn { get; set; }
        public string DisplayFormat { get; set; }
        public SummaryPosition SummaryPosition { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
    }

    public class SummaryValue
    {
        internal SummaryValue(SummarySettings s, object v) { SummarySettings = s; Value = v; }
        public SummarySettings SummarySettings { get; }
        public object Value { get; internal set; }
        public string SummaryText
        {
            get
            {
                string fmt = SummarySettings.DisplayFormat;
                if (string.IsNullOrEmpty(fmt)) fmt = SummarySettings.SummaryType + " = {0" + (string.IsNullOrEmpty(SummarySettings.SourceColumn?.Format) ? "" : ":" + SummarySettings.SourceColumn.Format) + "}";
                try { return string.Format(CultureInfo.CurrentCulture, fmt, Value); } catch (FormatException) { return Convert.ToString(Value); }
            }
        }
    }

    public class SummarySettingsCollection : List<SummarySettings>
    {
        private readonly UltraGridBand band;
        internal SummarySettingsCollection(UltraGridBand band) { this.band = band; }
        public SummarySettings Add(SummaryType type, UltraGridColumn source) { return Add(source.Key + type, type, source); }
        public SummarySettings Add(string key, SummaryType type, UltraGridColumn source) { var s = new SummarySettings(key, type, source); base.Add(s); band.Changed(); return s; }
        public new void Clear() { base.Clear(); band.Changed(); }
        public SummarySettings this[string key] { get { return Find(s => s.Key == key); } }
        public bool Exists(string key) { return Exists(s => s.Key == key); }
    }

    /// <summary>Settings that the layout or a band overrides.</summary>
    public class UltraGridOverride
    {
        internal Action Changed;
        private DefaultableBoolean allowUpdate, allowDelete, rowSelectors, allowGroupBy;
        private AllowAddNew allowAddNew;
        private CellClickAction cellClickAction;
        private AllowRowSummaries allowRowSummaries;
        public DefaultableBoolean AllowUpdate { get { return allowUpdate; } set { allowUpdate = value; Changed?.Invoke(); } }
        public DefaultableBoolean AllowDelete { get { return allowDelete; } set { allowDelete = value; Changed?.Invoke(); } }
        /// <summary>
        /// AllowAddNew is stored, but the view never shows an add row and new rows come only from
        /// Rows.Add. The library's grid shows a template add-row for the TemplateOn and FixedAddRow
        /// values.
        /// </summary>
        public AllowAddNew AllowAddNew { get { return allowAddNew; } set { allowAddNew = value; Changed?.Invoke(); } }
        public DefaultableBoolean AllowGroupBy { get { return allowGroupBy; } set { allowGroupBy = value; Changed?.Invoke(); } }
        public DefaultableBoolean RowSelectors { get { return rowSelectors; } set { rowSelectors = value; Changed?.Invoke(); } }
        public CellClickAction CellClickAction { get { return cellClickAction; } set { cellClickAction = value; Changed?.Invoke(); } }
        public AllowRowSummaries AllowRowSummaries { get { return allowRowSummaries; } set { allowRowSummaries = value; Changed?.Invoke(); } }
        /// <summary>
        /// From here down the settings are stored only and the view ignores them, with
        /// GroupByRowDescriptionMask used only for group-by row text. The library's grid applies
        /// all of them, including filter icons or a filter row, multi-cell copy and paste, header
        /// wrapping, borders, selection types and appearances.
        /// </summary>
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public AllowMultiCellOperation AllowMultiCellOperations { get; set; }
        public FilterUIType FilterUIType { get; set; }
        public object FilterUIProvider { get; set; }
        public FilterOperandStyle FilterOperandStyle { get; set; }
        public RowFilterMode RowFilterMode { get; set; }
        public DefaultableBoolean WrapHeaderText { get; set; }
        public string GroupByRowDescriptionMask { get; set; }
        public DefaultableBoolean GroupByColumnsHidden { get; set; }
        public HeaderClickAction HeaderClickAction { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public int CellPadding { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        public UIElementBorderStyle BorderStyleHeader { get; set; }
        public Selectable SelectTypeRow { get; set; }
        public Selectable SelectTypeCell { get; set; }
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public Appearance ActiveRowAppearance { get; set; } = new Appearance();
        public Appearance CardAreaAppearance { get; set; } = new Appearance();
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance GroupByRowAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance RowAppearance { get; set; } = new Appearance();
        public Appearance RowAlternateAppearance { get; set; } = new Appearance();
        public Appearance SelectedRowAppearance { get; set; } = new Appearance();
        public Appearance TemplateAddRowAppearance { get; set; } = new Appearance();
        public Appearance SummaryFooterAppearance { get; set; } = new Appearance();
    }

    /// <summary>One level of the bound data: its columns, groups, sort and summaries.</summary>
    public class UltraGridBand
    {
        internal UltraGridBand(UltraGridLayout layout, string key)
        {
            Layout = layout; Key = key;
            Columns = new ColumnsCollection(this);
            Groups = new GroupsCollection(this);
            SortedColumns = new SortedColumnsCollection(this);
            ColumnFilters = new ColumnFiltersCollection(this);
            Summaries = new SummarySettingsCollection(this);
            Override.Changed = Changed;
        }
        public UltraGridLayout Layout { get; }
        public string Key { get; internal set; }
        public int Index { get { return Layout.Bands.IndexOf(this); } }
        public ColumnsCollection Columns { get; }
        public GroupsCollection Groups { get; }
        public SortedColumnsCollection SortedColumns { get; }
        public ColumnFiltersCollection ColumnFilters { get; }
        public SummarySettingsCollection Summaries { get; }
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        /// <summary>
        /// CardView and Hidden are stored only, so the band is always shown as rows, unlike the
        /// library's card view and hidden bands.
        /// </summary>
        public bool CardView { get; set; }
        public int ColHeaderLines { get; set; } = 1;
        public bool Hidden { get; set; }
        private bool colHeadersVisible = true;
        public bool ColHeadersVisible { get { return colHeadersVisible; } set { colHeadersVisible = value; Changed(); } }
        public HeaderBase Header { get; } = new HeaderBase();
        public string SummaryFooterCaption { get; set; }

        internal void Changed() { Layout.Grid?.LayoutChanged(); }
        internal void SortChanged() { Layout.Grid?.ApplySort(); }

        public void PerformAutoResizeColumns(bool sizeHiddenColumns, PerformAutoSizeType type)
        {
            foreach (var c in Columns) if (sizeHiddenColumns || !c.Hidden) c.PerformAutoResize(type);
        }
    }

    public class BandsCollection : List<UltraGridBand>
    {
        public UltraGridBand this[string key] { get { return Find(b => string.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase)) ?? throw new ArgumentException("Key not found: " + key); } }
        public bool Exists(string key) { return Exists(b => string.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase)); }
    }

    public class GroupByBox
    {
        /// <summary>
        /// No group-by box is drawn here, whatever Hidden says. Grouping is offered only from a
        /// header's right-click menu, and only in OutlookGroupBy view. The library's grid shows a
        /// box to drag columns into.
        /// </summary>
        public bool Hidden { get; set; }
        public string Prompt { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance BandLabelAppearance { get; set; } = new Appearance();
        public Appearance PromptAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
    }

    public class AddNewBox
    {
        public bool Hidden { get; set; } = true;
        public string Prompt { get; set; }
    }

    /// <summary>The grid's layout: bands, overrides, value lists and look; it saves to and loads from XML.</summary>
    public class UltraGridLayout
    {
        internal UltraGridLayout(UltraGrid grid)
        {
            Grid = grid;
            Bands.Add(new UltraGridBand(this, "Band 0"));
            Override.Changed = () => Grid?.LayoutChanged();
        }
        public UltraGrid Grid { get; }
        public BandsCollection Bands { get; } = new BandsCollection();
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        public ValueListsCollection ValueLists { get; } = new ValueListsCollection();
        public AppearancesCollection Appearances { get; } = new AppearancesCollection();
        public GroupByBox GroupByBox { get; } = new GroupByBox();
        public AddNewBox AddNewBox { get; } = new AddNewBox();
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean CaptionVisible { get; set; }
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
        public ViewStyleBand ViewStyleBand { get; set; }
        public int InterBandSpacing { get; set; }
        public Font Font { get; set; }

        public void ClearGroupByColumns() { foreach (var b in Bands) b.SortedColumns.ClearGroupBy(); }

        internal DefaultableBoolean Resolve(Func<UltraGridOverride, DefaultableBoolean> get)
        {
            var v = get(Bands[0].Override);
            return v != DefaultableBoolean.Default ? v : get(Override);
        }

        /// <summary>
        /// This stub writes its own GridLayout XML holding only the view style, group-by box, row
        /// summaries and each band's groups, columns, sort and summaries. Files from the library's
        /// grid are in another format and hold far more, so LoadFromXml here refuses them because
        /// it needs a GridLayout root.
        /// </summary>
        public void SaveAsXml(string fileName)
        {
            using (var fs = new FileStream(fileName, FileMode.Create, FileAccess.Write)) SaveAsXml(fs);
        }

        public void SaveAsXml(Stream stream)
        {
            Grid?.EndEditing();
            var doc = new XmlDocument();
            XmlElement root = doc.CreateElement("GridLayout");
            doc.AppendChild(root);
            root.SetAttribute("viewStyleBand", ViewStyleBand.ToString());
            root.SetAttribute("groupByBoxHidden", GroupByBox.Hidden.ToString());
            root.SetAttribute("allowRowSummaries", Override.AllowRowSummaries.ToString());
            foreach (var band in Bands)
            {
                XmlElement be = doc.CreateElement("Band");
                be.SetAttribute("key", band.Key);
                root.AppendChild(be);
                foreach (var g in band.Groups)
                {
                    XmlElement ge = doc.CreateElement("Group");
                    ge.SetAttribute("key", g.Key); ge.SetAttribute("caption", g.Header.Caption ?? ""); ge.SetAttribute("hidden", g.Hidden.ToString());
                    be.AppendChild(ge);
                }
                int pos = 0;
                foreach (var c in band.Columns.InDisplayOrder())
                {
                    XmlElement ce = doc.CreateElement("Column");
                    ce.SetAttribute("key", c.Key);
                    ce.SetAttribute("caption", c.Header.Caption ?? "");
                    ce.SetAttribute("hidden", c.Hidden.ToString());
                    ce.SetAttribute("width", c.Width.ToString(CultureInfo.InvariantCulture));
                    ce.SetAttribute("position", (pos++).ToString(CultureInfo.InvariantCulture));
                    if (c.Format != null) ce.SetAttribute("format", c.Format);
                    if (c.Group != null) ce.SetAttribute("group", c.Group.Key);
                    ce.SetAttribute("activation", c.CellActivation.ToString());
                    be.AppendChild(ce);
                }
                foreach (var c in band.SortedColumns)
                {
                    XmlElement se = doc.CreateElement("Sort");
                    se.SetAttribute("key", c.Key);
                    se.SetAttribute("descending", band.SortedColumns.Descending.Contains(c).ToString());
                    se.SetAttribute("groupBy", c.IsGroupByColumn.ToString());
                    be.AppendChild(se);
                }
                foreach (var s in band.Summaries)
                {
                    XmlElement se = doc.CreateElement("Summary");
                    se.SetAttribute("key", s.Key); se.SetAttribute("type", s.SummaryType.ToString());
                    se.SetAttribute("column", s.SourceColumn?.Key ?? ""); if (s.DisplayFormat != null) se.SetAttribute("format", s.DisplayFormat);
                    be.AppendChild(se);
                }
            }
            doc.Save(stream);
        }

        public void LoadFromXml(string fileName)
        {
            using (var fs = new FileStream(fileName, FileMode.Open, FileAccess.Read)) LoadFromXml(fs);
        }

        public void LoadFromXml(Stream stream)
        {
            var doc = new XmlDocument();
            doc.Load(stream);
            XmlElement root = doc.DocumentElement;
            if (root == null || root.Name != "GridLayout") throw new XmlException("The file holds no grid layout.");
            ViewStyleBand v; if (Enum.TryParse(root.GetAttribute("viewStyleBand"), out v)) ViewStyleBand = v;
            bool gb; if (bool.TryParse(root.GetAttribute("groupByBoxHidden"), out gb)) GroupByBox.Hidden = gb;
            AllowRowSummaries ars; if (Enum.TryParse(root.GetAttribute("allowRowSummaries"), out ars)) Override.AllowRowSummaries = ars;
            Grid?.BeginLayoutUpdate();
            try
            {
                foreach (XmlElement be in root.GetElementsByTagName("Band"))
                {
                    string key = be.GetAttribute("key");
                    UltraGridBand band = Bands.Exists(key) ? Bands[key] : Bands[0];
                    band.Groups.Clear();
                    foreach (XmlElement ge in be.GetElementsByTagName("Group"))
                    {
                        var g = band.Groups.Add(ge.GetAttribute("key"), ge.GetAttribute("caption"));
                        g.Hidden = bool.Parse(ge.GetAttribute("hidden"));
                    }
                    foreach (XmlElement ce in be.GetElementsByTagName("Column"))
                    {
                        UltraGridColumn c = band.Columns.Find(ce.GetAttribute("key")) ?? band.Columns.Add(ce.GetAttribute("key"));
                        c.Header.Caption = ce.GetAttribute("caption");
                        c.Hidden = bool.Parse(ce.GetAttribute("hidden"));
                        c.Width = int.Parse(ce.GetAttribute("width"), CultureInfo.InvariantCulture);
                        c.Header.VisiblePosition = int.Parse(ce.GetAttribute("position"), CultureInfo.InvariantCulture);
                        if (ce.HasAttribute("format")) c.Format = ce.GetAttribute("format");
                        if (ce.HasAttribute("group") && band.Groups.Exists(ce.GetAttribute("group"))) c.Group = band.Groups[ce.GetAttribute("group")];
                        Activation a; if (Enum.TryParse(ce.GetAttribute("activation"), out a)) c.CellActivation = a;
                    }
                    band.SortedColumns.Clear();
                    foreach (XmlElement se in be.GetElementsByTagName("Sort"))
                        if (band.Columns.Exists(se.GetAttribute("key")))
                            band.SortedColumns.Add(band.Columns[se.GetAttribute("key")], bool.Parse(se.GetAttribute("descending")), bool.Parse(se.GetAttribute("groupBy")));
                    band.Summaries.Clear();
                    foreach (XmlElement se in be.GetElementsByTagName("Summary"))
                        if (band.Columns.Exists(se.GetAttribute("column")))
                        {
                            var s = band.Summaries.Add(se.GetAttribute("key"), (SummaryType)Enum.Parse(typeof(SummaryType), se.GetAttribute("type")), band.Columns[se.GetAttribute("column")]);
                            if (se.HasAttribute("format")) s.DisplayFormat = se.GetAttribute("format");
                        }
                }
            }
            finally { Grid?.EndLayoutUpdate(); }
        }
    }

    /// <summary>One cell: a row's value of a column; setting Value writes to the bound row.</summary>
    public class UltraGridCell
    {
        internal UltraGridCell(UltraGridRow row, UltraGridColumn column) { Row = row; Column = column; }
        public UltraGridRow Row { get; }
        public UltraGridColumn Column { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        /// <summary>
        /// A cell's Activation is stored only, and so is a row's. The view's edit rights come from
        /// the column's CellActivation alone, whereas the library's grid honours the cell and row
        /// values.
        /// </summary>
        public Activation Activation { get; set; }
        public object Tag { get; set; }
        public bool Selected { get; set; }

        public object Value
        {
            get
            {
                if (Column.Property == null) { object v; return Row.Unbound.TryGetValue(Column.Key, out v) ? v : null; }
                object item = Row.ListObject;
                if (item is DataRowView drv)
                {
                    DataRow dr = drv.Row;
                    if (dr.RowState == DataRowState.Deleted) return dr[Column.Key, DataRowVersion.Original];
                    return drv[Column.Key];
                }
                return Column.Property.GetValue(item);
            }
            set
            {
                if (Column.Property == null) { Row.Unbound[Column.Key] = value; Row.Grid?.InvalidateRow(Row); return; }
                object item = Row.ListObject;
                object v = value ?? DBNull.Value;
                if (item is DataRowView drv)
                {
                    DataColumn dc = drv.Row.Table.Columns[Column.Key];
                    if (v != DBNull.Value && dc.DataType != v.GetType() && v is IConvertible && !(v is string s && s.Length == 0 && dc.DataType != typeof(string)))
                        v = Convert.ChangeType(v, dc.DataType, CultureInfo.CurrentCulture);
                    else if (v is string s2 && s2.Length == 0 && dc.DataType != typeof(string)) v = DBNull.Value;
                    drv.Row[Column.Key] = v;
                }
                else Column.Property.SetValue(item, v == DBNull.Value ? null : v);
                Row.Grid?.InvalidateRow(Row);
            }
        }

        public string Text { get { return Column.FormatValue(Value); } }
        public object OriginalValue
        {
            get
            {
                if (Row.ListObject is DataRowView drv && drv.Row.HasVersion(DataRowVersion.Original)) return drv.Row[Column.Key, DataRowVersion.Original];
                return Value;
            }
        }
        public bool DataChanged { get { return !Equals(OriginalValue, Value); } }
        public void Activate() { Row.Grid?.ActivateCell(this); }
        /// <summary>
        /// storeInUndo is ignored and no undo history exists here, while the library records the
        /// change for undo when it is true.
        /// </summary>
        public void SetValue(object value, bool storeInUndo) { Value = value; }
    }

    public class CellsCollection : IEnumerable<UltraGridCell>
    {
        private readonly UltraGridRow row;
        private readonly Dictionary<UltraGridColumn, UltraGridCell> cells = new Dictionary<UltraGridColumn, UltraGridCell>();
        internal CellsCollection(UltraGridRow row) { this.row = row; }
        public int Count { get { return row.Band.Columns.Count; } }
        public UltraGridCell this[UltraGridColumn column]
        {
            get { UltraGridCell c; if (!cells.TryGetValue(column, out c)) { c = new UltraGridCell(row, column); cells[column] = c; } return c; }
        }
        public UltraGridCell this[string key] { get { return this[row.Band.Columns[key]]; } }
        public UltraGridCell this[int index] { get { return this[row.Band.Columns[index]]; } }
        public bool Exists(string key) { return row.Band.Columns.Exists(key); }
        public IEnumerator<UltraGridCell> GetEnumerator() { return row.Band.Columns.Select(c => this[c]).GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>A row of the grid, standing for one item of the bound list.</summary>
    public class UltraGridRow
    {
        private bool hidden;
        internal Dictionary<string, object> Unbound = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        internal UltraGridRow(UltraGrid grid, UltraGridBand band, object listObject) { Grid = grid; Band = band; ListObject = listObject; Cells = new CellsCollection(this); }
        public UltraGrid Grid { get; }
        public UltraGridBand Band { get; }
        public object ListObject { get; internal set; }
        public int ListIndex { get { return Grid == null ? -1 : Grid.ListIndexOf(this); } }
        public CellsCollection Cells { get; }
        public int Index { get; internal set; }
        public UltraGridRow ParentRow { get; internal set; }
        public UltraGridGroupByRow ParentGroupByRow { get { return ParentRow as UltraGridGroupByRow; } }
        public virtual bool IsGroupByRow { get { return false; } }
        public bool IsDataRow { get { return !IsGroupByRow; } }
        /// <summary>
        /// Always false here, since the view shows no add row. The library's grid returns true for
        /// its template and fixed add rows.
        /// </summary>
        public bool IsAddRow { get { return false; } }
        public bool IsFilteredOut { get; internal set; }
        /// <summary>
        /// Row and cell appearances are stored but never drawn here, while the library's grid
        /// paints them.
        /// </summary>
        public Appearance Appearance { get; set; } = new Appearance();
        public Activation Activation { get; set; }
        public object Tag { get; set; }
        public string Description { get; set; }
        public bool Expanded { get; set; } = true;
        public bool Hidden { get { return hidden; } set { hidden = value; Grid?.SetRowHidden(this, value); } }
        public bool Selected { get { return Grid != null && Grid.Selected.Rows.Contains(this); } set { if (Grid == null) return; if (value) Grid.Selected.Rows.Add(this); else Grid.Selected.Rows.Remove(this); } }
        public bool DataChanged { get { return ListObject is DataRowView drv && drv.Row.RowState == DataRowState.Modified; } }
        /// <summary>
        /// Here VisibleIndex is the row's index within its parent collection, counting hidden rows,
        /// while the library's counts only rows that are shown.
        /// </summary>
        public int VisibleIndex { get { return Index; } }

        /// <summary>Deletes the row from the bound list (raising BeforeRowsDeleted first).</summary>
        public bool Delete() { return Delete(true); }
        public bool Delete(bool displayPrompt) { return Grid != null && Grid.DeleteRows(new[] { this }, displayPrompt); }
        /// <summary>Commits pending edits of the row to the bound data.</summary>
        public bool Update() { Grid?.EndEditing(); if (ListObject is IEditableObject eo) eo.EndEdit(); return true; }
        public void CancelUpdate() { if (ListObject is IEditableObject eo) eo.CancelEdit(); }
        public void Activate() { if (Grid != null) Grid.ActiveRow = this; }
        public void Refresh() { Grid?.InvalidateRow(this); }
        /// <summary>
        /// These only set this row's Expanded, which the view never reads. The library's ExpandAll
        /// and CollapseAll also expand or collapse every descendant row.
        /// </summary>
        public void ExpandAll() { Expanded = true; }
        public void CollapseAll() { Expanded = false; }
        public object GetCellValue(UltraGridColumn column) { return Cells[column].Value; }
        public string GetCellText(UltraGridColumn column) { return Cells[column].Text; }
    }

    /// <summary>A row that heads the rows sharing one value of a group-by column.</summary>
    public class UltraGridGroupByRow : UltraGridRow
    {
        internal UltraGridGroupByRow(UltraGrid grid, UltraGridBand band, UltraGridColumn column, object value) : base(grid, band, null)
        {
            Column = column; Value = value;
            Rows = new RowsCollection(grid, band);
        }
        public UltraGridColumn Column { get; }
        public object Value { get; }
        public RowsCollection Rows { get; }
        public override bool IsGroupByRow { get { return true; } }
    }

    /// <summary>Walks a rows collection; Current is an UltraGridRow.</summary>
    public class RowEnumerator : IEnumerator
    {
        private readonly IList<UltraGridRow> rows;
        private int pos = -1;
        internal RowEnumerator(IList<UltraGridRow> rows) { this.rows = rows; }
        public object Current { get { return rows[pos]; } }
        public bool MoveNext() { return ++pos < rows.Count; }
        public void Reset() { pos = -1; }
    }

    public class RowsCollection : IEnumerable
    {
        internal readonly List<UltraGridRow> List = new List<UltraGridRow>();
        private readonly UltraGrid grid;
        internal RowsCollection(UltraGrid grid, UltraGridBand band) { this.grid = grid; Band = band; }
        public UltraGridBand Band { get; }
        private List<UltraGridRow> Rows { get { grid?.EnsureRows(this); return List; } }
        public int Count { get { return Rows.Count; } }
        public UltraGridRow this[int index] { get { return Rows[index]; } }
        /// <summary>Every row of this collection.</summary>
        public UltraGridRow[] All { get { return Rows.ToArray(); } }
        public bool Contains(UltraGridRow r) { return Rows.Contains(r); }
        public int IndexOf(UltraGridRow r) { return Rows.IndexOf(r); }
        public RowEnumerator GetEnumerator() { return new RowEnumerator(Rows); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }

        internal IEnumerable<UltraGridRow> DataRows()
        {
            foreach (var r in Rows)
                if (r is UltraGridGroupByRow g) { foreach (var c in g.Rows.DataRows()) yield return c; }
                else yield return r;
        }

        /// <summary>The data rows (not group-by rows) that no filter hides.</summary>
        public UltraGridRow[] GetFilteredInNonGroupByRows() { return DataRows().Where(r => !r.IsFilteredOut).ToArray(); }
        public int FilteredInNonGroupByRowCount { get { return DataRows().Count(r => !r.IsFilteredOut); } }
        public int FilteredInRowCount { get { return Rows.Count(r => !r.IsFilteredOut); } }
        public int VisibleRowCount { get { return Rows.Count(r => !r.Hidden); } }
        public void ExpandAll(bool recursive) { foreach (var r in Rows) if (r is UltraGridGroupByRow g) { g.Expanded = true; if (recursive) g.Rows.ExpandAll(true); } grid?.Invalidate(); }
        public void CollapseAll(bool recursive) { foreach (var r in Rows) if (r is UltraGridGroupByRow g) { g.Expanded = false; if (recursive) g.Rows.CollapseAll(true); } grid?.Invalidate(); }
        /// <summary>
        /// The action is ignored: nothing is reloaded and InitializeRow is not raised again. The
        /// library's FireInitializeRow raises it for each row.
        /// </summary>
        public void Refresh(RefreshRow action) { grid?.Invalidate(); }

        /// <summary>Adds a new item to the bound list and returns its row.</summary>
        public UltraGridRow Add() { return grid.AddNewRow(); }
    }

    public enum RefreshRow { FireInitializeRow, ReloadData, RefreshDisplay }

    public class SelectedRowsCollection : IEnumerable
    {
        private readonly UltraGrid grid;
        internal SelectedRowsCollection(UltraGrid grid) { this.grid = grid; }
        private List<UltraGridRow> Rows { get { return grid.SelectedDataRows(); } }
        public int Count { get { return Rows.Count; } }
        public UltraGridRow this[int index] { get { return Rows[index]; } }
        public bool Contains(UltraGridRow r) { return Rows.Contains(r); }
        public UltraGridRow[] All { get { return Rows.ToArray(); } }
        public void Add(UltraGridRow r) { grid.SelectRows(new[] { r }, true); }
        public void AddRange(UltraGridRow[] rows) { grid.SelectRows(rows, true); }
        public void Remove(UltraGridRow r) { grid.SelectRows(new[] { r }, false); }
        public void Clear() { grid.ClearSelection(); }
        public RowEnumerator GetEnumerator() { return new RowEnumerator(Rows); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class SelectedColsCollection : List<UltraGridColumn> { }
    public class SelectedCellsCollection : List<UltraGridCell> { }

    public class Selected
    {
        internal Selected(UltraGrid grid) { Rows = new SelectedRowsCollection(grid); }
        public SelectedRowsCollection Rows { get; }
        /// <summary>
        /// Columns and Cells are plain lists not tied to the view, so they hold only what code puts
        /// in them. The library's lists follow what the user selects.
        /// </summary>
        public SelectedColsCollection Columns { get; } = new SelectedColsCollection();
        public SelectedCellsCollection Cells { get; } = new SelectedCellsCollection();
    }

    // ---- events ----
    public class InitializeLayoutEventArgs : EventArgs
    {
        public InitializeLayoutEventArgs(UltraGridLayout layout) { Layout = layout; }
        public UltraGridLayout Layout { get; }
    }
    public class InitializeRowEventArgs : EventArgs
    {
        public InitializeRowEventArgs(UltraGridRow row, bool reInitialize) { Row = row; ReInitialize = reInitialize; }
        public UltraGridRow Row { get; }
        public bool ReInitialize { get; }
    }
    public class AfterSelectChangeEventArgs : EventArgs
    {
        public AfterSelectChangeEventArgs(Type type) { Type = type; }
        public Type Type { get; }
    }
    public class BeforeRowsDeletedEventArgs : CancelEventArgs
    {
        public BeforeRowsDeletedEventArgs(UltraGridRow[] rows, bool displayPromptMsg) { Rows = rows; DisplayPromptMsg = displayPromptMsg; }
        public UltraGridRow[] Rows { get; }
        public bool DisplayPromptMsg { get; set; }
    }
    public class InitializeGroupByRowEventArgs : EventArgs
    {
        public InitializeGroupByRowEventArgs(UltraGridGroupByRow row, bool reInitialize) { Row = row; ReInitialize = reInitialize; }
        public UltraGridGroupByRow Row { get; }
        public bool ReInitialize { get; }
    }
    public class SummaryValueChangedEventArgs : EventArgs
    {
        public SummaryValueChangedEventArgs(SummaryValue value) { SummaryValue = value; }
        public SummaryValue SummaryValue { get; }
    }
    public class CellEventArgs : EventArgs
    {
        public CellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; }
    }
    public class DoubleClickRowEventArgs : EventArgs
    {
        public DoubleClickRowEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
    }

    public delegate void InitializeLayoutEventHandler(object sender, InitializeLayoutEventArgs e);
    public delegate void InitializeRowEventHandler(object sender, InitializeRowEventArgs e);
    public delegate void AfterSelectChangeEventHandler(object sender, AfterSelectChangeEventArgs e);
    public delegate void BeforeRowsDeletedEventHandler(object sender, BeforeRowsDeletedEventArgs e);
    public delegate void InitializeGroupByRowEventHandler(object sender, InitializeGroupByRowEventArgs e);
    public delegate void SummaryValueChangedEventHandler(object sender, SummaryValueChangedEventArgs e);
    public delegate void CellEventHandler(object sender, CellEventArgs e);
    public delegate void DoubleClickRowEventHandler(object sender, DoubleClickRowEventArgs e);

    /// <summary>A grid bound to a DataSet/DataTable/list, shown by a DataGridView.</summary>
    public class UltraGrid : DataGridView
    {
        private object dataSource;
        private string dataMember = "";
        private IList list;
        private IBindingList bindingList;
        private readonly Dictionary<object, UltraGridRow> rowCache = new Dictionary<object, UltraGridRow>();
        private RowsCollection rows;
        private bool rowsDirty = true, syncing, layoutPending;
        private int layoutUpdate;
        private readonly Label summaryFooter = new Label { Dock = DockStyle.Bottom, Height = 0, Visible = false, TextAlign = ContentAlignment.MiddleRight };
        private readonly Dictionary<string, object> lastSummaries = new Dictionary<string, object>();

        public UltraGrid()
        {
            AutoGenerateColumns = false;
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = true;
            SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            MultiSelect = true;
            layout = new UltraGridLayout(this);
            selected = new Selected(this);
            rows = new RowsCollection(this, layout.Bands[0]);
            Controls.Add(summaryFooter);
            BackgroundColor = SystemColors.Window;
        }

        private readonly UltraGridLayout layout;
        private readonly Selected selected;
        public UltraGridLayout DisplayLayout { get { EnsureBound(); return layout; } }
        public Selected Selected { get { EnsureBound(); return selected; } }
        public new RowsCollection Rows { get { EnsureBound(); return rows; } }
        /// <summary>
        /// Always the first band, the only one built here, whereas the library's grid returns the
        /// active row's band.
        /// </summary>
        public UltraGridBand ActiveBand { get { return DisplayLayout.Bands[0]; } }
        /// <summary>
        /// UpdateMode and SyncWithCurrencyManager are stored only. Edits reach the data when the
        /// view commits them or EndEditing runs, while the library's UpdateMode decides when rows
        /// are written back.
        /// </summary>
        public string UpdateMode { get; set; }
        public bool SyncWithCurrencyManager { get; set; } = true;

        public event InitializeLayoutEventHandler InitializeLayout;
        public event InitializeRowEventHandler InitializeRow;
        public event AfterSelectChangeEventHandler AfterSelectChange;
        public event BeforeRowsDeletedEventHandler BeforeRowsDeleted;
        public event EventHandler AfterRowsDeleted;
        public event InitializeGroupByRowEventHandler InitializeGroupByRow;
        public event SummaryValueChangedEventHandler SummaryValueChanged;
        public event CellEventHandler AfterCellUpdate;
        public event CellEventHandler ClickCell;
        public event DoubleClickRowEventHandler DoubleClickRow;
        public event EventHandler AfterRowActivate;

        /// <summary>The bound data; the grid binds to it when it is next read, shown or DataBind is called.</summary>
        public new object DataSource { get { return dataSource; } set { dataSource = value; bindPending = true; } }
        public new string DataMember { get { return dataMember; } set { dataMember = value ?? ""; bindPending = true; } }
        private bool bindPending;

        public void SetDataBinding(object source, string member)
        {
            dataSource = source;
            dataMember = member ?? "";
            DataBind();
        }

        private void EnsureBound() { if (bindPending) DataBind(); }

        /// <summary>Binds again to DataSource/DataMember: columns from the list's fields, then InitializeLayout (not when nothing is bound).</summary>
        public void DataBind()
        {
            bindPending = false;
            layoutUpdate++;
            if (bindingList != null) bindingList.ListChanged -= OnListChanged;
            list = null; bindingList = null;
            rowCache.Clear();
            var band = layout.Bands[0];
            band.Columns.Reset();
            band.SortedColumns.Clear();
            band.Groups.Clear();
            band.Summaries.Clear();
            band.ColHeadersVisible = true;
            if (dataSource != null)
            {
                list = ResolveList(dataSource, dataMember);
                band.Key = list is DataView v2 ? v2.Table.TableName : (string.IsNullOrEmpty(dataMember) ? "Band 0" : dataMember);
                // Properties that hold lists, such as child relations, get no column and no child
                // band here. The library's grid shows them as child bands.
                foreach (PropertyDescriptor pd in ItemProperties(list))
                    if (!typeof(IList).IsAssignableFrom(pd.PropertyType) || pd.PropertyType == typeof(byte[]))
                        band.Columns.AddBound(new UltraGridColumn(band, pd.Name, pd));
                bindingList = list as IBindingList;
                if (bindingList != null) bindingList.ListChanged += OnListChanged;
            }
            rowsDirty = true;
            try
            {
                syncing = true;
                try { base.DataSource = null; base.Columns.Clear(); } finally { syncing = false; }
                if (list != null) OnInitializeLayout(new InitializeLayoutEventArgs(DisplayLayout));
            }
            finally { layoutUpdate--; }
            syncing = true;
            try { base.DataSource = list; } finally { syncing = false; }
            SyncView();
            ApplySort();
            syncing = true;
            try { base.ClearSelection(); } finally { syncing = false; }
        }

        /// <summary>The list a data source and member stand for (a table's default view for DataSet/DataTable).</summary>
        private static IList ResolveList(object source, string member)
        {
            if (source is DataSet ds)
            {
                if (string.IsNullOrEmpty(member)) return ds.Tables.Count > 0 ? ds.Tables[0].DefaultView : null;
                string table = member.Split('.')[0];
                if (!ds.Tables.Contains(table)) throw new ArgumentException("The data set holds no table " + table + ".");
                return ds.Tables[table].DefaultView;
            }
            if (source is DataTable dt) return dt.DefaultView;
            if (source is DataView dv) return dv;
            if (source is BindingSource bs) { if (!string.IsNullOrEmpty(member)) bs.DataMember = member; return bs; }
            object l = source is IListSource ls ? ls.GetList() : source;
            if (!string.IsNullOrEmpty(member) && l is ITypedList tl)
            {
                var pd = tl.GetItemProperties(null).Find(member, true);
                if (pd != null && l is IList il && il.Count > 0) l = pd.GetValue(il[0]);
            }
            return l as IList;
        }

        private static PropertyDescriptorCollection ItemProperties(IList l)
        {
            if (l is ITypedList tl) return tl.GetItemProperties(null);
            if (l == null) return PropertyDescriptorCollection.Empty;
            if (l.Count > 0 && l[0] != null) return TypeDescriptor.GetProperties(l[0]);
            var idx = l.GetType().GetProperty("Item", new[] { typeof(int) });
            return idx != null && idx.PropertyType != typeof(object) ? TypeDescriptor.GetProperties(idx.PropertyType) : PropertyDescriptorCollection.Empty;
        }

        protected virtual void OnInitializeLayout(InitializeLayoutEventArgs e) { InitializeLayout?.Invoke(this, e); }

        private void OnListChanged(object sender, ListChangedEventArgs e)
        {
            rowsDirty = true;
            if (e.ListChangedType == ListChangedType.Reset || e.ListChangedType == ListChangedType.ItemDeleted)
            {
                var live = new HashSet<object>(list.Cast<object>().Select(KeyOf));
                foreach (var k in rowCache.Keys.Where(k => !live.Contains(k)).ToList()) rowCache.Remove(k);
            }
            UpdateSummaries();
        }

        private static object KeyOf(object item) { return item is DataRowView drv ? drv.Row : item; }

        internal UltraGridRow RowFor(object item)
        {
            object key = KeyOf(item);
            UltraGridRow r;
            if (!rowCache.TryGetValue(key, out r))
            {
                r = new UltraGridRow(this, layout.Bands[0], item);
                rowCache[key] = r;
                // InitializeRow is raised once, when a row object is first made for an item, which
                // happens lazily as Rows, selection or events reach it. ReInitialize is always
                // false, and a changed value never raises it again, unlike the library's grid.
                InitializeRow?.Invoke(this, new InitializeRowEventArgs(r, false));
            }
            else r.ListObject = item;
            return r;
        }

        internal int ListIndexOf(UltraGridRow r)
        {
            if (list == null) return -1;
            for (int i = 0; i < list.Count; i++) if (Equals(KeyOf(list[i]), KeyOf(r.ListObject))) return i;
            return -1;
        }

        /// <summary>Builds the root rows from the list in its current order, grouped by the group-by columns.</summary>
        internal void EnsureRows(RowsCollection c)
        {
            if (c != rows || !rowsDirty) return;
            rowsDirty = false;
            rows.List.Clear();
            if (list == null) return;
            var data = new List<UltraGridRow>();
            for (int i = 0; i < list.Count; i++) data.Add(RowFor(list[i]));
            var band = layout.Bands[0];
            var groupCols = band.SortedColumns.Where(col => col.IsGroupByColumn).ToList();
            Group(rows, data, groupCols, 0, null);
        }

        /// <summary>
        /// Group-by rows exist only in Rows, and the DataGridView still shows the flat list. Only
        /// code walking Rows and InitializeGroupByRow handlers see the grouping. The library's grid
        /// draws group-by rows with their descriptions and lets them collapse.
        /// </summary>
        private void Group(RowsCollection target, List<UltraGridRow> data, List<UltraGridColumn> cols, int level, UltraGridRow parent)
        {
            if (level >= cols.Count)
            {
                for (int i = 0; i < data.Count; i++) { data[i].Index = i; data[i].ParentRow = parent; target.List.Add(data[i]); }
                return;
            }
            UltraGridColumn col = cols[level];
            foreach (var grp in data.GroupBy(r => r.Cells[col].Value ?? DBNull.Value))
            {
                var g = new UltraGridGroupByRow(this, col.Band, col, grp.Key) { Index = target.List.Count, ParentRow = parent };
                Group(g.Rows, grp.ToList(), cols, level + 1, g);
                string mask = layout.Override.GroupByRowDescriptionMask ?? "[caption] : [value] ([count] [count,items,item,items])";
                g.Description = mask.Replace("[caption]", col.Header.Caption ?? col.Key).Replace("[value]", col.FormatValue(grp.Key))
                    .Replace("[count,items,item,items]", g.Rows.List.Count == 1 ? "item" : "items").Replace("[count]", g.Rows.List.Count.ToString(CultureInfo.CurrentCulture));
                target.List.Add(g);
                InitializeGroupByRow?.Invoke(this, new InitializeGroupByRowEventArgs(g, false));
            }
        }

        // ---- keeping the DataGridView in step with the layout ----

        internal void BeginLayoutUpdate() { layoutUpdate++; }
        internal void EndLayoutUpdate() { layoutUpdate--; SyncView(); ApplySort(); }

        internal void LayoutChanged()
        {
            if (layoutUpdate > 0 || syncing) return;
            if (!IsHandleCreated) { SyncView(); return; }
            if (layoutPending) return;
            layoutPending = true;
            BeginInvoke((Action)(() => { layoutPending = false; SyncView(); }));
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            EnsureBound();
            SyncView();
            // The view selects its current row when first shown; a grid starts with no selected rows.
            syncing = true; try { base.ClearSelection(); } finally { syncing = false; }
        }

        protected override void OnBindingContextChanged(EventArgs e) { KeepSelection(() => base.OnBindingContextChanged(e)); }
        protected override void OnVisibleChanged(EventArgs e) { KeepSelection(() => base.OnVisibleChanged(e)); }

        /// <summary>Runs a change of the view that would move its selection, and puts the grid's selection back.</summary>
        private void KeepSelection(Action change)
        {
            List<UltraGridRow> keep = SelectedDataRows();
            bool was = syncing;
            syncing = true;
            try { change(); base.ClearSelection(); SelectRows(keep, true); } finally { syncing = was; }
        }

        private bool Allowed(Func<UltraGridOverride, DefaultableBoolean> get, bool dflt) { return Util.ToBool(layout.Resolve(get), dflt); }

        /// <summary>Mirrors columns, captions, widths, order, formats, value lists and edit rights onto the view.</summary>
        internal void SyncView()
        {
            if (layoutUpdate > 0 || syncing) return;
            syncing = true;
            // Changing the view's columns moves its current cell and selection; the grid's selection stays as it was.
            List<UltraGridRow> keep = SelectedDataRows();
            try
            {
                var band = layout.Bands[0];
                var ov = band.Override.CellClickAction != CellClickAction.Default ? band.Override : layout.Override;
                SelectionMode = ov.CellClickAction == CellClickAction.Edit || ov.CellClickAction == CellClickAction.EditAndSelectText || ov.CellClickAction == CellClickAction.CellSelect
                    ? DataGridViewSelectionMode.RowHeaderSelect : DataGridViewSelectionMode.FullRowSelect;
                bool allowUpdate = Allowed(o => o.AllowUpdate, true);
                ReadOnly = !allowUpdate;
                EditMode = ov.CellClickAction == CellClickAction.RowSelect ? DataGridViewEditMode.EditOnF2 : DataGridViewEditMode.EditOnKeystrokeOrF2;
                RowHeadersVisible = Allowed(o => o.RowSelectors, true);
                ColumnHeadersVisible = band.ColHeadersVisible;
                AllowUserToDeleteRows = Allowed(o => o.AllowDelete, true);
                AllowUserToAddRows = false;
                if (!layout.Appearance.BackColor.IsEmpty) BackgroundColor = layout.Appearance.BackColor;

                var existing = base.Columns.Cast<DataGridViewColumn>().ToDictionary(c => c.Name, StringComparer.OrdinalIgnoreCase);
                var wanted = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                foreach (var col in band.Columns)
                {
                    wanted.Add(col.Key);
                    DataGridViewColumn dc;
                    bool wantCombo = col.ValueList != null;
                    if (existing.TryGetValue(col.Key, out dc) && (dc is DataGridViewComboBoxColumn) != wantCombo) { base.Columns.Remove(dc); dc = null; }
                    if (dc == null)
                    {
                        if (wantCombo) dc = new DataGridViewComboBoxColumn { DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing, FlatStyle = FlatStyle.Flat };
                        else if (col.DataType == typeof(bool)) dc = new DataGridViewCheckBoxColumn();
                        else dc = new DataGridViewTextBoxColumn();
                        dc.Name = col.Key;
                        dc.DataPropertyName = col.IsBound ? col.Key : null;
                        dc.SortMode = DataGridViewColumnSortMode.Automatic;
                        base.Columns.Add(dc);
                    }
                    if (dc is DataGridViewComboBoxColumn cc)
                    {
                        // Item values take the column's type so that the bound values find their item.
                        cc.ValueMember = "Value"; cc.DisplayMember = "Text";
                        cc.DataSource = col.ValueList.ValueListItems.Select(i => new ComboEntry(ConvertTo(i.DataValue, col.DataType), i.DisplayText)).ToList();
                    }
                    dc.HeaderText = col.Header.Caption ?? col.Key;
                    dc.Visible = col.IsVisibleInLayout;
                    dc.Width = Math.Max(5, col.Width);
                    dc.DefaultCellStyle.Format = col.Format ?? "";
                    dc.DefaultCellStyle.NullValue = col.NullText ?? (wantCombo ? null : "");
                    dc.ReadOnly = !allowUpdate || col.CellActivation == Activation.NoEdit || col.CellActivation == Activation.Disabled || col.CellActivation == Activation.ActivateOnly
                        || (col.IsBound && col.Property.IsReadOnly && !(list is DataView));
                    switch (col.CellAppearance.TextHAlign)
                    {
                        case HAlign.Left: dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft; break;
                        case HAlign.Center: dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter; break;
                        case HAlign.Right: dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight; break;
                    }
                    if (col.CellActivation == Activation.Disabled) dc.DefaultCellStyle.ForeColor = SystemColors.GrayText;
                }
                foreach (var kv in existing) if (!wanted.Contains(kv.Key) && base.Columns.Contains(kv.Value)) base.Columns.Remove(kv.Value);
                int pos = 0;
                foreach (var col in band.Columns.InDisplayOrder())
                    if (base.Columns.Contains(col.Key)) base.Columns[col.Key].DisplayIndex = Math.Min(pos++, base.Columns.Count - 1);
                foreach (var col in band.Columns.Where(c => !c.IsBound))
                    for (int i = 0; i < base.Rows.Count; i++) ShowUnbound(i, col);
                UpdateSummaries();
                base.ClearSelection();
                SelectRows(keep, true);
            }
            finally { syncing = false; }
        }

        private sealed class ComboEntry
        {
            public ComboEntry(object v, string t) { Value = v; Text = t; }
            public object Value { get; }
            public string Text { get; }
        }

        private static object ConvertTo(object v, Type t)
        {
            if (v == null || v == DBNull.Value || t == typeof(object) || t.IsInstanceOfType(v)) return v;
            try { return Convert.ChangeType(v, t, CultureInfo.InvariantCulture); } catch (Exception) { return v; }
        }

        /// <summary>Cells of a column with a value list show the item's text.</summary>
        protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
        {
            base.OnCellFormatting(e);
            if (e.ColumnIndex < 0 || e.RowIndex < 0 || e.FormattingApplied) return;
            var col = layout.Bands[0].Columns.Find(base.Columns[e.ColumnIndex].Name);
            if (col?.ValueList == null) return;
            var item = col.ValueList.FindByDataValue(e.Value);
            if (item != null) { e.Value = item.DisplayText; e.FormattingApplied = true; }
        }

        /// <summary>A value the view cannot show (e.g. one not in a value list) is shown blank, not as an error box.</summary>
        protected override void OnDataError(bool displayErrorDialogIfNoHandler, DataGridViewDataErrorEventArgs e)
        {
            base.OnDataError(false, e);
            e.ThrowException = false;
        }

        private void ShowUnbound(int viewIndex, UltraGridColumn col)
        {
            if (list == null || viewIndex >= list.Count || !base.Columns.Contains(col.Key)) return;
            object v;
            base.Rows[viewIndex].Cells[col.Key].Value = RowFor(list[viewIndex]).Unbound.TryGetValue(col.Key, out v) ? v : null;
        }

        protected override void OnCellValueChanged(DataGridViewCellEventArgs e)
        {
            base.OnCellValueChanged(e);
            if (syncing || e.RowIndex < 0 || e.ColumnIndex < 0 || list == null || e.RowIndex >= list.Count) return;
            var band = layout.Bands[0];
            var col = band.Columns.Find(base.Columns[e.ColumnIndex].Name);
            if (col == null) return;
            var row = RowFor(list[e.RowIndex]);
            if (!col.IsBound) row.Unbound[col.Key] = base.Rows[e.RowIndex].Cells[e.ColumnIndex].Value;
            AfterCellUpdate?.Invoke(this, new CellEventArgs(row.Cells[col]));
        }

        protected override void OnCellClick(DataGridViewCellEventArgs e)
        {
            base.OnCellClick(e);
            var c = CellAt(e.RowIndex, e.ColumnIndex);
            if (c != null) ClickCell?.Invoke(this, new CellEventArgs(c));
        }

        protected override void OnCellDoubleClick(DataGridViewCellEventArgs e)
        {
            base.OnCellDoubleClick(e);
            if (e.RowIndex >= 0 && list != null && e.RowIndex < list.Count) DoubleClickRow?.Invoke(this, new DoubleClickRowEventArgs(RowFor(list[e.RowIndex])));
        }

        private UltraGridCell CellAt(int rowIndex, int colIndex)
        {
            if (rowIndex < 0 || colIndex < 0 || list == null || rowIndex >= list.Count) return null;
            var col = layout.Bands[0].Columns.Find(base.Columns[colIndex].Name);
            return col == null ? null : RowFor(list[rowIndex]).Cells[col];
        }

        protected override void OnColumnWidthChanged(DataGridViewColumnEventArgs e)
        {
            base.OnColumnWidthChanged(e);
            if (syncing) return;
            var col = layout.Bands[0].Columns.Find(e.Column.Name);
            if (col != null) { syncing = true; col.Width = e.Column.Width; syncing = false; }
        }

        protected override void OnColumnDisplayIndexChanged(DataGridViewColumnEventArgs e)
        {
            base.OnColumnDisplayIndexChanged(e);
            if (syncing) return;
            syncing = true;
            foreach (DataGridViewColumn dc in base.Columns)
            {
                var col = layout.Bands[0].Columns.Find(dc.Name);
                if (col != null) col.Header.VisiblePosition = dc.DisplayIndex;
            }
            syncing = false;
        }

        /// <summary>A right click on a header offers the summaries (when AllowRowSummaries is on) and group-by.</summary>
        protected override void OnColumnHeaderMouseClick(DataGridViewCellMouseEventArgs e)
        {
            base.OnColumnHeaderMouseClick(e);
            if (e.Button != MouseButtons.Right || e.ColumnIndex < 0) return;
            var band = layout.Bands[0];
            var col = band.Columns.Find(base.Columns[e.ColumnIndex].Name);
            if (col == null) return;
            var menu = new ContextMenuStrip();
            // Summaries are picked from a header's right-click menu here, where the library's grid
            // offers a summary button on the header.
            var ars = band.Override.AllowRowSummaries != AllowRowSummaries.Default ? band.Override.AllowRowSummaries : layout.Override.AllowRowSummaries;
            if (ars != AllowRowSummaries.Default && ars != AllowRowSummaries.False)
            {
                foreach (SummaryType t in new[] { SummaryType.Sum, SummaryType.Average, SummaryType.Count, SummaryType.Minimum, SummaryType.Maximum })
                {
                    var type = t;
                    string key = col.Key + type;
                    var item = new ToolStripMenuItem(type.ToString()) { Checked = band.Summaries.Exists(key) };
                    item.Click += (s, a) => { if (band.Summaries.Exists(key)) band.Summaries.Remove(band.Summaries[key]); else band.Summaries.Add(key, type, col); lastSummaries.Remove(key); UpdateSummaries(); };
                    menu.Items.Add(item);
                }
                menu.Items.Add(new ToolStripSeparator());
            }
            if (Util.ToBool(band.Override.AllowGroupBy != DefaultableBoolean.Default ? band.Override.AllowGroupBy : layout.Override.AllowGroupBy, true) && layout.ViewStyleBand == ViewStyleBand.OutlookGroupBy)
            {
                var g = new ToolStripMenuItem("Group By This Column") { Checked = col.IsGroupByColumn };
                g.Click += (s, a) => { if (col.IsGroupByColumn) band.SortedColumns.Remove(col); else band.SortedColumns.Add(col, false, true); };
                menu.Items.Add(g);
                var u = new ToolStripMenuItem("Remove All Grouping") { Enabled = band.SortedColumns.GroupBy.Count > 0 };
                u.Click += (s, a) => layout.ClearGroupByColumns();
                menu.Items.Add(u);
            }
            if (menu.Items.Count == 0) { menu.Dispose(); return; }
            menu.Closed += (s, a) => BeginInvoke((Action)menu.Dispose);
            menu.Show(this, PointToClient(Cursor.Position));
        }

        protected override void OnSorted(EventArgs e)
        {
            base.OnSorted(e);
            if (SortedColumn == null) return;
            var col = layout.Bands[0].Columns.Find(SortedColumn.Name);
            if (col == null) return;
            // A header click in the view sorts by that one column and drops every group-by and
            // extra sort column. The library's header click keeps the group-by columns.
            layout.Bands[0].SortedColumns.SetFromView(new[] { new KeyValuePair<UltraGridColumn, bool>(col, SortOrder == System.Windows.Forms.SortOrder.Descending) });
            rowsDirty = true;
        }

        /// <summary>Sorts the bound view by the band's sorted (and group-by) columns.</summary>
        internal void ApplySort()
        {
            rowsDirty = true;
            if (layoutUpdate > 0) return;
            string expr = layout.Bands[0].SortedColumns.SortExpression();
            KeepSelection(() =>
            {
                if (list is DataView dv) { if (dv.Sort != expr) dv.Sort = expr; }
                else if (bindingList != null && bindingList.SupportsSorting)
                {
                    var first = layout.Bands[0].SortedColumns.FirstOrDefault(c => c.IsBound);
                    if (first == null) { if (bindingList.IsSorted) bindingList.RemoveSort(); }
                    else bindingList.ApplySort(first.Property, layout.Bands[0].SortedColumns.Descending.Contains(first) ? ListSortDirection.Descending : ListSortDirection.Ascending);
                }
            });
        }

        internal void ApplyRowFilter(string filter)
        {
            if (list is DataView dv) KeepSelection(() => dv.RowFilter = filter ?? "");
            rowsDirty = true;
        }

        // ---- summaries ----

        private void UpdateSummaries()
        {
            var band = layout.Bands[0];
            // All summaries share one line in a label at the bottom, rather than the library's
            // footer under each column.
            if (band.Summaries.Count == 0 || list == null) { summaryFooter.Visible = false; return; }
            var parts = new List<string>();
            foreach (var s in band.Summaries)
            {
                var values = Rows.DataRows().Where(r => !r.Hidden).Select(r => r.Cells[s.SourceColumn].Value).Where(v => v != null && v != DBNull.Value).ToList();
                object result;
                // Only Count, Sum, Average, Maximum and Minimum are computed here. Formula, Custom
                // and External give null, where the library's grid evaluates them.
                switch (s.SummaryType)
                {
                    case SummaryType.Count: result = values.Count; break;
                    case SummaryType.Sum: result = values.Sum(v => Convert.ToDecimal(v, CultureInfo.CurrentCulture)); break;
                    case SummaryType.Average: result = values.Count == 0 ? 0m : values.Average(v => Convert.ToDecimal(v, CultureInfo.CurrentCulture)); break;
                    case SummaryType.Maximum: result = values.Count == 0 ? null : values.Max(); break;
                    case SummaryType.Minimum: result = values.Count == 0 ? null : values.Min(); break;
                    default: result = null; break;
                }
                var sv = new SummaryValue(s, result);
                object old;
                if (!lastSummaries.TryGetValue(s.Key, out old) || !Equals(old, result))
                {
                    lastSummaries[s.Key] = result;
                    SummaryValueChanged?.Invoke(this, new SummaryValueChangedEventArgs(sv));
                }
                parts.Add((s.SourceColumn?.Header.Caption ?? "") + " " + sv.SummaryText);
            }
            summaryFooter.Text = string.Join("    ", parts);
            summaryFooter.Height = 20;
            summaryFooter.Visible = true;
        }

        // ---- selection, active row, deletion ----

        internal List<UltraGridRow> SelectedDataRows()
        {
            var result = new List<UltraGridRow>();
            if (list == null) return result;
            var idx = base.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).ToList();
            if (idx.Count == 0 && SelectionMode != DataGridViewSelectionMode.FullRowSelect)
                idx = SelectedCells.Cast<DataGridViewCell>().Select(c => c.RowIndex).Distinct().ToList();
            foreach (int i in idx.OrderBy(i => i)) if (i >= 0 && i < list.Count) result.Add(RowFor(list[i]));
            return result;
        }

        private int ViewIndexOf(UltraGridRow r)
        {
            if (list == null || r == null || r.ListObject == null) return -1;
            object key = KeyOf(r.ListObject);
            for (int i = 0; i < list.Count; i++) if (Equals(KeyOf(list[i]), key)) return i;
            return -1;
        }

        internal void SelectRows(IEnumerable<UltraGridRow> sel, bool select)
        {
            foreach (var r in sel)
            {
                if (r is UltraGridGroupByRow g) { SelectRows(g.Rows.DataRows().ToList(), select); continue; }
                int i = ViewIndexOf(r);
                if (i >= 0 && i < base.Rows.Count) base.Rows[i].Selected = select;
            }
        }

        public new void ClearSelection() { base.ClearSelection(); }

        protected override void OnDataBindingComplete(DataGridViewBindingCompleteEventArgs e)
        {
            base.OnDataBindingComplete(e);
            // A freshly bound grid has an active row but no selected rows.
            syncing = true; try { base.ClearSelection(); } finally { syncing = false; }
        }

        protected override void OnSelectionChanged(EventArgs e)
        {
            base.OnSelectionChanged(e);
            if (!syncing) AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs(typeof(UltraGridRow)));
        }

        protected override void OnCurrentCellChanged(EventArgs e)
        {
            base.OnCurrentCellChanged(e);
            if (!syncing) AfterRowActivate?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnPaint(PaintEventArgs e) { EnsureBound(); base.OnPaint(e); }

        public UltraGridRow ActiveRow
        {
            get { EnsureBound(); var r = CurrentRow; return r == null || list == null || r.Index < 0 || r.Index >= list.Count ? null : RowFor(list[r.Index]); }
            set
            {
                int i = ViewIndexOf(value);
                if (i < 0 || i >= base.Rows.Count) { CurrentCell = null; return; }
                var first = base.Rows[i].Cells.Cast<DataGridViewCell>().FirstOrDefault(c => c.Visible);
                if (first != null) CurrentCell = first;
            }
        }

        public UltraGridCell ActiveCell
        {
            get { var c = CurrentCell; return c == null ? null : CellAt(c.RowIndex, c.ColumnIndex); }
            set { if (value != null) ActivateCell(value); }
        }

        internal void ActivateCell(UltraGridCell c)
        {
            int i = ViewIndexOf(c.Row);
            if (i >= 0 && base.Columns.Contains(c.Column.Key) && base.Columns[c.Column.Key].Visible) CurrentCell = base.Rows[i].Cells[c.Column.Key];
        }

        internal void SetRowHidden(UltraGridRow r, bool hidden)
        {
            int i = ViewIndexOf(r);
            if (i < 0 || i >= base.Rows.Count) return;
            if (hidden && CurrentCell != null && CurrentCell.RowIndex == i) CurrentCell = null;
            try { base.Rows[i].Visible = !hidden; } catch (InvalidOperationException) { }
        }

        internal void InvalidateRow(UltraGridRow r)
        {
            int i = ViewIndexOf(r);
            if (i >= 0 && i < base.Rows.Count)
            {
                foreach (var col in layout.Bands[0].Columns.Where(c => !c.IsBound)) ShowUnbound(i, col);
                InvalidateRow(i);
            }
            UpdateSummaries();
        }

        /// <summary>Deletes the selected rows, raising BeforeRowsDeleted (which may cancel) first.</summary>
        public bool DeleteSelectedRows() { return DeleteSelectedRows(true); }
        public bool DeleteSelectedRows(bool displayPrompt) { return DeleteRows(SelectedDataRows().ToArray(), displayPrompt); }

        internal bool DeleteRows(UltraGridRow[] toDelete, bool displayPrompt)
        {
            if (toDelete.Length == 0 || list == null) return false;
            var e = new BeforeRowsDeletedEventArgs(toDelete, displayPrompt);
            BeforeRowsDeleted?.Invoke(this, e);
            if (e.Cancel) return false;
            if (e.DisplayPromptMsg &&
                MessageBox.Show(FindForm(), "You have selected " + toDelete.Length + " row(s) for deletion.\nChoose Yes to delete the rows or No to exit.", "Delete Rows", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                return false;
            EndEditing();
            foreach (var r in toDelete)
            {
                if (r.ListObject is DataRowView drv) drv.Row.Delete();
                else if (!list.IsReadOnly && !list.IsFixedSize) list.Remove(r.ListObject);
                rowCache.Remove(KeyOf(r.ListObject));
            }
            rowsDirty = true;
            AfterRowsDeleted?.Invoke(this, EventArgs.Empty);
            return true;
        }

        protected override void OnUserDeletingRow(DataGridViewRowCancelEventArgs e)
        {
            // The Delete key goes through DeleteSelectedRows so that BeforeRowsDeleted is raised once for the selection.
            e.Cancel = true;
            base.OnUserDeletingRow(e);
            if (!deletingByKey) { deletingByKey = true; try { BeginInvoke((Action)(() => { try { DeleteSelectedRows(); } finally { deletingByKey = false; } })); } catch { deletingByKey = false; } }
        }
        private bool deletingByKey;

        internal UltraGridRow AddNewRow()
        {
            if (bindingList == null || !bindingList.AllowNew) throw new NotSupportedException("The bound list does not allow new rows.");
            object item = bindingList.AddNew();
            if (item is IEditableObject eo) eo.EndEdit();
            rowsDirty = true;
            var r = RowFor(item);
            ActiveRow = r;
            return r;
        }

        // ---- committing edits ----

        internal void EndEditing()
        {
            if (IsCurrentCellInEditMode) EndEdit();
            if (list != null && BindingContext != null && dataSource != null)
            {
                try { ((CurrencyManager)BindingContext[list]).EndCurrentEdit(); } catch (Exception) { }
            }
            if (list is DataView dv) foreach (DataRowView r in dv) if (r.IsEdit) r.EndEdit();
        }

        /// <summary>Writes pending cell edits to the bound data.</summary>
        public void UpdateData() { EndEditing(); rowsDirty = true; }

        public bool PerformAction(UltraGridAction action) { return PerformAction(action, false, false); }

        /// <summary>
        /// Only the actions in this switch do anything. Cut, Paste and any other action return
        /// false without effect, and shift and control are ignored. The library's grid performs
        /// every UltraGridAction.
        /// </summary>
        public bool PerformAction(UltraGridAction action, bool shift, bool control)
        {
            switch (action)
            {
                case UltraGridAction.CommitRow:
                case UltraGridAction.CommitRowChanges:
                case UltraGridAction.ExitEditMode:
                    EndEditing(); return true;
                case UltraGridAction.EnterEditMode: return BeginEdit(true);
                case UltraGridAction.UndoCell: return CancelEdit();
                case UltraGridAction.UndoRow: if (ActiveRow != null) ActiveRow.CancelUpdate(); return true;
                case UltraGridAction.DeleteRows: return DeleteSelectedRows();
                case UltraGridAction.CopyToClipboard:
                    {
                        var content = GetClipboardContent();
                        if (content == null) return false;
                        Clipboard.SetDataObject(content, true);
                        return true;
                    }
                case UltraGridAction.NextRow: MoveActive(1); return true;
                case UltraGridAction.PrevRow: MoveActive(-1); return true;
                case UltraGridAction.FirstRowInBand: if (base.Rows.Count > 0) ActiveRow = RowFor(list[0]); return true;
                case UltraGridAction.LastRowInBand: if (base.Rows.Count > 0) ActiveRow = RowFor(list[list.Count - 1]); return true;
            }
            return false;
        }

        private void MoveActive(int d)
        {
            if (list == null || list.Count == 0) return;
            int i = CurrentRow == null ? 0 : Math.Max(0, Math.Min(list.Count - 1, CurrentRow.Index + d));
            ActiveRow = RowFor(list[i]);
        }

        public new void Refresh() { rowsDirty = true; base.Refresh(); }
    }

    /// <summary>A dialog listing a band's columns with check boxes that show or hide them.</summary>
    public class UltraGridColumnChooser : CheckedListBox
    {
        private UltraGrid grid;
        private UltraGridBand band;
        public UltraGridColumnChooser() { CheckOnClick = true; }
        public UltraGrid SourceGrid { get { return grid; } set { grid = value; Fill(); } }
        public UltraGridBand CurrentBand { get { return band ?? grid?.DisplayLayout.Bands[0]; } set { band = value; Fill(); } }
        /// <summary>
        /// Style and MultipleBandSupport are stored only, so the chooser always lists the current
        /// band's columns with check boxes. The library's HiddenColumnsOnly style lists only hidden
        /// columns.
        /// </summary>
        public ColumnChooserStyle Style { get; set; }
        public MultipleBandSupport MultipleBandSupport { get; set; }

        internal void Fill()
        {
            Items.Clear();
            var b = CurrentBand;
            if (b == null) return;
            foreach (var c in b.Columns.InDisplayOrder())
            {
                if (c.ExcludeFromColumnChooser == ExcludeFromColumnChooser.True) continue;
                Items.Add(new Entry(c), !c.Hidden);
            }
        }

        protected override void OnItemCheck(ItemCheckEventArgs e)
        {
            base.OnItemCheck(e);
            ((Entry)Items[e.Index]).Column.Hidden = e.NewValue != CheckState.Checked;
        }

        private sealed class Entry
        {
            public Entry(UltraGridColumn c) { Column = c; }
            public UltraGridColumn Column { get; }
            public override string ToString() { return string.IsNullOrEmpty(Column.Header.Caption) ? Column.Key : Column.Header.Caption; }
        }
    }

    public class ColumnChooserDialog : Form
    {
        public ColumnChooserDialog() : this(null) { }
        public ColumnChooserDialog(object owner)
        {
            FormBorderStyle = FormBorderStyle.SizableToolWindow;
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            ColumnChooserControl = new UltraGridColumnChooser { Dock = DockStyle.Fill };
            Controls.Add(ColumnChooserControl);
        }
        public UltraGridColumnChooser ColumnChooserControl { get; }
        protected override void OnShown(EventArgs e) { base.OnShown(e); ColumnChooserControl.Fill(); }
    }
}

namespace Infragistics.Win.SupportDialogs.FilterUIProvider
{
    /// <summary>Provides the filter drop-down UI of a grid; the stand-in grid filters through its bound view.</summary>
    public class UltraGridFilterUIProvider : Component
    {
        public UltraGridFilterUIProvider() { }
        public UltraGridFilterUIProvider(IContainer container) { container?.Add(this); }
    }
}

namespace Infragistics.Win.SupportDialogs.RibbonCustomizationProvider
{
    /// <summary>Provides the ribbon's customize dialog.</summary>
    public class UltraRibbonCustomizationProvider : Component
    {
        public UltraRibbonCustomizationProvider() { }
        public UltraRibbonCustomizationProvider(IContainer container) { container?.Add(this); }
    }
}
