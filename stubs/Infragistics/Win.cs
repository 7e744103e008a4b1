// Stands in for Infragistics Win core (Infragistics.Win, .Misc, .AppStyling): appearances, enums,
// the UI element types that creation and draw filters name, and UltraPanel.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default, True, False }
    public enum UIElementBorderStyle { Default, None, Solid, Inset, Raised, Dotted, Dashed, InsetSoft, RaisedSoft, Etched, Rounded1, Rounded1Etched, Rounded4, Rounded4Thick, TwoColor, WindowsVista }
    public enum GradientStyle { Default, None, Vertical, Horizontal, BackwardDiagonal, ForwardDiagonal, Elliptical, Rectangular, Circular, VerticalBump, HorizontalBump, GlassTop20, GlassTop37, GlassTop50 }
    public enum GradientAlignment { Default, Element, Client, Form, Container }
    public enum TextTrimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum HeaderStyle { Default, Standard, XPThemed, WindowsXPCommand, WindowsVista }
    public enum EmbeddableElementDisplayStyle { Default, Standard, Office2000, OfficeXP, Office2003, VisualStudio2005, Office2007, WindowsVista }
    public enum UIElementButtonStyle { Default, Button, Button3D, Flat, Borderless, PopupBorderless, PopupSoft, ButtonSoft, Office2003ToolbarButton, Office2007RibbonButton, WindowsVistaButton }
    public enum HAlign { Default, Left, Center, Right }
    public enum VAlign { Default, Top, Middle, Bottom }
    public enum Alpha { Default, UseAlphaLevel, Opaque, Transparent }
    public enum ScaleImage { Never, Always, OnlyWhenNeeded }
    [Flags] public enum DrawPhase { None = 0, BeforeDrawElement = 1, AfterDrawElement = 2, BeforeDrawBackColor = 4, AfterDrawBackColor = 8, BeforeDrawImageBackground = 16, AfterDrawImageBackground = 32, BeforeDrawBorders = 64, AfterDrawBorders = 128, BeforeDrawTheme = 256, AfterDrawTheme = 512, BeforeDrawForeground = 1024, AfterDrawForeground = 2048, BeforeDrawImage = 4096, AfterDrawImage = 8192, BeforeDrawChildElements = 16384, AfterDrawChildElements = 32768, BeforeDrawFocus = 65536 }

    public struct DefaultableInteger
    {
        public DefaultableInteger(int value) { Value = value; }
        public int Value { get; set; }
    }

    public class Appearance
    {
        public Appearance() { }
        public Appearance(string key) { Key = key; }
        public string Key { get; set; }
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public Color BackColorDisabled { get; set; }
        public Color ForeColor { get; set; }
        public Color ForeColorDisabled { get; set; }
        public Color BorderColor { get; set; }
        public Color BorderColor3DBase { get; set; }
        public Alpha BackColorAlpha { get; set; }
        public int AlphaLevel { get; set; }
        public Alpha BorderAlpha { get; set; }
        public GradientStyle BackGradientStyle { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public HAlign TextHAlign { get; set; }
        public VAlign TextVAlign { get; set; }
        public string TextHAlignAsString { get => TextHAlign.ToString(); set => TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); }
        public string TextVAlignAsString { get => TextVAlign.ToString(); set => TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value, true); }
        public object Image { get; set; }
        public HAlign ImageHAlign { get; set; }
        public VAlign ImageVAlign { get; set; }
        public Image ImageBackground { get; set; }
        public FontData FontData { get; } = new FontData();
        public Cursor Cursor { get; set; }
    }

    public class FontData
    {
        public DefaultableBoolean Bold { get; set; }
        public DefaultableBoolean Italic { get; set; }
        public DefaultableBoolean Underline { get; set; }
        public string Name { get; set; }
        public float SizeInPoints { get; set; }
        public string BoldAsString { get => Bold.ToString(); set => Bold = (DefaultableBoolean)Enum.Parse(typeof(DefaultableBoolean), value, true); }

        /// <summary>The base font changed by whatever this sets.</summary>
        public Font Apply(Font font)
        {
            if (font == null) return null;
            var style = font.Style;
            if (Bold == DefaultableBoolean.True) style |= FontStyle.Bold; else if (Bold == DefaultableBoolean.False) style &= ~FontStyle.Bold;
            if (Italic == DefaultableBoolean.True) style |= FontStyle.Italic; else if (Italic == DefaultableBoolean.False) style &= ~FontStyle.Italic;
            if (Underline == DefaultableBoolean.True) style |= FontStyle.Underline; else if (Underline == DefaultableBoolean.False) style &= ~FontStyle.Underline;
            return new Font(string.IsNullOrEmpty(Name) ? font.FontFamily.Name : Name, SizeInPoints > 0 ? SizeInPoints : font.SizeInPoints, style);
        }
    }

    /// <summary>Switches a control's own events on and off.</summary>
    public class EventManagerBase
    {
        public bool AllEventsEnabled { get; set; } = true;
    }

    public interface IUIElementCreationFilter
    {
        void AfterCreateChildElements(UIElement parent);
        bool BeforeCreateChildElements(UIElement parent);
    }

    public interface IUIElementDrawFilter
    {
        DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams);
        bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams);
    }

    public struct UIElementDrawParams
    {
        public UIElement Element { get; set; }
        public Graphics Graphics { get; set; }
        public Font Font { get; set; }
        public Appearance AppearanceData { get; set; }
        public Rectangle ElementDrawingRect => Element?.Rect ?? Rectangle.Empty;
    }

    /// <summary>One rectangle of a control's drawing, with its children.</summary>
    public class UIElement
    {
        public UIElement(UIElement parent) { Parent = parent; }
        public UIElement Parent { get; }
        public UIElementsCollection ChildElements { get; } = new UIElementsCollection();
        public Rectangle Rect { get; set; }
        public Rectangle RectInsideBorders => Rect;
        public Rectangle ClipRect => Rect;
        public object PrimaryContext { get; set; }
        public virtual Control Control => Parent?.Control;
        public object GetContext(Type type) { for (var e = this; e != null; e = e.Parent) if (e.PrimaryContext != null && type.IsInstanceOfType(e.PrimaryContext)) return e.PrimaryContext; return null; }
        public UIElement ElementFromPoint(Point pt)
        {
            foreach (UIElement child in ChildElements) { var hit = child.ElementFromPoint(pt); if (hit != null) return hit; }
            return Rect.Contains(pt) ? this : null;
        }
        public void Invalidate() => Control?.Invalidate(Rect);
    }

    public class UIElementsCollection : List<UIElement> { }

    public class ControlUIElementBase : UIElement
    {
        private readonly Control control;
        public ControlUIElementBase(Control control) : base(null) { this.control = control; Rect = control.ClientRectangle; }
        public override Control Control => control;
        public Control UltraControl => control;
    }

    public class TextUIElement : UIElement
    {
        public TextUIElement(UIElement parent, string text) : base(parent) { Text = text; }
        public string Text { get; set; }
        public Rectangle TextArea => Rect;
    }

    public class UIElementEventArgs : EventArgs
    {
        public UIElementEventArgs(UIElement element) { Element = element; }
        public UIElement Element { get; }
    }

    public delegate void UIElementEventHandler(object sender, UIElementEventArgs e);

    /// <summary>Masked editor; stands as the anchor type whose assembly holds the text manager.</summary>
    public class EditorWithMask
    {
    }

    /// <summary>Keeps the controls and editors that accessibility text was handed out for.</summary>
    internal class AccessibleTextManager
    {
        private static AccessibleTextManager instance;
        internal static AccessibleTextManager Instance => instance ?? (instance = new AccessibleTextManager());
        internal ListDictionary SubclassList { get; } = new ListDictionary();
        internal ListDictionary ControlList { get; } = new ListDictionary();
        internal ListDictionary EditorList { get; } = new ListDictionary();
    }

    public static class XPThemes
    {
        private static EventHandler themeChangedDelegate;
        public static event EventHandler ThemeChanged { add { themeChangedDelegate += value; } remove { themeChangedDelegate -= value; } }
        public static void OnThemeChanged() => themeChangedDelegate?.Invoke(null, EventArgs.Empty);
    }

    public static class Office2007ColorTable
    {
        private static EventHandler colorSchemeChanged;
        public static event EventHandler ColorSchemeChanged { add { colorSchemeChanged += value; } remove { colorSchemeChanged -= value; } }
    }

    public static class Office2007ColorSchemeChangedNotifier
    {
        private static EventHandler colorSchemeChanged;
        public static event EventHandler ColorSchemeChanged { add { colorSchemeChanged += value; } remove { colorSchemeChanged -= value; } }
    }
}

namespace Infragistics.Win.AppStyling
{
    public static class StyleManager
    {
        private static EventHandler styleChangedDelegate;
        public static event EventHandler StyleChanged { add { styleChangedDelegate += value; } remove { styleChangedDelegate -= value; } }
    }
}

namespace Infragistics.Win.AppStyling.Runtime
{
    public static class RoleSelectionUI
    {
        private static EventHandler queryComponentRoleDelegate;
        public static event EventHandler QueryComponentRole { add { queryComponentRoleDelegate += value; } remove { queryComponentRoleDelegate -= value; } }
    }
}

namespace Infragistics.Win.Misc
{
    /// <summary>Panel whose children go into ClientArea.</summary>
    public class UltraPanel : Panel
    {
        public UltraPanel() { ClientArea = new Panel { Dock = DockStyle.Fill }; Controls.Add(ClientArea); }
        public Panel ClientArea { get; }
    }
}
