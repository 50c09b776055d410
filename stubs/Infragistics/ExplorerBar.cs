// Stand-in for Infragistics.Win.UltraWinExplorerBar (navigation pane of groups and items raising
// ItemClick) and Infragistics.Win.FormattedLinkLabel (a link label raising LinkClicked), over WinForms.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinExplorerBar
{
    public enum GroupStyle { Default, LargeImagesWithText, SmallImagesWithText, ListView, ControlContainer, ItemsWithoutTextSmall, ItemsWithoutTextLarge }
    public enum ItemHotTrackStyle { Default, None, HighlightImage, HighlightEntireItem, HighlightText }
    public enum NavigationPaneExpansionMode { Default, None, OnButtonClick, OnButtonClickOrSizeChanged, OnSizeChanged }
    public enum UltraExplorerBarStyle { Default, ExplorerBar, Listbar, OutlookNavigationPane, Toolbox, VisualStudio2005Toolbox }

    public class ExplorerBarAppearances
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance ActiveHeaderAppearance { get; set; } = new Appearance();
        public Appearance NavigationPaneHeaderAppearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public Appearance ActiveAppearance { get; set; } = new Appearance();
        public Appearance ItemAreaAppearance { get; set; } = new Appearance();
    }

    public class GroupSettings
    {
        public GroupStyle Style { get; set; }
        public ExplorerBarAppearances AppearancesLarge { get; } = new ExplorerBarAppearances();
        public ExplorerBarAppearances AppearancesSmall { get; } = new ExplorerBarAppearances();
        public DefaultableBoolean ShowExpansionIndicator { get; set; }
    }

    public class ItemSettings
    {
        public ItemHotTrackStyle HotTrackStyle { get; set; }
        public DefaultableBoolean HotTracking { get; set; }
        public int Indent { get; set; }
        public ExplorerBarAppearances AppearancesLarge { get; } = new ExplorerBarAppearances();
        public ExplorerBarAppearances AppearancesSmall { get; } = new ExplorerBarAppearances();
    }

    public class UltraExplorerBarItem
    {
        internal UltraExplorerBarGroup group;
        public UltraExplorerBarItem() { }
        public UltraExplorerBarItem(string key) { Key = key; }
        public string Key { get; set; }
        /// <summary>
        /// Changing Text, Visible or Enabled after the item is listed does not redraw the bar here.
        /// The buttons change only at the next Rebuild, such as after an Add, a group selection or
        /// EndInit. The library's bar updates at once.
        /// </summary>
        public string Text { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public ItemSettings Settings { get; } = new ItemSettings();
        public UltraExplorerBarGroup Group { get { return group; } }
        public int Index { get { return group == null ? -1 : group.Items.IndexOf(this); } }
        public bool Active { get { return group?.bar?.ActiveItem == this; } set { if (value && group?.bar != null) group.bar.ActiveItem = this; } }
    }

    /// <summary>
    /// Remove, Insert and RemoveAt are List's own here, so they neither clear the item's group nor
    /// redraw the bar.
    /// </summary>
    public class UltraExplorerBarItemsCollection : List<UltraExplorerBarItem>
    {
        private readonly UltraExplorerBarGroup group;
        internal UltraExplorerBarItemsCollection(UltraExplorerBarGroup g) { group = g; }
        public new UltraExplorerBarItem Add(UltraExplorerBarItem i) { i.group = group; base.Add(i); group.bar?.Rebuild(); return i; }
        public UltraExplorerBarItem Add(string key, string text) { return Add(new UltraExplorerBarItem(key) { Text = text }); }
        public UltraExplorerBarItem Add(string key) { return Add(key, key); }
        public new void AddRange(IEnumerable<UltraExplorerBarItem> items) { foreach (var i in items) { i.group = group; base.Add(i); } group.bar?.Rebuild(); }
        public new void Clear() { base.Clear(); group.bar?.Rebuild(); }
        public UltraExplorerBarItem this[string key] { get { return Find(i => i.Key == key) ?? throw new ArgumentException("Key not found: " + key); } }
        public bool Exists(string key) { return Exists(i => i.Key == key); }
    }

    public class UltraExplorerBarGroup
    {
        internal UltraExplorerBar bar;
        public UltraExplorerBarGroup() { Items = new UltraExplorerBarItemsCollection(this); }
        public UltraExplorerBarGroup(string key) : this() { Key = key; }
        public string Key { get; set; }
        public string Text { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        /// <summary>
        /// Expanded is only stored. In this stub a group's items show when it is the selected
        /// group, not when it is expanded.
        /// </summary>
        public bool Expanded { get; set; } = true;
        public UltraExplorerBarItemsCollection Items { get; }
        public GroupSettings Settings { get; } = new GroupSettings();
        public ExplorerBarAppearances ItemSettingsAppearances { get; } = new ExplorerBarAppearances();
        public ItemSettings ItemSettings { get; } = new ItemSettings();
        public int Index { get { return bar == null ? -1 : bar.Groups.IndexOf(this); } }
        public bool Selected { get { return bar?.SelectedGroup == this; } set { if (value && bar != null) bar.SelectedGroup = this; } }
    }

    public class UltraExplorerBarGroupsCollection : List<UltraExplorerBarGroup>
    {
        private readonly UltraExplorerBar bar;
        internal UltraExplorerBarGroupsCollection(UltraExplorerBar b) { bar = b; }
        public new UltraExplorerBarGroup Add(UltraExplorerBarGroup g) { g.bar = bar; base.Add(g); bar.Rebuild(); return g; }
        public UltraExplorerBarGroup Add(string key, string text) { return Add(new UltraExplorerBarGroup(key) { Text = text }); }
        public UltraExplorerBarGroup Add(string key) { return Add(key, key); }
        public new void AddRange(IEnumerable<UltraExplorerBarGroup> groups) { foreach (var g in groups) { g.bar = bar; base.Add(g); } bar.Rebuild(); }
        public new void Clear() { base.Clear(); bar.Rebuild(); }
        public new void Remove(UltraExplorerBarGroup g) { base.Remove(g); bar.Rebuild(); }
        public UltraExplorerBarGroup this[string key] { get { return Find(g => g.Key == key) ?? throw new ArgumentException("Key not found: " + key); } }
        public bool Exists(string key) { return Exists(g => g.Key == key); }
    }

    public class ItemEventArgs : EventArgs
    {
        public ItemEventArgs(UltraExplorerBarItem item) { Item = item; }
        public UltraExplorerBarItem Item { get; }
    }

    public delegate void ItemClickEventHandler(object sender, ItemEventArgs e);

    /// <summary>Groups of clickable items; the selected group's items are listed, the group headers are buttons below.</summary>
    public class UltraExplorerBar : Panel, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { Rebuild(); }
        private readonly FlowLayoutPanel items = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoScroll = true };
        private readonly FlowLayoutPanel headers = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoSize = true };
        private UltraExplorerBarGroup selectedGroup;
        private UltraExplorerBarItem active;

        public UltraExplorerBar()
        {
            Groups = new UltraExplorerBarGroupsCollection(this);
            Controls.Add(items);
            Controls.Add(headers);
        }

        public UltraExplorerBarGroupsCollection Groups { get; }
        public GroupSettings GroupSettings { get; } = new GroupSettings();
        public ItemSettings ItemSettings { get; } = new ItemSettings();
        /// <summary>
        /// Style is only stored, and the bar always draws the selected group's items above a column
        /// of group buttons. The library's bar changes its layout with the style; its ExplorerBar
        /// style, for one, shows every expanded group at once.
        /// </summary>
        public UltraExplorerBarStyle Style { get; set; }
        public NavigationPaneExpansionMode NavigationPaneExpansionMode { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public new UIElementBorderStyle BorderStyle { get; set; }
        public bool ShowDefaultContextMenu { get; set; } = true;
        public DefaultableBoolean UseOsThemes { get; set; }
        public IUIElementCreationFilter CreationFilter { get; set; }
        public ImageList ImageListSmall { get; set; }
        /// <summary>
        /// Only ImageListSmall and each item's small appearance image are drawn. ImageListLarge,
        /// the large appearances and the hot-track settings are stored but not used, while the
        /// library's bar draws with them.
        /// </summary>
        public ImageList ImageListLarge { get; set; }

        public event ItemClickEventHandler ItemClick;

        /// <summary>
        /// Setting ActiveItem only records the item. Unlike the library, which paints the active
        /// item with its active appearance, no button changes here.
        /// </summary>
        public UltraExplorerBarItem ActiveItem { get { return active; } set { active = value; } }
        public UltraExplorerBarGroup SelectedGroup { get { return selectedGroup ?? Groups.FirstOrDefault(g => g.Visible); } set { selectedGroup = value; Rebuild(); } }

        /// <summary>Clicks an item as the user does: makes it active and raises ItemClick.</summary>
        public void PerformItemClick(UltraExplorerBarItem item) { active = item; ItemClick?.Invoke(this, new ItemEventArgs(item)); }

        internal void Rebuild()
        {
            if (!Appearance.BackColor.IsEmpty) BackColor = Appearance.BackColor;
            items.SuspendLayout(); headers.SuspendLayout();
            items.Controls.Clear(); headers.Controls.Clear();
            if (selectedGroup != null && !Groups.Contains(selectedGroup)) selectedGroup = null;
            var sel = SelectedGroup;
            foreach (var g in Groups)
            {
                if (!g.Visible) continue;
                var grp = g;
                var hb = new Button { Text = g.Text ?? g.Key, Width = Math.Max(60, Width - 6), Height = 28, FlatStyle = FlatStyle.Flat, TextAlign = ContentAlignment.MiddleLeft };
                hb.Click += (s, e) => SelectedGroup = grp;
                headers.Controls.Add(hb);
            }
            if (sel != null)
            {
                items.Controls.Add(new Label { Text = sel.Text ?? sel.Key, Font = new Font(Font, FontStyle.Bold), AutoSize = true, Margin = new Padding(3, 6, 3, 6) });
                foreach (var i in sel.Items)
                {
                    if (!i.Visible) continue;
                    var it = i;
                    bool textless = sel.Settings.Style == GroupStyle.ItemsWithoutTextSmall || sel.Settings.Style == GroupStyle.ItemsWithoutTextLarge;
                    Image img = i.Settings.AppearancesSmall.Appearance.ResolveImage(ImageListSmall);
                    var link = new Button
                    {
                        Text = textless && img != null ? "" : (i.Text ?? i.Key), AutoSize = true, Enabled = i.Enabled, FlatStyle = FlatStyle.Flat,
                        ForeColor = SystemColors.HotTrack, Image = img, TextImageRelation = TextImageRelation.ImageBeforeText,
                        ImageAlign = ContentAlignment.MiddleLeft, TextAlign = ContentAlignment.MiddleLeft, Margin = new Padding(3 + i.Settings.Indent, 1, 3, 1), Cursor = Cursors.Hand
                    };
                    link.FlatAppearance.BorderSize = 0;
                    link.Click += (s, e) => PerformItemClick(it);
                    items.Controls.Add(link);
                }
            }
            headers.ResumeLayout(); items.ResumeLayout();
        }

        protected override void OnCreateControl() { base.OnCreateControl(); Rebuild(); }
    }
}

