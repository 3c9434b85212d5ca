// Stand-in for Infragistics.Win (shared appearance, value lists, UI elements, menus, styling) of the
// Infragistics WinForms controls: called members only, on WinForms' own types.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Shared
{
    public interface ISelectableItem { }
    public class SubObjectBase
    {
        public object Tag { get; set; }
        public string Key { get; set; }
        public event SubObjectDisposedEventHandler SubObjectDisposed;
        public bool Disposed { get; private set; }
        public virtual void Dispose() { if (Disposed) return; Disposed = true; SubObjectDisposed?.Invoke(this); }
    }
    public delegate void SubObjectDisposedEventHandler(SubObjectBase sender);
    public class KeyedSubObjectBase : SubObjectBase { }
    public class DateTimeIncrement
    {
        public DateTimeIncrement() { }
        public DateTimeIncrement(int years, int months, int days, int hours, int minutes, int seconds) { Hours = hours; Minutes = minutes; }
        public int Hours { get; set; }
        public int Minutes { get; set; }
    }
}

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default, True, False }
    public enum Alpha { Default, Opaque, Transparent, UseAlphaLevel }
    public enum DropDownStyle { Default, DropDown, DropDownList }
    public enum EmbeddableElementDisplayStyle { Default, Standard, Office2007, Office2010 }
    public enum GradientAlignment { Default, Element, Container, Form }
    public enum GradientStyle { Default, None, Vertical, Horizontal, Elliptical, VerticalBump, HorizontalBump }
    public enum HAlign { Default, Left, Center, Right }
    public enum VAlign { Default, Top, Middle, Bottom }
    public enum HeaderStyle { Default, Standard, WindowsXPCommand, XPThemed }
    public enum SaveSettingsFormat { Binary, Xml }
    public enum SpinButtonDisplayStyle { None, OnLeft, OnRight }
    public enum TextTrimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath, IndicatorOnly }
    public enum UIElementBorderStyle { Default, None, Solid, Dotted, Dashed, Raised, Inset }
    public enum UIElementButtonStyle { Default, Office2003Button, VisualStudio2005Toolbox, Flat, Button3D }
    [Flags] public enum AppearancePropFlags : long { BackColor = 1, ForeColor = 2, BorderColor = 4, FontData = 8, Image = 16, TextHAlign = 32, TextVAlign = 64, AllRender = -1 }
    [Flags] public enum DrawPhase { None = 0, BeforeDrawElement = 1, BeforeDrawBackColor = 2, AfterDrawBackColor = 4, BeforeDrawImageBackground = 8, BeforeDrawBorders = 16, AfterDrawBorders = 32, BeforeDrawForeground = 64, AfterDrawForeground = 128, BeforeDrawFocus = 256, BeforeDrawImage = 512, AfterDrawImage = 1024, AfterDrawElement = 2048 }

    public class FontData
    {
        public DefaultableBoolean Bold { get; set; }
        public DefaultableBoolean Italic { get; set; }
        public DefaultableBoolean Underline { get; set; }
        public string BoldAsString { get => Bold.ToString(); set => Bold = (DefaultableBoolean)Enum.Parse(typeof(DefaultableBoolean), value, true); }
        public float SizeInPoints { get; set; }
        public string Name { get; set; }
    }

    public class AppearanceBase
    {
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public Color ForeColor { get; set; }
        public Color BorderColor { get; set; }
        public Color BorderColor2 { get; set; }
        public Color BorderColor3DBase { get; set; }
        public Alpha BorderAlpha { get; set; }
        public Alpha BackColorAlpha { get; set; }
        public Alpha ForegroundAlpha { get; set; }
        public Color ForeColorDisabled { get; set; }
        public Color BackColorDisabled { get; set; }
        public Color BackColorDisabled2 { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public GradientStyle BackGradientStyle { get; set; }
        public FontData FontData { get; } = new FontData();
        public object Image { get; set; }
        public HAlign ImageHAlign { get; set; }
        public HAlign TextHAlign { get; set; }
        public string TextHAlignAsString { get => TextHAlign.ToString(); set => TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); }
        public VAlign TextVAlign { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public Cursor Cursor { get; set; }
        public void Reset() { BackColor = ForeColor = BorderColor = Color.Empty; Image = null; }
    }
    public class Appearance : AppearanceBase
    {
        public Appearance() { }
        public Appearance(string key) { Key = key; }
        public string Key { get; set; }
    }
    public class AppearanceData : AppearanceBase { }
    public class AppearancesCollection : List<Appearance>
    {
        public Appearance Add(string key) { var a = new Appearance(key); Add(a); return a; }
    }

    public static class Office2007ColorTable
    {
        public static class Colors
        {
            public static Color OutlookNavPaneCurrentGroupHeaderForecolor => SystemColors.ControlText;
            public static Color OutlookNavPaneCurrentGroupHeaderGradientDark => SystemColors.ControlDark;
            public static Color OutlookNavPaneCurrentGroupHeaderGradientLight => SystemColors.ControlLight;
            public static Color OutlookNavPaneLabelItemGradientDark => SystemColors.ControlDark;
        }
    }

    public static class Utilities
    {
        public static Timer CreateTimer(IContainer container) => container == null ? new Timer() : new Timer(container);
    }

    public interface IValueList
    {
        int SelectedItemIndex { get; set; }
        string GetText(int index);
        string GetText(object dataValue, ref int index);
    }
    public enum AutoCompleteMode { Default, None, Append, Suggest, SuggestAppend }
    public class ValueListItem
    {
        public ValueListItem() { }
        public ValueListItem(object dataValue) { DataValue = dataValue; }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }
        public object DataValue { get; set; }
        public string DisplayText { get; set; }
        public object Tag { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public override string ToString() => DisplayText ?? Convert.ToString(DataValue);
    }
    public class ValueListItemsCollection : List<ValueListItem>
    {
        public ValueListItem Add(object dataValue) { var i = new ValueListItem(dataValue, Convert.ToString(dataValue)); Add(i); return i; }
        public ValueListItem Add(object dataValue, string displayText) { var i = new ValueListItem(dataValue, displayText); Add(i); return i; }
    }
    public class ValueList : IValueList
    {
        public ValueList() { }
        public ValueList(int id) { }
        public string Key { get; set; }
        public ValueListItemsCollection ValueListItems { get; } = new ValueListItemsCollection();
        public int SelectedIndex { get; set; } = -1;
        public int SelectedItemIndex { get => SelectedIndex; set => SelectedIndex = value; }
        public string GetText(int index) => index >= 0 && index < ValueListItems.Count ? ValueListItems[index].DisplayText : null;
        public string GetText(object dataValue, ref int index) { index = ValueListItems.FindIndex(i => Convert.ToString(i.DataValue) == Convert.ToString(dataValue)); return GetText(index); }
        public ValueListItem SelectedItem => SelectedIndex >= 0 && SelectedIndex < ValueListItems.Count ? ValueListItems[SelectedIndex] : null;
        public string DisplayMember { get; set; }
        public string ValueMember { get; set; }
        public ValueListItem FindByDataValue(object v) => ValueListItems.Find(i => Equals(i.DataValue, v) || Convert.ToString(i.DataValue) == Convert.ToString(v));
    }
    public class ValueListsCollection : List<ValueList>
    {
        public ValueList Add(string key) { var v = new ValueList { Key = key }; Add(v); return v; }
        public bool Exists(string key) => Find(v => v.Key == key) != null;
        public ValueList this[string key] => Find(v => v.Key == key);
    }

    public class UIElement
    {
        public UIElement Parent { get; set; }
        public UIElementsCollection ChildElements { get; } = new UIElementsCollection();
        public Rectangle Rect { get; set; }
        public Rectangle RectInsideBorders => Rect;
        public Control Control { get; set; }
        public object SelectableItem { get; set; }
        public virtual void Invalidate() => Control?.Invalidate(Rect);
        public object GetContext(Type t) { for (var e = this; e != null; e = e.Parent) if (e.SelectableItem != null && t.IsInstanceOfType(e.SelectableItem)) return e.SelectableItem; return null; }
        public object GetContext() => SelectableItem;
        public T GetAncestor<T>() where T : UIElement { for (var e = Parent; e != null; e = e.Parent) if (e is T t) return t; return null; }
        public UIElement GetAncestor(Type t) { for (var e = Parent; e != null; e = e.Parent) if (t.IsInstanceOfType(e)) return e; return null; }
        public UIElement GetDescendant(Type t) { foreach (UIElement c in ChildElements) { if (t.IsInstanceOfType(c)) return c; var d = c.GetDescendant(t); if (d != null) return d; } return null; }
    }
    public class UIElementsCollection : ArrayList { }
    public class ImageUIElement : UIElement
    {
        public ImageUIElement(UIElement parent, Image image) { Parent = parent; Image = image; }
        public Image Image { get; set; }
        public Rectangle ImageRect => Rect;
    }
    public class TextUIElement : UIElement
    {
        public TextUIElement(UIElement parent, string text) { Parent = parent; Text = text; }
        public string Text { get; set; }
    }
    public class TextUIElementBase : UIElement { public string Text { get; set; } }
    public class EmbeddableUIElementBase : UIElement { public object Owner { get; set; } }
    public class EditorWithTextUIElement : EmbeddableUIElementBase { }

    public struct UIElementDrawParams
    {
        public UIElement Element { get; set; }
        public Graphics Graphics { get; set; }
        public AppearanceData AppearanceData { get; set; }
        public Font Font => Element?.Control?.Font ?? Control.DefaultFont;
        public void DrawString(Rectangle r, string text, bool wrap, bool ellipsis) => Graphics?.DrawString(text, Font, SystemBrushes.ControlText, r);
    }
    public interface IUIElementDrawFilter
    {
        bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams);
        DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams);
    }
    public interface IUIElementCreationFilter
    {
        void AfterCreateChildElements(UIElement parent);
        bool BeforeCreateChildElements(UIElement parent);
    }
    public interface ISelectionStrategy { }
    public class UIElementEventArgs : EventArgs
    {
        public UIElementEventArgs(UIElement e) { Element = e; }
        public UIElement Element { get; }
    }
    public delegate void UIElementEventHandler(object sender, UIElementEventArgs e);
    public struct MouseMessageInfo { public MouseButtons Button; public int X; public int Y; }

    public class EmbeddableEditorBase
    {
        internal Control Host;
        public object Value { get => Host?.Text; set { if (Host != null) Host.Text = Convert.ToString(value); } }
        public string CurrentEditText => Host?.Text;
        public int SelectionStart { get => (Host as TextBoxBase)?.SelectionStart ?? 0; set { if (Host is TextBoxBase t) t.SelectionStart = value; } }
        public int SelectionLength { get => (Host as TextBoxBase)?.SelectionLength ?? 0; set { if (Host is TextBoxBase t) t.SelectionLength = value; } }
        public int TextLength => Host?.Text.Length ?? 0;
        public bool DroppedDown { get => (Host as ComboBox)?.DroppedDown ?? false; set { if (Host is ComboBox c) c.DroppedDown = value; } }
    }
    public class EmbeddableTextBox : TextBox
    {
        public EmbeddableTextBox(EditorWithText owner) { Owner = owner; }
        public EditorWithText Owner { get; }
    }
    public class EditorWithText : EmbeddableEditorBase
    {
        private EmbeddableTextBox textBox;
        public virtual EmbeddableTextBox TextBox => textBox ?? (textBox = new EmbeddableTextBox(this));
    }
    public class EditorWithCombo : EditorWithText { }
}

