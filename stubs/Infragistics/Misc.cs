// Stand-in for Infragistics.Win.Misc (UltraButton, UltraLabel, UltraGroupBox, UltraPanel,
// UltraDesktopAlert, UltraPopupControlContainer), UltraWinStatusBar, UltraWinProgressBar and
// UltraWinToolTip, as the program uses them: plain WinForms controls underneath.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public enum ScreenPosition { Default, TopLeft, TopRight, BottomLeft, BottomRight, Center, MiddleCenter, AbsoluteBottomRight }

    /// <summary>A push button that shows its Appearance (colours, image from an index or picture).</summary>
    public class UltraButton : Button
    {
        private Appearance appearance = new Appearance();
        public Appearance Appearance { get { return appearance; } set { appearance = value ?? new Appearance(); Invalidate(); } }
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public Appearance PressedAppearance { get; set; } = new Appearance();
        public UIElementButtonStyle ButtonStyle { get; set; }
        public Size ImageSize { get; set; }
        public bool ShowFocusRect { get; set; } = true;
        public bool ShowOutline { get; set; } = true;
        public bool AcceptsFocus { get; set; } = true;
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; } = true;
        public bool WrapText { get; set; } = true;
        public ImageList ImageList { get; set; }

        protected override void OnPaint(PaintEventArgs e)
        {
            Image img = appearance.ResolveImage(ImageList);
            if (img != null && !ImageSize.IsEmpty && img.Size != ImageSize) img = new Bitmap(img, ImageSize);
            if (!ReferenceEquals(Image, img) && !(img != null && Image != null && Image.Size == img.Size && appearance.Image is Image)) Image = img;
            if (!appearance.BackColor.IsEmpty && BackColor != appearance.BackColor && appearance.BackColor != Color.Transparent) BackColor = appearance.BackColor;
            if (!appearance.ForeColor.IsEmpty && ForeColor != appearance.ForeColor) ForeColor = appearance.ForeColor;
            if (Image != null && ImageAlign == ContentAlignment.MiddleCenter && !string.IsNullOrEmpty(Text)) { ImageAlign = ContentAlignment.MiddleLeft; TextImageRelation = TextImageRelation.ImageBeforeText; }
            base.OnPaint(e);
        }
    }

    /// <summary>A label that shows its Appearance.</summary>
    public class UltraLabel : Label
    {
        private Appearance appearance = new Appearance();
        public Appearance Appearance { get { return appearance; } set { appearance = value ?? new Appearance(); Invalidate(); } }
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyleOuter { get; set; }
        public new UIElementBorderStyle BorderStyle { get; set; }
        public bool WrapText { get; set; } = true;
        public bool UseAppStyling { get; set; } = true;
        public ImageList ImageList { get; set; }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (!appearance.ForeColor.IsEmpty && ForeColor != appearance.ForeColor) ForeColor = appearance.ForeColor;
            if (!appearance.BackColor.IsEmpty && BackColor != appearance.BackColor) BackColor = appearance.BackColor;
            Font f = appearance.FontData.Apply(Font);
            if (!f.Equals(Font)) Font = f;
            ContentAlignment a = appearance.Alignment(TextAlign);
            if (a != TextAlign) TextAlign = a;
            Image img = appearance.ResolveImage(ImageList);
            if (!ReferenceEquals(Image, img)) Image = img;
            base.OnPaint(e);
        }
    }

    /// <summary>A framed box holding other controls.</summary>
    public class UltraGroupBox : GroupBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance ContentAreaAppearance { get; set; } = new Appearance();
        public bool WrapText { get; set; }
        public GroupBoxViewStyle ViewStyle { get; set; }
        public GroupBoxBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; } = true;
    }

    public enum GroupBoxViewStyle { Default, Office2000, Office2003, Office2007, XP, VisualStudio2005 }
    public enum GroupBoxBorderStyle { Default, None, Rectangular3D, RectangularSolid, Rounded, HeaderSolid, HeaderDouble }

    /// <summary>A panel whose children live on its ClientArea.</summary>
    public class UltraPanel : Panel
    {
        private readonly Panel client = new Panel { Dock = DockStyle.Fill };
        public UltraPanel() { Controls.Add(client); }
        public Panel ClientArea { get { return client; } }
        public Appearance Appearance { get; set; } = new Appearance();
        public new UIElementBorderStyle BorderStyle { get; set; }
        public bool UseAppStyling { get; set; } = true;
    }

    /// <summary>What one alert window says and where it appears.</summary>
    public class UltraDesktopAlertShowWindowInfo
    {
        public UltraDesktopAlertShowWindowInfo() { }
        public UltraDesktopAlertShowWindowInfo(string caption, string text) { Caption = caption; Text = text; }
        public UltraDesktopAlertShowWindowInfo(string caption, string text, string footerText) : this(caption, text) { FooterText = footerText; }
        public string Caption { get; set; }
        public string Text { get; set; }
        public string FooterText { get; set; }
        public object Image { get; set; }
        public ScreenPosition ScreenPosition { get; set; }
        public object Key { get; set; }
        public bool PinButtonVisible { get; set; }
    }

    /// <summary>Shows small borderless top-most alert windows that can close themselves after a delay.</summary>
    public class UltraDesktopAlert : Component, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        private readonly List<Form> open = new List<Form>();
        public UltraDesktopAlert() { }
        public UltraDesktopAlert(IContainer container) { container?.Add(this); }
        public DefaultableBoolean AutoClose { get; set; }
        public int AutoCloseDelay { get; set; } = 5000;
        public DefaultableBoolean AllowMove { get; set; }
        public DefaultableBoolean CloseButtonVisible { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance CaptionAppearance { get; set; } = new Appearance();
        public Appearance CaptionHotTrackAppearance { get; set; } = new Appearance();
        public Appearance TextHotTrackAppearance { get; set; } = new Appearance();
        public Appearance FooterTextAppearance { get; set; } = new Appearance();
        public Appearance FooterTextHotTrackAppearance { get; set; } = new Appearance();
        public Size ImageSize { get; set; }
        public bool IsOpen { get { return open.Count > 0; } }

        /// <summary>
        /// This stub ignores the Image, Key and PinButtonVisible values of the info and uses only
        /// caption, text, footer and position, unlike Infragistics, where the alert window uses
        /// those values too.
        /// </summary>
        public Form Show(UltraDesktopAlertShowWindowInfo info) { return ShowAlert(info.Caption, info.Text, info.FooterText, info.ScreenPosition); }
        public Form Show(string caption, string text) { return ShowAlert(caption, text, null, ScreenPosition.Default); }
        public Form Show(string caption, string text, string footerText) { return ShowAlert(caption, text, footerText, ScreenPosition.Default); }

        private Form ShowAlert(string caption, string text, string footer, ScreenPosition pos)
        {
            var f = new Form
            {
                FormBorderStyle = FormBorderStyle.FixedToolWindow, ShowInTaskbar = false, TopMost = true, Size = new Size(340, 140),
                StartPosition = FormStartPosition.Manual, Text = caption ?? "", ControlBox = CloseButtonVisible != DefaultableBoolean.False
            };
            if (!Appearance.BackColor.IsEmpty) f.BackColor = Appearance.BackColor;
            f.Controls.Add(new Label { Dock = DockStyle.Fill, Text = text ?? "", Padding = new Padding(8) });
            if (!string.IsNullOrEmpty(footer)) f.Controls.Add(new Label { Dock = DockStyle.Bottom, Text = footer, Height = 20 });
            Rectangle wa = Screen.PrimaryScreen != null ? Screen.PrimaryScreen.WorkingArea : new Rectangle(0, 0, 1024, 768);
            switch (pos)
            {
                case ScreenPosition.TopLeft: f.Location = wa.Location; break;
                case ScreenPosition.TopRight: f.Location = new Point(wa.Right - f.Width, wa.Top); break;
                case ScreenPosition.BottomLeft: f.Location = new Point(wa.Left, wa.Bottom - f.Height); break;
                case ScreenPosition.Center: case ScreenPosition.MiddleCenter: f.Location = new Point(wa.Left + (wa.Width - f.Width) / 2, wa.Top + (wa.Height - f.Height) / 2); break;
                default: f.Location = new Point(wa.Right - f.Width, wa.Bottom - f.Height); break;
            }
            f.FormClosed += (s, e) => open.Remove(f);
            open.Add(f);
            if (AutoClose != DefaultableBoolean.False)
            {
                var t = new Timer { Interval = Math.Max(1, AutoCloseDelay) };
                t.Tick += (s, e) => { t.Stop(); t.Dispose(); if (!f.IsDisposed) f.Close(); };
                t.Start();
            }
            f.Show();
            return f;
        }

        public void CloseAll() { foreach (var f in open.ToArray()) if (!f.IsDisposed) f.Close(); open.Clear(); }
    }

    /// <summary>Shows a control as a drop-down popup.</summary>
    public class UltraPopupControlContainer : Component
    {
        private ToolStripDropDown drop;
        public UltraPopupControlContainer() { }
        public UltraPopupControlContainer(IContainer container) { container?.Add(this); }
        public Control PopupControl { get; set; }
        public bool IsDisplayed { get { return drop != null && drop.Visible; } }

        public void Show(Control owner)
        {
            if (PopupControl == null) return;
            Close();
            drop = new ToolStripDropDown { Padding = Padding.Empty };
            drop.Items.Add(new ToolStripControlHost(PopupControl) { Padding = Padding.Empty });
            drop.Show(owner, new Point(0, owner.Height));
        }

        public void Show() { if (PopupControl == null) return; Close(); drop = new ToolStripDropDown(); drop.Items.Add(new ToolStripControlHost(PopupControl)); drop.Show(Cursor.Position); }
        public void Close() { if (drop != null) { drop.Close(); drop.Items.Clear(); drop.Dispose(); drop = null; } }
    }
}