namespace Infragistics.Win.FormattedLinkLabel
{
    public enum TreatValueAs { Default, Text, URL, FormattedText, Html, LiteralText, ClickableText }
    public enum UnderlineLink { Default, Always, WhenHovered, Never }

    public class LinkClickedEventArgs : EventArgs
    {
        public LinkClickedEventArgs(string linkRef, string linkText) { LinkRef = linkRef; LinkText = linkText; }
        public string LinkRef { get; }
        public string LinkText { get; }
        /// <summary>Whether the link is opened (for URL values) after the handlers run.</summary>
        public bool OpenLink { get; set; }
    }

    public delegate void LinkClickedEventHandler(object sender, LinkClickedEventArgs e);

    /// <summary>A link label; its Value is text (tags such as &lt;a href&gt; are shown as their text).</summary>
    public class UltraFormattedLinkLabel : LinkLabel
    {
        private object value;
        private TreatValueAs treat;
        public UltraFormattedLinkLabel() { AutoSize = false; }
        public Appearance Appearance { get; set; } = new Appearance();
        /// <summary>
        /// These appearances are stored only and never change how the link is drawn, whereas the
        /// library's label applies them.
        /// </summary>
        public Appearance LinkAppearance { get; set; } = new Appearance();
        public Appearance HotTrackLinkAppearance { get; set; } = new Appearance();
        public Appearance VisitedLinkAppearance { get; set; } = new Appearance();
        public UnderlineLink UnderlineLinks { get { return ul; } set { ul = value; LinkBehavior = value == UnderlineLink.Always ? LinkBehavior.AlwaysUnderline : value == UnderlineLink.Never ? LinkBehavior.NeverUnderline : LinkBehavior.HoverUnderline; } }
        private UnderlineLink ul;
        public TreatValueAs TreatValueAs { get { return treat; } set { treat = value; Show(); } }
        public object Value { get { return value; } set { this.value = value; Show(); } }
        public new event LinkClickedEventHandler LinkClicked;

