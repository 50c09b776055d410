// Stand-in for Infragistics.Win.UltraWinTabControl (and the UltraWinTabs enums): a tab control
// whose tab strip is a row of buttons and whose pages are panels shown one at a time.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabs
{
    public enum TabCloseButtonLocation { None, Tab, HeaderArea }
    public enum TabOrientation { Default, TopLeft, TopRight, BottomLeft, BottomRight, LeftTop, LeftBottom, RightTop, RightBottom }
    public enum TextOrientation { Default, Horizontal, Vertical, VerticalLeftToRight }
}

namespace Infragistics.Win.UltraWinTabControl
{
    using Infragistics.Win.UltraWinTabs;

    public enum UltraTabControlStyle { Default, Wizard, Flat, Office2003, PropertyPage, Excel, NotePage, VisualStudio2005, Office2007Ribbon, StateButtons }
    public enum ViewStyle { Default, Standard, Office2003, VisualStudio2005, Office2007 }

    /// <summary>The page a tab shows.</summary>
    public class UltraTabPageControl : Panel
    {
        public UltraTab Tab { get; internal set; }
    }

    /// <summary>Controls on this page appear on every tab.</summary>
    public class UltraTabSharedControlsPage : UltraTabPageControl { }

    public class UltraTab
    {
        private bool visible = true, enabled = true;
        private string text = "";
        public UltraTab() { }
        public UltraTab(string key, string text) { Key = key; this.text = text ?? ""; }
        internal UltraTabControl Owner;
        internal ToolStripButton Button;
        public string Key { get; set; } = "";
        public string Text { get { return text; } set { text = value ?? ""; if (Button != null) Button.Text = text; } }
        /// <summary>
        /// Only stored. The tab's button never takes these appearances, unlike an Infragistics tab,
        /// which draws with them.
        /// </summary>
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveAppearance { get; set; } = new Appearance();
        public object Tag { get; set; }
        public int Index { get { return Owner == null ? -1 : Owner.Tabs.IndexOf(this); } }
        private UltraTabPageControl page;
        public UltraTabPageControl TabPage { get { return page; } set { page = value; if (value != null) value.Tab = this; } }
        public bool Visible { get { return visible; } set { visible = value; Owner?.TabsChanged(); } }
        public bool Enabled { get { return enabled; } set { enabled = value; if (Button != null) Button.Enabled = value; } }
        public bool Selected { get { return Owner != null && Owner.SelectedTab == this; } set { if (value && Owner != null) Owner.SelectedTab = this; } }
        public bool Active { get { return Selected; } set { Selected = value; } }
        public override string ToString() { return Text; }
    }