namespace Infragistics.Win.UltraWinStatusBar
{
    /// <summary>A status strip showing one text.</summary>
    public class UltraStatusBar : StatusStrip, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        private readonly ToolStripStatusLabel label = new ToolStripStatusLabel { Spring = true, TextAlign = ContentAlignment.MiddleLeft };
        public UltraStatusBar() { Items.Add(label); }
        public override string Text { get { return label.Text; } set { label.Text = value; } }
        public Appearance Appearance { get; set; } = new Appearance();
    }
}

namespace Infragistics.Win.UltraWinProgressBar
{
    public enum ProgressBarStyle { Default, Segmented, Continuous, SegmentedPartial, Office2007Continuous }

    /// <summary>A progress bar with Minimum/Maximum/Value and IncrementValue.</summary>
    public class UltraProgressBar : ProgressBar
    {
        public Appearance FillAppearance { get; set; } = new Appearance();
        public Appearance Appearance { get; set; } = new Appearance();
        public new ProgressBarStyle Style { get { return style; } set { style = value; base.Style = value == ProgressBarStyle.Continuous || value == ProgressBarStyle.Office2007Continuous ? System.Windows.Forms.ProgressBarStyle.Continuous : System.Windows.Forms.ProgressBarStyle.Blocks; } }
        private ProgressBarStyle style;
        public new int Value { get { return base.Value; } set { base.Value = Math.Max(Minimum, Math.Min(Maximum, value)); } }
        public void IncrementValue(int amount) { Value = Value + amount; }
        public void ResetAppearance() { Appearance.Reset(); FillAppearance.Reset(); }
    }
}