        /// <summary>
        /// Only the first href in the value is found, so a value with several &lt;a&gt; tags acts
        /// as one link to the first target. In the library each &lt;a&gt; tag is its own link.
        /// </summary>
        private string Href()
        {
            string s = Convert.ToString(value) ?? "";
            var m = System.Text.RegularExpressions.Regex.Match(s, "href=[\"']?([^\"' >]+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            if (m.Success) return m.Groups[1].Value;
            return treat == TreatValueAs.URL ? s : null;
        }

        /// <summary>
        /// The library draws formatted text with bold, colours and separate links from its markup.
        /// This stub strips every tag, turns &lt;br/&gt; into a line break and shows plain text.
        /// The whole text is one link unless the value is treated as Text or LiteralText.
        /// </summary>
        private void Show()
        {
            string s = Convert.ToString(value) ?? "";
            if (treat == TreatValueAs.FormattedText || treat == TreatValueAs.Html || s.Contains("<"))
                s = System.Net.WebUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Replace(s.Replace("<br/>", "\n").Replace("<br />", "\n"), "<[^>]+>", ""));
            Text = s;
            LinkArea = treat == TreatValueAs.LiteralText || treat == TreatValueAs.Text ? new LinkArea(0, 0) : new LinkArea(0, s.Length);
        }

        protected override void OnLinkClicked(System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            base.OnLinkClicked(e);
            string href = Href();
            var args = new LinkClickedEventArgs(href, Text) { OpenLink = treat == TreatValueAs.URL || href != null };
            LinkClicked?.Invoke(this, args);
            if (args.OpenLink && !string.IsNullOrEmpty(href)) { try { System.Diagnostics.Process.Start(href); } catch (Exception) { } }
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            if (LinkArea.Length == 0 && treat == TreatValueAs.ClickableText) LinkClicked?.Invoke(this, new LinkClickedEventArgs(null, Text));
        }
    }
}
