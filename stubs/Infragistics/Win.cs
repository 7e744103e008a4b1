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
    public enum UIElementBorderStyle { None, Solid }
    public enum GradientStyle { Vertical, Horizontal }
    public enum GradientAlignment { Element }
    public enum TextTrimming { EllipsisCharacter }
    public enum HeaderStyle { Standard, WindowsXPCommand }
    public enum EmbeddableElementDisplayStyle { Default, VisualStudio2005 }
    public enum UIElementButtonStyle { Default }
    public enum HAlign { Left, Right }
    public enum Alpha { Transparent }
    public enum ScaleImage { }
    /// <summary>Drawing steps a draw filter takes over; callers give them as numbers (8, 2048, 128, 32768).</summary>
    [Flags] public enum DrawPhase { None = 0, DrawBackColor = 8, DrawForeground = 2048 }

    public struct DefaultableInteger
    {
        public DefaultableInteger(int value) { Value = value; }
        public int Value { get; set; }
    }

    public class Appearance
    {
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
        public string TextHAlignAsString { get => TextHAlign.ToString(); set => TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); }
        public object Image { get; set; }
        public HAlign ImageHAlign { get; set; }
        public FontData FontData { get; } = new FontData();
    }

    public class FontData
    {
        public DefaultableBoolean Bold { get; set; }
        public string Name { get; set; }
        public float SizeInPoints { get; set; }
        public string BoldAsString { get => Bold.ToString(); set => Bold = (DefaultableBoolean)Enum.Parse(typeof(DefaultableBoolean), value, true); }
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
    }

    /// <summary>One rectangle of a control's drawing, with its children.</summary>
    public class UIElement
    {
        public UIElement(UIElement parent) { Parent = parent; }
        public UIElement Parent { get; }
        public UIElementsCollection ChildElements { get; } = new UIElementsCollection();
        public Rectangle Rect { get; set; }
        public Rectangle ClipRect => Rect;
        public object PrimaryContext { get; set; }
        public virtual Control Control => Parent?.Control;
        internal UIElement ElementFromPoint(Point pt)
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
        /// <summary>The client area follows the panel's size at once, layout suspended or not, so controls anchored in it keep their distances.</summary>
        protected override void OnSizeChanged(EventArgs e) { ClientArea.Size = ClientSize; base.OnSizeChanged(e); }
        public Panel ClientArea { get; }
    }
}
