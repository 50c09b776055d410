// Stand-in for the Infragistics.Win core: enums, Appearance, ValueList, UI elements and the
// creation-filter interface that the program's screens use. Written from the program's callers.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default, True, False }
    public enum UIElementBorderStyle { Default, None, Solid, Dotted, Dashed, Inset, Raised, Etched, Rounded1, Rounded4, TwoColor, InsetSoft, RaisedSoft, WindowsVista }
    public enum GradientStyle { Default, None, Vertical, Horizontal, ForwardDiagonal, BackwardDiagonal, Elliptical, Rectangular, Circular, VerticalBump, HorizontalBump, GlassTop37, GlassTop50 }
    public enum GradientAlignment { Default, Element, Client, Form, Container }
    public enum HAlign { Default, Left, Center, Right }
    public enum VAlign { Default, Top, Middle, Bottom }
    public enum HeaderStyle { Default, Standard, WindowsXPCommand, XPThemed, WindowsVista }
    public enum TextTrimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum UIElementButtonStyle { Default, Button, Button3D, Button3DOldStyle, ButtonSoft, Flat, FlatBorderless, Borderless, PopupBorderless, PopupSoft, WindowsXPCommandButton, WindowsVistaButton, Office2007RibbonButton }
    public enum Alpha { Default, Opaque, Transparent, UseAlphaLevel }
    public enum ButtonDisplayStyle { Always, OnMouseEnter, OnMouseHover, OnFocus, Never }
    public enum EmbeddableElementDisplayStyle { Default, Standard, Office2007, Office2010, Office2013, WindowsVista }
    public enum DropDownStyle { Default, DropDown, DropDownList }

    /// <summary>How an element looks; a control paints the colours, font and image it holds.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class Appearance
    {
        public Appearance() { }
        public Appearance(string key) { Key = key; }
        public string Key { get; set; }
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public Color BackColorDisabled { get; set; }
        public Color BackColorDisabled2 { get; set; }
        public Alpha BackColorAlpha { get; set; }
        public GradientStyle BackGradientStyle { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public Color BorderColor { get; set; }
        public Color BorderColor2 { get; set; }
        public Color BorderColor3DBase { get; set; }
        public Alpha BorderAlpha { get; set; }
        public Color ForeColor { get; set; }
        public Color ForeColorDisabled { get; set; }
        public HAlign TextHAlign { get; set; }
        public VAlign TextVAlign { get; set; }
        public string TextHAlignAsString { get { return TextHAlign.ToString(); } set { TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); } }
        public string TextVAlignAsString { get { return TextVAlign.ToString(); } set { TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value, true); } }
        public TextTrimming TextTrimming { get; set; }
        /// <summary>An Image, or an index into the owning control's image list.</summary>
        public object Image { get; set; }
        public Image ImageBackground { get; set; }
        public Alpha ImageAlpha { get; set; }
        public Alpha ImageBackgroundAlpha { get; set; }
        public HAlign ImageHAlign { get; set; }
        public VAlign ImageVAlign { get; set; }
        public Cursor Cursor { get; set; }
        public FontData FontData { get; } = new FontData();

        /// <summary>
        /// Leaves Strikeout, TextTrimming, the alpha settings, ImageBackground, the image
        /// alignments and Cursor as they were, unlike Infragistics' Appearance.Reset, which returns
        /// every property to its default.
        /// </summary>
        public void Reset()
        {
            BackColor = BackColor2 = BackColorDisabled = BackColorDisabled2 = BorderColor = BorderColor2 = BorderColor3DBase = ForeColor = ForeColorDisabled = Color.Empty;
            BackGradientStyle = GradientStyle.Default; TextHAlign = HAlign.Default; TextVAlign = VAlign.Default; Image = null;
            FontData.Bold = FontData.Italic = FontData.Underline = DefaultableBoolean.Default; FontData.Name = null; FontData.SizeInPoints = 0;
        }

        /// <summary>The image this appearance names, looked up in the image list when it is an index.</summary>
        public Image ResolveImage(ImageList list)
        {
            if (Image is Image img) return img;
            if (Image is int i && list != null && i >= 0 && i < list.Images.Count) return list.Images[i];
            if (Image is string s && list != null && list.Images.ContainsKey(s)) return list.Images[s];
            return null;
        }

        /// <summary>Puts the colours and font onto a WinForms control.</summary>
        public void ApplyTo(Control c)
        {
            if (c == null) return;
            if (!BackColor.IsEmpty && BackColor != Color.Transparent) c.BackColor = BackColor;
            if (!ForeColor.IsEmpty) c.ForeColor = ForeColor;
            Font f = FontData.Apply(c.Font);
            if (f != c.Font) c.Font = f;
        }

        public ContentAlignment Alignment(ContentAlignment fallback)
        {
            switch (TextHAlign)
            {
                case HAlign.Left: return TextVAlign == VAlign.Top ? ContentAlignment.TopLeft : ContentAlignment.MiddleLeft;
                case HAlign.Center: return TextVAlign == VAlign.Top ? ContentAlignment.TopCenter : ContentAlignment.MiddleCenter;
                case HAlign.Right: return TextVAlign == VAlign.Top ? ContentAlignment.TopRight : ContentAlignment.MiddleRight;
            }
            return fallback;
        }
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class FontData
    {
        public DefaultableBoolean Bold { get; set; }
        public DefaultableBoolean Italic { get; set; }
        public DefaultableBoolean Underline { get; set; }
        public DefaultableBoolean Strikeout { get; set; }
        public string Name { get; set; }
        public float SizeInPoints { get; set; }
        public string BoldAsString { get { return Bold.ToString(); } set { Bold = Parse(value); } }
        public string ItalicAsString { get { return Italic.ToString(); } set { Italic = Parse(value); } }
        public string UnderlineAsString { get { return Underline.ToString(); } set { Underline = Parse(value); } }
        public string StrikeoutAsString { get { return Strikeout.ToString(); } set { Strikeout = Parse(value); } }
        private static DefaultableBoolean Parse(string s) { return (DefaultableBoolean)Enum.Parse(typeof(DefaultableBoolean), s, true); }

        public Font Apply(Font baseFont)
        {
            if (baseFont == null) return null;
            if (Bold == DefaultableBoolean.Default && Italic == DefaultableBoolean.Default && Underline == DefaultableBoolean.Default
                && Strikeout == DefaultableBoolean.Default && string.IsNullOrEmpty(Name) && SizeInPoints <= 0) return baseFont;
            FontStyle st = baseFont.Style;
            st = Set(st, FontStyle.Bold, Bold); st = Set(st, FontStyle.Italic, Italic);
            st = Set(st, FontStyle.Underline, Underline); st = Set(st, FontStyle.Strikeout, Strikeout);
            return new Font(string.IsNullOrEmpty(Name) ? baseFont.FontFamily.Name : Name, SizeInPoints > 0 ? SizeInPoints : baseFont.SizeInPoints, st);
        }

        private static FontStyle Set(FontStyle st, FontStyle flag, DefaultableBoolean v)
        {
            if (v == DefaultableBoolean.True) return st | flag;
            if (v == DefaultableBoolean.False) return st & ~flag;
            return st;
        }
    }

    /// <summary>Named appearances kept by a control.</summary>
    public class AppearancesCollection : List<Appearance>
    {
        public new Appearance Add(Appearance a) { base.Add(a); return a; }
        public Appearance Add(string key) { var a = new Appearance(key); base.Add(a); return a; }
        public Appearance this[string key] { get { return Find(a => string.Equals(a.Key, key, StringComparison.OrdinalIgnoreCase)); } }
    }

    /// <summary>A value and the text shown for it.</summary>
    public class ValueListItem
    {
        public ValueListItem() { }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }
        public ValueListItem(object dataValue) : this(dataValue, dataValue == null ? "" : dataValue.ToString()) { }
        public object DataValue { get; set; }
        public string DisplayText { get; set; }
        public Appearance Appearance { get; } = new Appearance();
        public object Tag { get; set; }
        public override string ToString() { return DisplayText; }
    }

    public class ValueListItemsCollection : List<ValueListItem>
    {
        public event EventHandler Changed;
        public ValueListItem Add(object dataValue, string displayText) { var i = new ValueListItem(dataValue, displayText); Add(i); return i; }
        public ValueListItem Add(object dataValue) { var i = new ValueListItem(dataValue); Add(i); return i; }
        public new void Add(ValueListItem item) { base.Add(item); Changed?.Invoke(this, EventArgs.Empty); }
        public new void Clear() { base.Clear(); Changed?.Invoke(this, EventArgs.Empty); }
        public new void AddRange(IEnumerable<ValueListItem> items) { base.AddRange(items); Changed?.Invoke(this, EventArgs.Empty); }
        public new void Insert(int index, ValueListItem item) { base.Insert(index, item); Changed?.Invoke(this, EventArgs.Empty); }
        public new void Remove(ValueListItem item) { base.Remove(item); Changed?.Invoke(this, EventArgs.Empty); }
        public new void RemoveAt(int i) { base.RemoveAt(i); Changed?.Invoke(this, EventArgs.Empty); }
    }

    /// <summary>A list of values a column or editor offers in its drop-down.</summary>
    public class ValueList
    {
        public ValueList() { }
        public ValueList(string key) { Key = key; }
        public string Key { get; set; }
        public ValueListItemsCollection ValueListItems { get; } = new ValueListItemsCollection();
        public DefaultableBoolean SortStyle { get; set; }
        public ValueListDisplayStyle DisplayStyle { get; set; }
        public Appearance Appearance { get; } = new Appearance();
        public int MaxDropDownItems { get; set; } = 8;

        public ValueListItem FindByDataValue(object value)
        {
            foreach (var i in ValueListItems) if (Equals(i.DataValue, value) || (i.DataValue != null && value != null && i.DataValue.ToString() == value.ToString())) return i;
            return null;
        }
    }

    public enum ValueListDisplayStyle { Default, DisplayText, DataValue, Picture, DisplayTextAndPicture }

    public class ValueListsCollection : List<ValueList>
    {
        public ValueList Add() { var v = new ValueList("ValueList" + (Count + 1)); base.Add(v); return v; }
        public ValueList Add(string key) { var v = new ValueList(key); base.Add(v); return v; }
        public ValueList this[string key] { get { return Find(v => string.Equals(v.Key, key, StringComparison.OrdinalIgnoreCase)); } }
        public bool Exists(string key) { return this[key] != null; }
    }

    /// <summary>A drawn part of a control; the stand-in controls are plain WinForms, so these only keep the tree.</summary>
    public class UIElement
    {
        public UIElement() { }
        public UIElement(UIElement parent) { Parent = parent; }
        public UIElement Parent { get; set; }
        public Rectangle Rect { get; set; }
        public bool Enabled { get; set; } = true;
        public UIElementsCollection ChildElements { get; } = new UIElementsCollection();
    }

    public class UIElementsCollection : List<UIElement> { }

    public class ButtonUIElement : UIElement
    {
        public ButtonUIElement(UIElement parent) : base(parent) { }
    }

    public interface IUIElementCreationFilter
    {
        void AfterCreateChildElements(UIElement parent);
        bool BeforeCreateChildElements(UIElement parent);
    }

    /// <summary>
    /// Declares no members in this stub, while the Infragistics interface declares
    /// GetPhasesToFilter and DrawElement, so a class implementing it here need not supply them.
    /// </summary>
    public interface IUIElementDrawFilter { }

    /// <summary>
    /// A static class holding one fixed size in this stub, whereas in Infragistics
    /// UIElementDrawParams is a structure that is passed by reference to draw filters.
    /// </summary>
    public static class UIElementDrawParams
    {
        /// <summary>Size of the radio-button glyph drawn in Office 2007 style.</summary>
        public static Size Office2007RadioButtonGlyphInfo { get { return new Size(13, 13); } }
    }

    /// <summary>Shared helpers for the stand-in controls.</summary>
    internal static class Util
    {
        public static bool ToBool(DefaultableBoolean b, bool dflt) { return b == DefaultableBoolean.Default ? dflt : b == DefaultableBoolean.True; }
    }
}