    public class UltraTabsCollection : IEnumerable<UltraTab>
    {
        private readonly List<UltraTab> list = new List<UltraTab>();
        private readonly UltraTabControl owner;
        internal UltraTabsCollection(UltraTabControl owner) { this.owner = owner; }
        public int Count { get { return list.Count; } }
        public UltraTab this[int index] { get { return list[index]; } }
        public UltraTab this[string key] { get { return list.FirstOrDefault(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase)) ?? throw new ArgumentException("Key not found: " + key); } }
        public bool Exists(string key) { return list.Any(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase)); }
        public int IndexOf(UltraTab t) { return list.IndexOf(t); }
        public UltraTab Add(string key, string text) { var t = new UltraTab(key, text); Add(t); return t; }
        public UltraTab Add(string key) { return Add(key, key); }
        public UltraTab Add() { return Add("", ""); }
        public void Add(UltraTab tab)
        {
            tab.Owner = owner;
            if (tab.TabPage == null) { tab.TabPage = new UltraTabPageControl(); owner.Controls.Add(tab.TabPage); }
            list.Add(tab);
            owner.TabsChanged();
        }
        public void AddRange(UltraTab[] tabs) { foreach (var t in tabs) { t.Owner = owner; list.Add(t); } owner.TabsChanged(); }
        public void Remove(UltraTab t) { list.Remove(t); owner.TabsChanged(); }
        public void Clear() { list.Clear(); owner.TabsChanged(); }
        public IEnumerator<UltraTab> GetEnumerator() { return list.GetEnumerator(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return list.GetEnumerator(); }
    }

    public class SelectedTabChangedEventArgs : EventArgs
    {
        public SelectedTabChangedEventArgs(UltraTab previous, UltraTab tab) { PreviousSelectedTab = previous; Tab = tab; }
        public UltraTab PreviousSelectedTab { get; }
        public UltraTab Tab { get; }
    }

    public class SelectedTabChangingEventArgs : CancelEventArgs
    {
        public SelectedTabChangingEventArgs(UltraTab tab) { Tab = tab; }
        public UltraTab Tab { get; }
    }

    public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);
    public delegate void SelectedTabChangingEventHandler(object sender, SelectedTabChangingEventArgs e);

    /// <summary>A strip of tab buttons above the selected tab's page.</summary>
    public class UltraTabControl : Control, ISupportInitialize
    {
        private readonly ToolStrip strip = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden, Dock = DockStyle.None, RenderMode = ToolStripRenderMode.System, CanOverflow = true };
        private UltraTab selected;
        private List<Control> shared;
        private bool initializing;

        public UltraTabControl()
        {
            Tabs = new UltraTabsCollection(this);
            Controls.Add(strip);
        }

        public UltraTabsCollection Tabs { get; }
        public UltraTabSharedControlsPage SharedControlsPage { get; set; }
        public Control.ControlCollection SharedControls { get { return SharedControlsPage != null ? SharedControlsPage.Controls : Controls; } }
        /// <summary>
        /// Style, ViewStyle, TabOrientation, TextOrientation and CloseButtonLocation are only
        /// stored. This stub always lays out a plain button strip along the top, with no close
        /// buttons, whereas the Infragistics control draws its tabs by these settings.
        /// </summary>
        public UltraTabControlStyle Style { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public TabOrientation TabOrientation { get; set; }
        public TextOrientation TextOrientation { get; set; }
        public TabCloseButtonLocation CloseButtonLocation { get; set; }
        /// <summary>
        /// None of these appearances is read, and neither are UseOsThemes, ImageList or
        /// MinTabWidthSize below. Tab colors, images and widths keep the ToolStrip defaults instead
        /// of following these settings as in Infragistics.
        /// </summary>
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveTabAppearance { get; set; } = new Appearance();
        public Appearance ClientAreaAppearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public Appearance SelectedTabAppearance { get; set; } = new Appearance();
        public Appearance TabListButtonAppearance { get; set; } = new Appearance();
        public DefaultableBoolean UseOsThemes { get; set; }
        public ImageList ImageList { get; set; }
        public Size MinTabWidthSize { get; set; }
        public bool UseAppStyling { get; set; } = true;

        public event SelectedTabChangedEventHandler SelectedTabChanged;
        public event SelectedTabChangingEventHandler SelectedTabChanging;

        public UltraTab ActiveTab { get { return SelectedTab; } set { SelectedTab = value; } }

        public UltraTab SelectedTab
        {
            get { return selected; }
            set
            {
                if (value == selected) return;
                if (value != null)
                {
                    var ing = new SelectedTabChangingEventArgs(value);
                    SelectedTabChanging?.Invoke(this, ing);
                    if (ing.Cancel) return;
                }
                UltraTab prev = selected;
                selected = value;
                ShowSelected();
                SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(prev, value));
            }
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; TabsChanged(); }

        internal void TabsChanged()
        {
            if (initializing) return;
            strip.SuspendLayout();
            strip.Items.Clear();
            foreach (var t in Tabs)
            {
                var tab = t;
                tab.Owner = this;
                if (tab.Button == null)
                {
                    tab.Button = new ToolStripButton(tab.Text) { CheckOnClick = false };
                    tab.Button.Click += (s, e) => { if (tab.Enabled) SelectedTab = tab; };
                }
                tab.Button.Text = tab.Text;
                tab.Button.Enabled = tab.Enabled;
                if (tab.Visible) strip.Items.Add(tab.Button);
            }
            strip.ResumeLayout();
            if (selected == null || !selected.Visible || !Tabs.Contains(selected))
            {
                UltraTab first = Tabs.FirstOrDefault(t => t.Visible);
                if (first != selected) { selected = null; SelectedTab = first; return; }
            }
            ShowSelected();
        }

        private void ShowSelected()
        {
            if (SharedControlsPage != null)
            {
                if (shared == null) shared = new List<Control>();
                foreach (Control c in SharedControlsPage.Controls.Cast<Control>().ToList()) if (!shared.Contains(c)) shared.Add(c);
                SharedControlsPage.Visible = false;
            }
            foreach (var t in Tabs)
            {
                if (t.Button != null) t.Button.Checked = t == selected;
                if (t.TabPage != null) t.TabPage.Visible = t == selected;
            }
            if (selected != null && selected.TabPage != null)
            {
                if (shared != null) foreach (var c in shared) if (c.Parent != selected.TabPage) { selected.TabPage.Controls.Add(c); c.BringToFront(); }
                selected.TabPage.BringToFront();
            }
            PerformLayout();
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is UltraTabPageControl p) p.Visible = p is UltraTabSharedControlsPage ? false : (selected != null && selected.TabPage == p);
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            strip.SetBounds(0, 0, Width, strip.PreferredSize.Height);
            Rectangle r = new Rectangle(1, strip.Height, Math.Max(0, Width - 2), Math.Max(0, Height - strip.Height - 1));
            foreach (Control c in Controls) if (c is UltraTabPageControl) c.Bounds = r;
        }

        protected override void OnCreateControl() { base.OnCreateControl(); if (strip.Items.Count == 0 && Tabs.Count > 0) TabsChanged(); }
    }
}
