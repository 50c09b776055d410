// Stand-in for Infragistics.Win.UltraWinEditors (check, radio, option set, text, currency,
// numeric, date-time, combo editors and picture box) as the program uses them, over WinForms.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    public enum SpinButtonDisplayStyle { None, OnRight, OnLeft }

    public class UltraCheckEditor : CheckBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        /// <summary>
        /// Appearance is kept but never applied, so its colours and fonts leave the control
        /// unchanged, whereas Infragistics draws the editor with them; the same holds for the
        /// Appearance of each editor below.
        /// </summary>
        public Appearance Appearance { get; set; } = new Appearance();
        public DefaultableBoolean UseOsThemes { get; set; }
        public Color BackColorInternal { get { return BackColor; } set { BackColor = value; } }
        public object GlyphInfo { get; set; }
        public object Value { get { return Checked; } set { Checked = value is bool b ? b : (value != null && value != DBNull.Value && Convert.ToBoolean(value)); } }
    }

    public class UltraRadioButton : RadioButton, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public Appearance Appearance { get; set; } = new Appearance();
        public DefaultableBoolean UseOsThemes { get; set; }
        public object GlyphInfo { get; set; }
    }

    /// <summary>A row of radio buttons, one per item; CheckedIndex/Value tell which is chosen.</summary>
    public class UltraOptionSet : FlowLayoutPanel, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        private int checkedIndex = -1;
        private bool building;
        public UltraOptionSet() { Items.Changed += (s, e) => Rebuild(); }
        public ValueListItemsCollection Items { get; } = new ValueListItemsCollection();
        public object GlyphInfo { get; set; }
        public int ItemSpacingHorizontal { get; set; }
        public int ItemSpacingVertical { get; set; }
        public bool UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public new UIElementBorderStyle BorderStyle { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public event EventHandler ValueChanged;

        public int CheckedIndex
        {
            get { return checkedIndex; }
            set
            {
                if (value < -1 || value >= Items.Count) value = -1;
                if (value == checkedIndex) return;
                checkedIndex = value;
                building = true;
                for (int i = 0; i < Controls.Count; i++) ((RadioButton)Controls[i]).Checked = i == value;
                building = false;
                ValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public ValueListItem CheckedItem { get { return checkedIndex >= 0 ? Items[checkedIndex] : null; } set { CheckedIndex = value == null ? -1 : Items.IndexOf(value); } }

        public object Value
        {
            get { return CheckedItem?.DataValue; }
            set
            {
                for (int i = 0; i < Items.Count; i++) if (Equals(Items[i].DataValue, value) || Convert.ToString(Items[i].DataValue) == Convert.ToString(value)) { CheckedIndex = i; return; }
                CheckedIndex = -1;
            }
        }

        private void Rebuild()
        {
            SuspendLayout();
            Controls.Clear();
            for (int i = 0; i < Items.Count; i++)
            {
                int idx = i;
                var rb = new RadioButton { Text = Items[i].DisplayText, AutoSize = true, Checked = i == checkedIndex, Margin = new Padding(3, 3, 3 + ItemSpacingHorizontal, 3 + ItemSpacingVertical) };
                rb.CheckedChanged += (s, e) => { if (!building && rb.Checked) CheckedIndex = idx; };
                Controls.Add(rb);
            }
            ResumeLayout();
        }
    }

    /// <summary>A single-line text editor.</summary>
    public class UltraTextEditor : TextBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public Appearance Appearance { get; set; } = new Appearance();
        public object Value { get { return Text; } set { Text = value == null || value == DBNull.Value ? "" : Convert.ToString(value); } }
        public UIElementBorderStyle BorderStyle2 { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public event EventHandler ValueChanged;
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); ValueChanged?.Invoke(this, EventArgs.Empty); }
    }

    /// <summary>A text box that holds a number; Value parses what is typed.</summary>
    public abstract class NumberEditorBase : TextBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        private bool setting;
        public Appearance Appearance { get; set; } = new Appearance();
        /// <summary>
        /// MaskInput and PromptChar do not limit what can be typed, and PromptChar is only stripped
        /// out before parsing, whereas Infragistics enforces the mask while editing.
        /// </summary>
        public string MaskInput { get; set; }
        public char PromptChar { get; set; } = '_';
        public object MinValue { get; set; }
        public object MaxValue { get; set; }
        public object DisplayStyle { get; set; }
        /// <summary>
        /// Only stored: no spin buttons are shown whatever its value, unlike Infragistics, which
        /// shows them on the chosen side.
        /// </summary>
        public SpinButtonDisplayStyle SpinButtonDisplayStyle { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public event EventHandler ValueChanged;
        protected abstract string FormatText(decimal v);

        protected decimal? Number
        {
            get
            {
                decimal d;
                string t = Text.Replace(PromptChar.ToString(), "").Trim();
                if (decimal.TryParse(t, NumberStyles.Any, CultureInfo.CurrentCulture, out d)) return d;
                return null;
            }
            set
            {
                setting = true;
                decimal? v = value;
                if (v.HasValue && MinValue != null && v < Convert.ToDecimal(MinValue)) v = Convert.ToDecimal(MinValue);
                if (v.HasValue && MaxValue != null && v > Convert.ToDecimal(MaxValue)) v = Convert.ToDecimal(MaxValue);
                Text = v.HasValue ? FormatText(v.Value) : "";
                setting = false;
                ValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); if (!setting) ValueChanged?.Invoke(this, EventArgs.Empty); }
        protected override void OnLeave(EventArgs e) { base.OnLeave(e); var n = Number; if (n.HasValue) Number = n; }
        protected override void OnCreateControl() { base.OnCreateControl(); TextAlign = HorizontalAlignment.Right; }
    }

    public class UltraCurrencyEditor : NumberEditorBase
    {
        public UltraCurrencyEditor() { Text = FormatText(0m); }
        public decimal Value { get { return Number ?? 0m; } set { Number = value; } }
        protected override string FormatText(decimal v) { return v.ToString("C", CultureInfo.CurrentCulture); }
    }

    public class UltraNumericEditor : NumberEditorBase
    {
        public UltraNumericEditor() { Text = "0"; }
        public NumericType NumericType { get; set; }
        public object Value { get { var n = Number; if (!n.HasValue) return DBNull.Value; return NumericType == NumericType.Integer ? (object)(int)n.Value : n.Value; } set { Number = value == null || value == DBNull.Value ? (decimal?)null : Convert.ToDecimal(value); } }
        protected override string FormatText(decimal v) { return NumericType == NumericType.Integer ? ((long)v).ToString(CultureInfo.CurrentCulture) : v.ToString(CultureInfo.CurrentCulture); }
    }

    public enum NumericType { Integer, Double, Decimal }

    /// <summary>A date editor; Value is the chosen date.</summary>
    public class UltraDateTimeEditor : DateTimePicker, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public UltraDateTimeEditor() { Format = DateTimePickerFormat.Short; }
        public Appearance Appearance { get; set; } = new Appearance();
        /// <summary>
        /// Only stored: the shown format comes from FormatString or the short date format, whereas
        /// Infragistics uses MaskInput as the input mask.
        /// </summary>
        public string MaskInput { get; set; }
        public string FormatString { get { return CustomFormat; } set { CustomFormat = value; Format = string.IsNullOrEmpty(value) ? DateTimePickerFormat.Short : DateTimePickerFormat.Custom; } }
        /// <summary>
        /// Null and DBNull are ignored, so the previous date stays shown, whereas Infragistics
        /// accepts null and shows an empty editor.
        /// </summary>
        public new object Value { get { return base.Value; } set { if (value != null && value != DBNull.Value) base.Value = Convert.ToDateTime(value); } }
        public DateTime DateTime { get { return base.Value; } set { base.Value = value; } }
        public DefaultableBoolean UseOsThemes { get; set; }
    }

    /// <summary>A drop-down of value-list items; Value is the chosen item's data value.</summary>
    public class UltraComboEditor : ComboBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public UltraComboEditor()
        {
            Items.Changed += (s, e) => { object keep = SelectedItem; base.Items.Clear(); foreach (var i in Items) base.Items.Add(i); if (keep != null && Items.Contains((ValueListItem)keep)) base.SelectedItem = keep; };
        }
        public new ValueListItemsCollection Items { get; } = new ValueListItemsCollection();
        public Appearance Appearance { get; set; } = new Appearance();
        public DefaultableBoolean UseOsThemes { get; set; }
        public new Infragistics.Win.DropDownStyle DropDownStyle
        {
            get { return base.DropDownStyle == ComboBoxStyle.DropDownList ? Infragistics.Win.DropDownStyle.DropDownList : Infragistics.Win.DropDownStyle.DropDown; }
            set { base.DropDownStyle = value == Infragistics.Win.DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        }
        public new ValueListItem SelectedItem { get { return base.SelectedItem as ValueListItem; } set { base.SelectedItem = value; } }
        public object Value
        {
            get { var i = SelectedItem; return i != null ? i.DataValue : (string.IsNullOrEmpty(Text) ? null : Text); }
            set
            {
                foreach (var i in Items) if (Equals(i.DataValue, value) || Convert.ToString(i.DataValue) == Convert.ToString(value)) { base.SelectedItem = i; return; }
                base.SelectedIndex = -1;
                if (base.DropDownStyle != ComboBoxStyle.DropDownList) Text = Convert.ToString(value);
            }
        }
        public event EventHandler ValueChanged;
        public event EventHandler SelectionChanged;
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); SelectionChanged?.Invoke(this, EventArgs.Empty); ValueChanged?.Invoke(this, EventArgs.Empty); }
        protected override void OnTextUpdate(EventArgs e) { base.OnTextUpdate(e); ValueChanged?.Invoke(this, EventArgs.Empty); }
    }

    public class UltraPictureBox : PictureBox
    {
        public UltraPictureBox() { SizeMode = PictureBoxSizeMode.Zoom; }
        public new UIElementBorderStyle BorderStyle { get { return bs; } set { bs = value; base.BorderStyle = value == UIElementBorderStyle.None || value == UIElementBorderStyle.Default ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; } }
        private UIElementBorderStyle bs;
        public Color BorderShadowColor { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public new object Image { get { return base.Image; } set { base.Image = value as Image; } }
    }
}
