// Stands in for DevComponents DotNetBar (DevComponents.DotNetBar): toast notifications, the style manager,
// item containers and the style/enum types the program's designer files set. Drawn with plain WinForms.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public enum eCornerType { Inherit, Square, Rounded, Diagonal }
    public enum eOrientation { Horizontal, Vertical }
    public enum eStyle { Office2007, Metro }
    public enum eShortcut { None, F1, F2, F3, F4, F5, F6, F7, F8, F9, F10, F11, F12 }
    public enum eToastGlowColor { None, Red, Blue, Green, Orange }
    public enum eToastPosition { TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight }

    /// <summary>Visual style of an item or control (designer-set appearance).</summary>
    public class ElementStyle
    {
        /// <summary>
        /// Class is only stored and never looked up, unlike DotNetBar, which takes the named style
        /// class's settings from its colour table.
        /// </summary>
        public string Class { get; set; } = "";
        public eCornerType CornerType { get; set; }
        public Color TextColor { get; set; } = Color.Empty;
        public Color BackColor { get; set; } = Color.Empty;
    }

    /// <summary>Theme settings for a form; only kept, since WinForms draws with its own theme.</summary>
    public class StyleManager : Component
    {
        public StyleManager() { }
        public StyleManager(IContainer container) { container?.Add(this); }
        public eStyle ManagerStyle { get; set; }
        public Metro.ColorTables.MetroColorGeneratorParameters MetroColorParameters { get; set; }
    }

    /// <summary>A non-control item hosted by a panel (tiles and their containers).</summary>
    public class BaseItem : Component
    {
        private string _text = "";
        private bool _visible = true;
        public BaseItem() { SubItems = new SubItemsCollection(this); }
        public string Name { get; set; } = "";
        public string Text { get => _text; set { _text = value ?? ""; Changed(); } }
        public bool Visible { get => _visible; set { _visible = value; Changed(); } }
        public object Tag { get; set; }
        public BaseItem Parent { get; internal set; }
        public SubItemsCollection SubItems { get; }
        public event EventHandler Click;
        /// <summary>Raises Click as a mouse click on the item does.</summary>
        public void RaiseClick() => OnClick(EventArgs.Empty);
        protected virtual void OnClick(EventArgs e) => Click?.Invoke(this, e);
        /// <summary>Told when the item's look changes, so its panel redraws it.</summary>
        internal event EventHandler VisualChanged;
        protected void Changed() => VisualChanged?.Invoke(this, EventArgs.Empty);
        internal event EventHandler ItemsChanged;
        internal void OnItemsChanged() { ItemsChanged?.Invoke(this, EventArgs.Empty); Parent?.OnItemsChanged(); }
    }

    public class SubItemsCollection : IEnumerable<BaseItem>
    {
        private readonly List<BaseItem> _items = new List<BaseItem>();
        private readonly BaseItem _owner;
        internal Action Added;
        internal SubItemsCollection(BaseItem owner) { _owner = owner; }
        public int Count => _items.Count;
        public BaseItem this[int index] => _items[index];
        public BaseItem this[string name] => _items.Find(i => i.Name == name);
        public void Add(BaseItem item) { item.Parent = _owner; _items.Add(item); Added?.Invoke(); _owner?.OnItemsChanged(); }
        public void AddRange(BaseItem[] items) { foreach (var i in items) { i.Parent = _owner; _items.Add(i); } Added?.Invoke(); _owner?.OnItemsChanged(); }
        public void Remove(BaseItem item) { _items.Remove(item); Added?.Invoke(); _owner?.OnItemsChanged(); }
        public void Clear() { _items.Clear(); Added?.Invoke(); _owner?.OnItemsChanged(); }
        public IEnumerator<BaseItem> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => _items.GetEnumerator();
    }

    /// <summary>A titled group of items laid out in a row (wrapping when MultiLine) or a column.</summary>
    public class ItemContainer : BaseItem
    {
        private string _title = "";
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public ElementStyle TitleStyle { get; } = new ElementStyle();
        public string TitleText { get => _title; set { _title = value ?? ""; Changed(); } }
        public int ItemSpacing { get; set; }
        public bool MultiLine { get; set; }
        public eOrientation LayoutOrientation { get; set; }
    }

    /// <summary>A short message shown over a control that closes itself after a time.</summary>
    public static class ToastNotification
    {
        public static void Show(Control parent, string message, Image image, int timeoutInterval, eToastGlowColor glowColor, eToastPosition toastPosition)
        {
            while (parent is FlowLayoutPanel || parent is TableLayoutPanel) parent = parent.Parent; // those would move it
            if (parent == null || parent.IsDisposed) return;
            var toast = new Label
            {
                AutoSize = true, MaximumSize = new Size(Math.Max(200, parent.ClientSize.Width - 20), 0),
                Padding = new Padding(12, 8, 12, 8), Text = message ?? "", BackColor = Color.FromArgb(64, 64, 64),
                ForeColor = Color.White, Image = image, ImageAlign = ContentAlignment.MiddleLeft,
                BorderStyle = BorderStyle.FixedSingle,
            };
            if (image != null) toast.Padding = new Padding(image.Width + 16, 8, 12, 8);
            // A glow colour only adds a one-pixel solid border in that colour around the label,
            // whereas DotNetBar draws a soft glow around the toast.
            if (glowColor != eToastGlowColor.None)
                toast.Paint += (s, e) => ControlPaint.DrawBorder(e.Graphics, toast.ClientRectangle, GlowColor(glowColor), ButtonBorderStyle.Solid);
            parent.Controls.Add(toast);
            var size = toast.PreferredSize;
            int x = (parent.ClientSize.Width - size.Width) / 2, y = (parent.ClientSize.Height - size.Height) / 2;
            string pos = toastPosition.ToString();
            if (pos.EndsWith("Left")) x = 10; else if (pos.EndsWith("Right")) x = parent.ClientSize.Width - size.Width - 10;
            if (pos.StartsWith("Top")) y = 10; else if (pos.StartsWith("Bottom")) y = parent.ClientSize.Height - size.Height - 10;
            toast.Location = new Point(Math.Max(0, x), Math.Max(0, y));
            toast.BringToFront();
            var timer = new Timer { Interval = Math.Max(1, timeoutInterval) };
            timer.Tick += (s, e) => { timer.Dispose(); parent.Controls.Remove(toast); toast.Dispose(); };
            timer.Start();
        }

        private static Color GlowColor(eToastGlowColor c)
        {
            switch (c)
            {
                case eToastGlowColor.Red: return Color.Red;
                case eToastGlowColor.Blue: return Color.DodgerBlue;
                case eToastGlowColor.Green: return Color.LimeGreen;
                default: return Color.Orange;
            }
        }
    }
}
