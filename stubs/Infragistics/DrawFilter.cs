// Stands in for the Infragistics.Win draw-filter hook (IUIElementDrawFilter, DrawPhase, UIElementDrawParams,
// UIElement, TextUIElementBase): lets a caller take over painting one element of a control.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
    [Flags]
    public enum DrawPhase
    {
        None = 0,
        BeforeDrawElement = 0x1,
        BeforeDrawBackColor = 0x2,
        BeforeDrawImageBackground = 0x4,
        BeforeDrawForeground = 0x8,
        BeforeDrawImage = 0x10,
        BeforeDrawBorders = 0x20,
        AfterDrawElement = 0x800,
    }

    public interface IUIElementDrawFilter
    {
        DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams);
        bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams);
    }

    /// <summary>One painted part of a control.</summary>
    public class UIElement
    {
        public UIElement(Control control, Rectangle rect) { Control = control; Rect = rect; }
        public Control Control { get; }
        public Rectangle Rect { get; }
    }

    public abstract class TextUIElementBase : UIElement
    {
        protected TextUIElementBase(Control control, Rectangle rect, string text) : base(control, rect) { Text = text; }
        public string Text { get; }
    }

    /// <summary>The text of a label or button.</summary>
    public class TextUIElement : TextUIElementBase
    {
        public TextUIElement(Control control, Rectangle rect, string text) : base(control, rect, text) { }
    }

    public struct UIElementDrawParams
    {
        public UIElementDrawParams(Graphics graphics, UIElement element) { Graphics = graphics; Element = element; }
        public Graphics Graphics { get; }
        public UIElement Element { get; }

        /// <summary>Asks the filter about one element and lets it paint in the given phase; True when the filter drew it.</summary>
        internal static bool Filter(IUIElementDrawFilter filter, DrawPhase phase, Graphics g, UIElement element)
        {
            if (filter == null) return false;
            var p = new UIElementDrawParams(g, element);
            if ((filter.GetPhasesToFilter(ref p) & phase) == 0) return false;
            return filter.DrawElement(phase, ref p);
        }
    }
}
