// Stand-in for Infragistics.Win.UltraWinToolbars (toolbars manager, ribbon tabs/groups, button,
// label, popup-menu and list tools, dock areas) as the program uses them. The ribbon is drawn
// with WinForms ToolStrips in the top dock area; clicking a tool raises ToolClick.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum RibbonToolSize { Default, Normal, Large, ImageOnly }
    public enum ToolDisplayStyle { Default, DefaultForToolType, ImageOnlyOnToolbars, TextOnlyAlways, TextOnlyInMenus, ImageAndText }
    public enum DropDownArrowStyle { Default, None, Standard, Segmented }
    public enum QuickAccessToolbarLocation { AboveRibbon, BelowRibbon }
    public enum PopupStyle { Default, Menu, Toolbar, ToolbarWithDropDownArrow }
    public enum DockedPosition { Top, Bottom, Left, Right }
    public enum FileMenuStyle { Default, ApplicationMenu, ApplicationMenu2010, None }
    public enum ToolbarStyle { Default, Office2000, OfficeXP, Office2003, VisualStudio2005, Office2007, WindowsVista, Office2010, Office2013, ScenicRibbon, Office2016 = 9 }

    public class AppearanceHolder
    {
        public Appearance Appearance { get; set; } = new Appearance();
    }

    /// <summary>Properties every instance of a tool shares.</summary>
    public class SharedProps
    {
        internal UltraToolbarsManager Manager;
        private string caption;
        private bool enabled = true, visible = true;
        public string Caption { get { return caption; } set { caption = value; Manager?.Invalidate(); } }
        public bool Enabled { get { return enabled; } set { enabled = value; Manager?.Invalidate(); } }
        public bool Visible { get { return visible; } set { visible = value; Manager?.Invalidate(); } }
        /// <summary>
        /// Never read. A ribbon entry shows image and text whenever an image resolves, whereas
        /// Infragistics follows settings such as TextOnlyAlways or ImageOnlyOnToolbars.
        /// </summary>
        public ToolDisplayStyle DisplayStyle { get; set; }
        public string ToolTipText { get; set; }
        public string ToolTipTitle { get; set; }
        public object Tag { get; set; }
        /// <summary>
        /// Only stored. In this stub no key press clicks the tool, unlike Infragistics, where a
        /// tool's shortcut raises ToolClick.
        /// </summary>
        public Shortcut Shortcut { get; set; }
        public AppearanceHolder AppearancesLarge { get; } = new AppearanceHolder();
        public AppearanceHolder AppearancesSmall { get; } = new AppearanceHolder();
        public Appearance Appearance { get; set; } = new Appearance();
    }

    /// <summary>Properties of one placement of a tool.</summary>
    public class InstanceProps
    {
        public RibbonToolSize PreferredSizeOnRibbon { get; set; }
        /// <summary>
        /// Minimum and maximum sizes are never read. Only a preferred size of Large changes how a
        /// tool is drawn, and groups never shrink between sizes as the window narrows, as
        /// Infragistics ribbon groups do.
        /// </summary>
        public RibbonToolSize MinimumSizeOnRibbon { get; set; }
        public RibbonToolSize MaximumSizeOnRibbon { get; set; }
        public string Caption { get; set; }
        /// <summary>
        /// Never read, so no separator is drawn before the tool. In Infragistics this starts a new
        /// group of tools with a separator.
        /// </summary>
        public bool IsFirstInGroup { get; set; }
        public bool Visible { get; set; } = true;
        public ToolDisplayStyle DisplayStyle { get; set; }
        public AppearanceHolder AppearancesLarge { get; } = new AppearanceHolder();
        public AppearanceHolder AppearancesSmall { get; } = new AppearanceHolder();
    }

    /// <summary>A tool; tools kept by the manager are the roots, AddTool places instances of them.</summary>
    public abstract class ToolBase
    {
        protected ToolBase(string key) { Key = key; SharedProps.Caption = key; }
        public string Key { get; }
        public SharedProps SharedProps { get; private set; } = new SharedProps();
        public InstanceProps InstanceProps { get; private set; } = new InstanceProps();
        public UltraToolbarsManager ToolbarsManager { get; internal set; }
        public object Tag { get; set; }
        public bool IsRootTool { get; private set; } = true;
        public ToolBase OwningRootTool { get; private set; }
        public string CaptionResolved { get { return InstanceProps.Caption ?? SharedProps.Caption ?? Key; } }
        public bool EnabledResolved { get { return SharedProps.Enabled; } }
        public bool VisibleResolved { get { return SharedProps.Visible && InstanceProps.Visible; } }

        internal virtual ToolBase CreateInstance()
        {
            var t = (ToolBase)MemberwiseClone();
            t.InstanceProps = new InstanceProps();
            t.IsRootTool = false;
            t.OwningRootTool = this;
            return t;
        }

        /// <summary>Raises ToolClick on the manager as a click on this tool does.</summary>
        public void PerformClick() { ToolbarsManager?.OnToolClick(new ToolClickEventArgs(this, null)); }
    }

    public class ButtonTool : ToolBase { public ButtonTool(string key) : base(key) { } }
    public class StateButtonTool : ToolBase
    {
        public StateButtonTool(string key) : base(key) { }
        /// <summary>
        /// Checked is only stored. Clicking raises ToolClick without toggling it, and the ribbon
        /// draws the tool as a plain button, while Infragistics toggles and shows the checked
        /// state.
        /// </summary>
        public bool Checked { get; set; }
    }
    public class LabelTool : ToolBase { public LabelTool(string key) : base(key) { } }

    /// <summary>
    /// Never read. Popups always open as menus here, unlike Infragistics, where a Toolbar style
    /// shows the popup's tools as a toolbar.
    /// </summary>
    public class PopupMenuSettings { public PopupStyle PopupStyle { get; set; } }

    public class PopupMenuTool : ToolBase
    {
        public PopupMenuTool(string key) : base(key) { Tools = new ToolsCollection(() => ToolbarsManager); }
        public ToolsCollection Tools { get; private set; }
        public DropDownArrowStyle DropDownArrowStyle { get; set; }
        public PopupMenuSettings Settings { get; } = new PopupMenuSettings();
        internal override ToolBase CreateInstance() { var t = (PopupMenuTool)base.CreateInstance(); return t; }
    }

    public class ListToolItem
    {
        public ListToolItem(string key, string text) { Key = key; Text = text; }
        public string Key { get; }
        public string Text { get; set; }
        public object Value { get; set; }
        public bool Checked { get; set; }
        public override string ToString() { return Text; }
    }

    public class ListToolItemsCollection : List<ListToolItem>
    {
        public ListToolItem Add(string key, string text) { var i = new ListToolItem(key, text); Add(i); return i; }
        public ListToolItem Add(string key, string text, bool isChecked) { var i = Add(key, text); i.Checked = isChecked; return i; }
        public ListToolItem this[string key] { get { return Find(i => i.Key == key); } }
    }

    public class ListTool : ToolBase
    {
        public ListTool(string key) : base(key) { }
        public ListToolItemsCollection ListToolItems { get; private set; } = new ListToolItemsCollection();
    }

    /// <summary>Tools by key; AddTool places an instance of a tool the manager already holds.</summary>
    public class ToolsCollection : IEnumerable<ToolBase>
    {
        private readonly List<ToolBase> list = new List<ToolBase>();
        private readonly Func<UltraToolbarsManager> manager;
        private readonly bool roots;
        internal ToolsCollection(Func<UltraToolbarsManager> manager, bool roots = false) { this.manager = manager; this.roots = roots; }
        public int Count { get { return list.Count; } }
        public ToolBase this[int index] { get { return list[index]; } }
        public ToolBase this[string key] { get { return list.FirstOrDefault(t => t.Key == key) ?? throw new ArgumentException("Key not found: " + key); } }
        public bool Exists(string key) { return list.Any(t => t.Key == key); }
        public int IndexOf(string key) { return list.FindIndex(t => t.Key == key); }

        public ToolBase Add(ToolBase tool)
        {
            var m = manager();
            if (roots)
            {
                if (Exists(tool.Key)) throw new ArgumentException("Key already exists: " + tool.Key);
                tool.ToolbarsManager = m;
                tool.SharedProps.Manager = m;
            }
            list.Add(tool);
            m?.Invalidate();
            return tool;
        }

        public void AddRange(ToolBase[] tools) { foreach (var t in tools) Add(t); }

        public ToolBase AddTool(string key)
        {
            var m = manager() ?? throw new InvalidOperationException("The tool collection belongs to no toolbars manager yet.");
            ToolBase root = m.Tools[key];
            ToolBase inst = root.CreateInstance();
            list.Add(inst);
            m.Invalidate();
            return inst;
        }

        public void AddToolRange(string[] keys) { foreach (var k in keys) AddTool(k); }
        public void Remove(ToolBase tool) { list.Remove(tool); manager()?.Invalidate(); }
        public void Clear() { list.Clear(); manager()?.Invalidate(); }
        public IEnumerator<ToolBase> GetEnumerator() { return list.GetEnumerator(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return list.GetEnumerator(); }
    }

    public class RibbonGroup
    {
        internal RibbonTab Tab;
        private string caption;
        private bool visible = true;
        public RibbonGroup(string key) { Key = key; caption = key; Tools = new ToolsCollection(() => Tab?.Ribbon?.Manager); }
        public RibbonGroup(string key, string caption) : this(key) { this.caption = caption; }
        public string Key { get; }
        public string Caption { get { return caption; } set { caption = value; Tab?.Ribbon?.Manager?.Invalidate(); } }
        public bool Visible { get { return visible; } set { visible = value; Tab?.Ribbon?.Manager?.Invalidate(); } }
        public ToolsCollection Tools { get; }
        public object Tag { get; set; }
    }

    public class RibbonGroupCollection : List<RibbonGroup>
    {
        private readonly RibbonTab tab;
        internal RibbonGroupCollection(RibbonTab tab) { this.tab = tab; }
        public new RibbonGroup Add(RibbonGroup g) { g.Tab = tab; base.Add(g); tab.Ribbon?.Manager?.Invalidate(); return g; }
        public RibbonGroup Add(string key) { return Add(new RibbonGroup(key)); }
        public RibbonGroup Add(string key, string caption) { return Add(new RibbonGroup(key, caption)); }
        public RibbonGroup this[string key] { get { return Find(g => g.Key == key) ?? throw new ArgumentException("Key not found: " + key); } }
        public bool Exists(string key) { return Exists(g => g.Key == key); }
    }

    public class RibbonTab
    {
        internal Ribbon Ribbon;
        private string caption;
        private bool visible = true;
        public RibbonTab(string key) { Key = key; caption = key; Groups = new RibbonGroupCollection(this); }
        public RibbonTab(string key, string caption) : this(key) { this.caption = caption; }
        public string Key { get; }
        public string Caption { get { return caption; } set { caption = value; Ribbon?.Manager?.Invalidate(); } }
        public bool Visible { get { return visible; } set { visible = value; Ribbon?.Manager?.Invalidate(); } }
        public RibbonGroupCollection Groups { get; }
        public object Tag { get; set; }
    }

    public class RibbonTabCollection : List<RibbonTab>
    {
        private readonly Ribbon ribbon;
        internal RibbonTabCollection(Ribbon ribbon) { this.ribbon = ribbon; }
        public new RibbonTab Add(RibbonTab t) { t.Ribbon = ribbon; base.Add(t); ribbon.Manager.Invalidate(); return t; }
        public RibbonTab Add(string key) { return Add(new RibbonTab(key)); }
        public new void Clear() { base.Clear(); ribbon.SelectedTab = null; ribbon.Manager.Invalidate(); }
        public RibbonTab this[string key] { get { return Find(t => t.Key == key) ?? throw new ArgumentException("Key not found: " + key); } }
        public bool Exists(string key) { return Exists(t => t.Key == key); }
    }

    public class QuickAccessToolbar
    {
        private readonly Ribbon ribbon;
        private bool visible = true;
        internal QuickAccessToolbar(Ribbon ribbon) { this.ribbon = ribbon; Tools = new ToolsCollection(() => ribbon.Manager); }
        public ToolsCollection Tools { get; }
        public bool Visible { get { return visible; } set { visible = value; ribbon.Manager.Invalidate(); } }
        /// <summary>
        /// Never read. The quick-access tools are put on the tab row after the FILE button, not
        /// above or below the ribbon as Infragistics places them.
        /// </summary>
        public QuickAccessToolbarLocation Location { get; set; }
    }

    public class ApplicationMenu2010Menu
    {
        internal ApplicationMenu2010Menu(Ribbon r) { Tools = new ToolsCollection(() => r.Manager); }
        public ToolsCollection Tools { get; }
    }

    /// <summary>The ribbon's FILE menu.</summary>
    public class ApplicationMenu2010
    {
        internal ApplicationMenu2010(Ribbon r) { NavigationMenu = new ApplicationMenu2010Menu(r); }
        public ApplicationMenu2010Menu NavigationMenu { get; }
        internal ToolStripDropDownButton Button;
        /// <summary>Opens the menu.</summary>
        public void DropDown() { Button?.ShowDropDown(); }
        public bool IsDroppedDown { get { return Button != null && Button.DropDown.Visible; } }
        public Appearance Appearance { get; set; } = new Appearance();
        public Size ContentAreaSize { get; set; }
    }

    public class Ribbon
    {
        private RibbonTab selected;
        private bool visible, minimized;
        internal Ribbon(UltraToolbarsManager m)
        {
            Manager = m;
            Tabs = new RibbonTabCollection(this);
            QuickAccessToolbar = new QuickAccessToolbar(this);
            ApplicationMenu2010 = new ApplicationMenu2010(this);
        }
        internal UltraToolbarsManager Manager { get; }
        public RibbonTabCollection Tabs { get; }
        public QuickAccessToolbar QuickAccessToolbar { get; }
        public ApplicationMenu2010 ApplicationMenu2010 { get; }
        public string FileMenuButtonCaption { get; set; } = "File";
        /// <summary>
        /// Never read. Whatever the style, the FILE button is a drop-down of NavigationMenu's
        /// tools, and it is shown only when that menu has tools.
        /// </summary>
        public FileMenuStyle FileMenuStyle { get; set; }
        public object RibbonCustomizationProvider { get; set; }
        public string Caption { get; set; }
        public bool Visible { get { return visible; } set { visible = value; Manager.Invalidate(); } }
        public bool IsMinimized { get { return minimized; } set { minimized = value; Manager.Invalidate(); } }
        public RibbonTab SelectedTab
        {
            get { return selected ?? Tabs.FirstOrDefault(t => t.Visible); }
            set { selected = value; Manager.Invalidate(); }
        }
    }

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ToolBase tool, ListToolItem listToolItem) { Tool = tool; ListToolItem = listToolItem; }
        public ToolBase Tool { get; }
        public ListToolItem ListToolItem { get; }
    }

    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

    /// <summary>A UI element of the ribbon's quick-access toolbar customize arrow.</summary>
    public class QatQuickCustomizeToolUIElement : UIElement
    {
        public QatQuickCustomizeToolUIElement(UIElement parent) : base(parent) { }
    }

    /// <summary>An edge of the form the toolbars dock to; the top area draws the ribbon.</summary>
    public class UltraToolbarsDockArea : Control
    {
        private DockedPosition pos;
        private UltraToolbarsManager manager;
        public DockedPosition DockedPosition
        {
            get { return pos; }
            set { pos = value; Dock = value == DockedPosition.Top ? DockStyle.Top : value == DockedPosition.Bottom ? DockStyle.Bottom : value == DockedPosition.Left ? DockStyle.Left : DockStyle.Right; }
        }
        public UltraToolbarsManager ToolbarsManager { get { return manager; } set { manager = value; value?.Register(this); } }
    }

    /// <summary>Keeps the tools and the ribbon and shows them on the dock areas.</summary>
    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        private readonly List<UltraToolbarsDockArea> areas = new List<UltraToolbarsDockArea>();
        private int updating;
        private bool pending;
        private Panel host;

        public UltraToolbarsManager() { Tools = new ToolsCollection(() => this, true); Ribbon = new Ribbon(this); }
        public UltraToolbarsManager(IContainer container) : this() { container?.Add(this); }

        public ToolsCollection Tools { get; }
        public Ribbon Ribbon { get; }
        public ImageList ImageListLarge { get; set; }
        public ImageList ImageListSmall { get; set; }
        public Control DockWithinContainer { get; set; }
        /// <summary>
        /// Only stored. The stub builds ToolStrip items, not UI elements, so this filter is never
        /// called, whereas Infragistics passes the elements it creates through it.
        /// </summary>
        public IUIElementCreationFilter CreationFilter { get; set; }
        public int DesignerFlags { get; set; }
        public bool Office2007UICompatibility { get; set; }
        /// <summary>
        /// Style, Office2007UICompatibility and ShowQuickCustomizeButton are only stored, as is
        /// Appearance. The ribbon always has the system ToolStrip look and no quick-customize
        /// button, unlike Infragistics, which draws by these settings.
        /// </summary>
        public ToolbarStyle Style { get; set; }
        public bool ShowFullMenusDelay { get; set; }
        public bool ShowQuickCustomizeButton { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();

        public event ToolClickEventHandler ToolClick;

        public void BeginInit() { updating++; }
        public void EndInit() { EndUpdate(); }
        public void BeginUpdate() { updating++; }
        public void EndUpdate() { if (updating > 0) updating--; Invalidate(); }

        internal void Register(UltraToolbarsDockArea a) { if (!areas.Contains(a)) { areas.Add(a); a.HandleCreated += (s, e) => Invalidate(); } }

        internal void OnToolClick(ToolClickEventArgs e) { ToolClick?.Invoke(this, e); }

        /// <summary>Asks for the ribbon to be drawn again once the current changes are done.</summary>
        internal void Invalidate()
        {
            if (updating > 0 || pending) return;
            UltraToolbarsDockArea top = areas.FirstOrDefault(a => a.DockedPosition == DockedPosition.Top);
            if (top == null || !top.IsHandleCreated) return;
            pending = true;
            top.BeginInvoke((Action)(() => { pending = false; Rebuild(); }));
        }

        private Image ImageOf(ToolBase t, bool large)
        {
            var ap = large ? t.SharedProps.AppearancesLarge.Appearance : t.SharedProps.AppearancesSmall.Appearance;
            Image img = ap.ResolveImage(large ? ImageListLarge : ImageListSmall);
            if (img == null && large) img = t.SharedProps.AppearancesSmall.Appearance.ResolveImage(ImageListSmall);
            return img ?? t.SharedProps.Appearance.ResolveImage(ImageListSmall);
        }

        private void Click(ToolBase t, ListToolItem item) { if (t.SharedProps.Enabled) OnToolClick(new ToolClickEventArgs(t, item)); }

        /// <summary>A menu entry for a tool inside a popup or the FILE menu.</summary>
        private IEnumerable<ToolStripItem> MenuItems(ToolBase t)
        {
            if (!t.VisibleResolved) yield break;
            if (t is ListTool lt)
            {
                foreach (var li in lt.ListToolItems)
                {
                    var item = li;
                    var mi = new ToolStripMenuItem(li.Text) { Checked = li.Checked };
                    mi.Click += (s, e) => Click(lt, item);
                    yield return mi;
                }
                yield break;
            }
            if (t is LabelTool) { yield return new ToolStripLabel(t.CaptionResolved) { Font = new Font(SystemFonts.MenuFont, FontStyle.Bold) }; yield break; }
            var m = new ToolStripMenuItem(t.CaptionResolved, ImageOf(t, false)) { Enabled = t.EnabledResolved };
            if (t is PopupMenuTool p)
                foreach (var c in p.Tools) m.DropDownItems.AddRange(MenuItems(c).ToArray());
            else
                m.Click += (s, e) => Click(t, null);
            yield return m;
        }

        /// <summary>A ribbon entry for a tool placed in a group or the quick-access toolbar.</summary>
        private ToolStripItem RibbonItem(ToolBase t, bool large)
        {
            Image img = ImageOf(t, large);
            string text = t.CaptionResolved;
            ToolStripItem item;
            if (t is LabelTool) item = new ToolStripLabel(text);
            else if (t is PopupMenuTool p)
            {
                ToolStripDropDownItem dd = p.DropDownArrowStyle == DropDownArrowStyle.Segmented ? (ToolStripDropDownItem)new ToolStripSplitButton(text, img) : new ToolStripDropDownButton(text, img);
                foreach (var c in p.Tools) dd.DropDownItems.AddRange(MenuItems(c).ToArray());
                if (dd is ToolStripSplitButton sb) sb.ButtonClick += (s, e) => Click(t, null);
                item = dd;
            }
            else if (t is ListTool lt)
            {
                var dd = new ToolStripDropDownButton(text, img);
                dd.DropDownItems.AddRange(MenuItems(lt).ToArray());
                item = dd;
            }
            else
            {
                item = new ToolStripButton(text, img);
                item.Click += (s, e) => Click(t, null);
            }
            item.Enabled = t.EnabledResolved;
            item.ToolTipText = t.SharedProps.ToolTipText ?? text;
            if (large) { item.TextImageRelation = TextImageRelation.ImageAboveText; item.ImageScaling = ToolStripItemImageScaling.None; }
            item.DisplayStyle = img == null ? ToolStripItemDisplayStyle.Text : ToolStripItemDisplayStyle.ImageAndText;
            return item;
        }

        private void Rebuild()
        {
            // Only the top dock area gets anything drawn, and it holds only the ribbon. Left,
            // right and bottom areas stay empty, unlike Infragistics, which can dock toolbars on
            // every edge.
            UltraToolbarsDockArea top = areas.FirstOrDefault(a => a.DockedPosition == DockedPosition.Top);
            if (top == null) return;
            top.SuspendLayout();
            if (host != null) { top.Controls.Remove(host); host.Dispose(); }
            host = new Panel { Dock = DockStyle.Fill };
            int height = 0;
            if (Ribbon.Visible)
            {
                var tabs = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden, Dock = DockStyle.Top, RenderMode = ToolStripRenderMode.System };
                if (Ribbon.ApplicationMenu2010.NavigationMenu.Tools.Count > 0)
                {
                    var file = new ToolStripDropDownButton(Ribbon.FileMenuButtonCaption) { ShowDropDownArrow = false, Font = new Font(SystemFonts.MenuFont, FontStyle.Bold) };
                    foreach (var t in Ribbon.ApplicationMenu2010.NavigationMenu.Tools) file.DropDownItems.AddRange(MenuItems(t).ToArray());
                    Ribbon.ApplicationMenu2010.Button = file;
                    tabs.Items.Add(file);
                }
                if (Ribbon.QuickAccessToolbar.Visible)
                    foreach (var t in Ribbon.QuickAccessToolbar.Tools) if (t.VisibleResolved) tabs.Items.Add(RibbonItem(t, false));
                RibbonTab sel = Ribbon.SelectedTab;
                foreach (var tab in Ribbon.Tabs)
                {
                    if (!tab.Visible) continue;
                    var rt = tab;
                    var b = new ToolStripButton(tab.Caption) { Checked = tab == sel };
                    b.Click += (s, e) => { if (Ribbon.SelectedTab == rt) Ribbon.IsMinimized = !Ribbon.IsMinimized; else Ribbon.SelectedTab = rt; };
                    tabs.Items.Add(b);
                }
                if (!Ribbon.IsMinimized && sel != null)
                {
                    var groups = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden, Dock = DockStyle.Top, RenderMode = ToolStripRenderMode.System, ImageScalingSize = new Size(32, 32) };
                    foreach (var g in sel.Groups)
                    {
                        if (!g.Visible) continue;
                        if (groups.Items.Count > 0) groups.Items.Add(new ToolStripSeparator());
                        foreach (var t in g.Tools)
                            if (t.VisibleResolved) groups.Items.Add(RibbonItem(t, t.InstanceProps.PreferredSizeOnRibbon == RibbonToolSize.Large));
                        groups.Items.Add(new ToolStripLabel(g.Caption) { ForeColor = SystemColors.GrayText, Font = new Font(SystemFonts.DefaultFont.FontFamily, 7f) });
                    }
                    host.Controls.Add(groups);
                    height += groups.PreferredSize.Height;
                }
                host.Controls.Add(tabs);
                height += tabs.PreferredSize.Height;
            }
            top.Controls.Add(host);
            top.Height = height;
            top.ResumeLayout();
        }
    }
}