namespace Infragistics.Win.IGControls
{
    public enum MenuStyle { Default, Standard, OfficeXP, Office2003 }
    public class IGMenuItem : MenuItem
    {
        public IGMenuItem() { }
        public IGMenuItem(string text) : base(text) { }
        public IGMenuItem(string text, EventHandler onClick) : base(text, onClick) { }
    }
    public class IGContextMenu : ContextMenu
    {
        public ImageList ImageList { get; set; }
        public MenuStyle Style { get; set; }
    }
}

namespace Infragistics.Win.Printing
{
    public class UltraPrintDocument : System.Drawing.Printing.PrintDocument
    {
        public UltraPrintDocument() { }
        public UltraPrintDocument(IContainer container) { container?.Add(this); }
        public string Header { get; set; }
    }
}

namespace Infragistics.Win.AppStyling
{
    // Style libraries (.isl) restyle the controls; the stand-in keeps WinForms' own look and only checks the stream.
    public static class StyleManager
    {
        public static bool Load(System.IO.Stream stream) => stream != null;
        public static bool Load(string fileName) => System.IO.File.Exists(fileName);
        public static void Reset() { }
    }
}

namespace Infragistics.Win.AppStyling.Runtime
{
    public class InboxControlStyleSettings
    {
        public InboxControlStyleSettings() { }
        public InboxControlStyleSettings(string styleSetName, DefaultableBoolean enabled) { StyleSetName = styleSetName; Enabled = enabled; }
        public string StyleSetName { get; set; }
        public DefaultableBoolean Enabled { get; set; }
    }
    public class InboxControlStyler : Component, ISupportInitialize, IExtenderProvider
    {
        private readonly Dictionary<Control, InboxControlStyleSettings> settings = new Dictionary<Control, InboxControlStyleSettings>();
        public InboxControlStyler() { }
        public InboxControlStyler(IContainer container) { container?.Add(this); }
        public bool CanExtend(object extendee) => extendee is Control;
        public void SetStyleSettings(Control control, InboxControlStyleSettings s) => settings[control] = s;
        public void BeginInit() { }
        public void EndInit() { }
    }
}