namespace Infragistics.Win.UltraWinToolTip
{
    /// <summary>Gives controls a tooltip text.</summary>
    public class UltraToolTipManager : Component
    {
        private readonly ToolTip tip = new ToolTip();
        public UltraToolTipManager() { }
        public UltraToolTipManager(IContainer container) { container?.Add(this); }
        public Control ContainingControl { get; set; }
        /// <summary>
        /// The title is not shown as a separate header here; it is joined to the text with a
        /// newline into one plain WinForms tooltip string, and a null info clears the tooltip.
        /// </summary>
        public void SetUltraToolTip(Control c, UltraToolTipInfo info) { tip.SetToolTip(c, info == null ? null : (string.IsNullOrEmpty(info.ToolTipTitle) ? info.ToolTipText : info.ToolTipTitle + "\n" + info.ToolTipText)); }
        /// <summary>
        /// This stub builds a new info from the stored tooltip string each time, with an empty
        /// title and the title and text still joined. Changing the returned object therefore has no
        /// effect on the control's tooltip, unlike Infragistics, which returns the stored info so
        /// that setting its properties changes the tooltip.
        /// </summary>
        public UltraToolTipInfo GetUltraToolTip(Control c) { return new UltraToolTipInfo(tip.GetToolTip(c), ""); }
    }

    public class UltraToolTipInfo
    {
        public UltraToolTipInfo() { }
        public UltraToolTipInfo(string text, string title) { ToolTipText = text; ToolTipTitle = title; }
        public string ToolTipText { get; set; }
        public string ToolTipTitle { get; set; }
    }
}
