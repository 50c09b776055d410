// Stands in for DevComponents DotNetBar Metro tiles (DevComponents.DotNetBar.Metro): a panel of coloured tiles,
// grouped by ItemContainer, each raising Click. Built from plain WinForms panels and owner-drawn controls.
using System;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace DevComponents.DotNetBar.Metro
{
    public enum eMetroTileColor { Default, Plain, Blue, DarkBlue, Green, DarkGreen, LightGreen, Olive, Orange, DarkOlive, Yellow, Mango, Maroon, RedOrange, Magenta, Violet, Blueish, Azure, Teal, Coffee, SteelBlue, Gray }

    /// <summary>A tile: image, marked-up text and a colour; clicking it raises Click.</summary>
    public class MetroTileItem : BaseItem
    {
        private Image _image;
        private eMetroTileColor _color;
        private Size _size = new Size(150, 90);
        public Image Image { get => _image; set { _image = value; Changed(); } }
        public Point ImageIndent { get; set; }
        public Color SymbolColor { get; set; }
        public eMetroTileColor TileColor { get => _color; set { _color = value; Changed(); } }
        public Size TileSize { get => _size; set { _size = value; Changed(); } }
        public ElementStyle TileStyle { get; } = new ElementStyle();

        /// <summary>
        /// Only some colours are mapped here, and Blue, Yellow, Teal, Maroon and the other unlisted
        /// values all get the same default blue, whereas DotNetBar gives each eMetroTileColor its
        /// own colour.
        /// </summary>
        internal Color BackColorOf()
        {
            switch (_color)
            {
                case eMetroTileColor.Mango: return Color.FromArgb(232, 138, 28);
                case eMetroTileColor.SteelBlue: return Color.SteelBlue;
                case eMetroTileColor.LightGreen: return Color.FromArgb(96, 170, 23);
                case eMetroTileColor.Violet: return Color.FromArgb(130, 60, 160);
                case eMetroTileColor.Magenta: return Color.FromArgb(200, 0, 120);
                case eMetroTileColor.Orange: return Color.FromArgb(230, 100, 20);
                case eMetroTileColor.Green: case eMetroTileColor.DarkGreen: return Color.SeaGreen;
                case eMetroTileColor.Gray: case eMetroTileColor.Plain: return Color.Gray;
                default: return Color.FromArgb(43, 87, 154);
            }
        }

        /// <summary>The text with its markup taken out: &lt;br/&gt; becomes a line break, other tags are dropped.</summary>
        internal string PlainText()
        {
            // Text-markup tags such as bold or font settings are removed rather than drawn, unlike
            // DotNetBar, which renders that markup on the tile.
            string t = Regex.Replace(Text ?? "", @"<br\s*/?>", "\n", RegexOptions.IgnoreCase);
            return System.Net.WebUtility.HtmlDecode(Regex.Replace(t, "<[^>]*>", "")).Trim('\n');
        }
    }

    /// <summary>Panel that shows its ItemContainers as titled groups of tiles.</summary>
    public class MetroTilePanel : FlowLayoutPanel
    {
        public MetroTilePanel()
        {
            AutoScroll = true; FlowDirection = FlowDirection.TopDown; WrapContents = false;
            Items = new SubItemsCollection(null) { Added = Rebuild };
        }
        private readonly System.Collections.Generic.HashSet<BaseItem> _watched = new System.Collections.Generic.HashSet<BaseItem>();
        protected override void OnCreateControl() { base.OnCreateControl(); Rebuild(); }
        public SubItemsCollection Items { get; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public bool ContainerControlProcessDialogKey { get; set; }
        public string LicenseKey { get; set; }

        private void Rebuild()
        {
            SuspendLayout();
            var old = new Control[Controls.Count];
            Controls.CopyTo(old, 0);
            Controls.Clear();
            foreach (var c in old) c.Dispose();
            foreach (BaseItem item in Items)
            {
                if (item is ItemContainer group)
                {
                    Controls.Add(GroupView(group));
                    if (_watched.Add(group)) group.ItemsChanged += (s, e) => Rebuild();
                }
                else if (item is MetroTileItem tile) Controls.Add(new TileView(tile));
            }
            ResumeLayout();
        }

        private Control GroupView(ItemContainer group)
        {
            var box = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoSize = true, Margin = new Padding(0, 0, 0, 10) };
            var title = new Label { AutoSize = true, Text = group.TitleText, Font = new Font(Font.FontFamily, 12f) };
            if (!group.TitleStyle.TextColor.IsEmpty) title.ForeColor = group.TitleStyle.TextColor;
            EventHandler changed = (s, e) => { title.Text = group.TitleText; box.Visible = group.Visible; };
            group.VisualChanged += changed;
            box.Disposed += (s, e) => group.VisualChanged -= changed;
            var tiles = new FlowLayoutPanel
            {
                AutoSize = true, WrapContents = group.MultiLine,
                FlowDirection = group.LayoutOrientation == eOrientation.Vertical ? FlowDirection.TopDown : FlowDirection.LeftToRight,
                MaximumSize = new Size(Math.Max(200, ClientSize.Width - 10), 0),
            };
            foreach (BaseItem item in group.SubItems)
                if (item is MetroTileItem tile) { var v = new TileView(tile); v.Margin = new Padding(group.ItemSpacing / 2 + 1); tiles.Controls.Add(v); }
            box.Controls.Add(title);
            box.Controls.Add(tiles);
            box.Visible = group.Visible;
            return box;
        }

        /// <summary>Draws one tile and hands a click on it to the tile's Click.</summary>
        private sealed class TileView : Control
        {
            private readonly MetroTileItem _tile;
            public TileView(MetroTileItem tile)
            {
                _tile = tile; Cursor = Cursors.Hand; Size = tile.TileSize; Visible = tile.Visible; Name = tile.Name;
                SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
                EventHandler changed = (s, e) => { Size = _tile.TileSize; Visible = _tile.Visible; Invalidate(); };
                tile.VisualChanged += changed;
                Disposed += (s, e) => tile.VisualChanged -= changed;
                AccessibleName = tile.PlainText();
            }
            protected override void OnClick(EventArgs e) { base.OnClick(e); _tile.RaiseClick(); }
            protected override void OnPaint(PaintEventArgs e)
            {
                var g = e.Graphics;
                using (var back = new SolidBrush(_tile.BackColorOf())) g.FillRectangle(back, ClientRectangle);
                int left = 6;
                if (_tile.Image != null)
                {
                    var p = _tile.ImageIndent;
                    g.DrawImage(_tile.Image, p.X, p.Y, Math.Min(_tile.Image.Width, Width - p.X), Math.Min(_tile.Image.Height, Height - p.Y));
                    left = p.X + _tile.Image.Width + 6;
                }
                var r = new Rectangle(left, 2, Math.Max(10, Width - left - 4), Height - 4);
                TextRenderer.DrawText(g, _tile.PlainText(), Font, r, Color.White, TextFormatFlags.WordBreak | TextFormatFlags.VerticalCenter);
            }
        }
    }
}

namespace DevComponents.DotNetBar.Metro.ColorTables
{
    /// <summary>The two base colours the Metro theme is generated from.</summary>
    public struct MetroColorGeneratorParameters
    {
        public MetroColorGeneratorParameters(Color canvasColor, Color baseColor) { CanvasColor = canvasColor; BaseColor = baseColor; }
        public Color CanvasColor { get; set; }
        public Color BaseColor { get; set; }
    }
}
