// Stands in for Infragistics.Win.Appearance, FontData and the shared enums of Infragistics.Win:
// the colours, alignments and image an Ultra control paints with.
using System;
using System.Drawing;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default, True, False }
    public enum HAlign { Default, Left, Center, Right }
    public enum VAlign { Default, Top, Middle, Bottom }
    public enum EditCheckStyle { Default, Check, Custom }
    public enum ImageBackgroundStyle { Default, Centered, Stretched, Tiled }
    public enum UIElementBorderStyle { Default, None, Solid, Inset, Raised, Dotted, Dashed, Etched, InsetSoft, RaisedSoft, Rounded1, Rounded1Etched, Rounded4, Rounded4Thick, TwoColor, WindowsVista, Rounded3 }

    public class FontData
    {
        float size;
        internal event EventHandler Changed;
        public float SizeInPoints { get { return size; } set { size = value; Changed?.Invoke(this, EventArgs.Empty); } }

        /// <summary>The font to draw with: the given font, resized when SizeInPoints is set.</summary>
        internal Font Apply(Font font) { return size > 0 ? new Font(font.FontFamily, size, font.Style) : font; }
    }

    public class Appearance
    {
        Color foreColor = Color.Empty, backColor = Color.Empty, borderColor = Color.Empty;
        HAlign textHAlign, imageHAlign;
        VAlign textVAlign, imageVAlign;
        Image imageBackground;
        ImageBackgroundStyle imageBackgroundStyle;
        readonly FontData fontData = new FontData();

        /// <summary>Raised whenever a value changes, so the owning control repaints.</summary>
        public event EventHandler Changed;

        public Appearance() { fontData.Changed += (s, e) => OnChanged(); }

        void OnChanged() { Changed?.Invoke(this, EventArgs.Empty); }

        /// <summary>What a control keeps in place of old when value is set: never null, with changed moved from old to it.</summary>
        internal static Appearance Replace(Appearance old, Appearance value, EventHandler changed)
        {
            if (old != null) old.Changed -= changed;
            value = value ?? new Appearance();
            value.Changed += changed;
            return value;
        }
        void Set<T>(ref T field, T value) { field = value; OnChanged(); }

        public Color ForeColor { get { return foreColor; } set { Set(ref foreColor, value); } }
        public Color BackColor { get { return backColor; } set { Set(ref backColor, value); } }
        public Color BorderColor { get { return borderColor; } set { Set(ref borderColor, value); } }
        public HAlign TextHAlign { get { return textHAlign; } set { Set(ref textHAlign, value); } }
        public VAlign TextVAlign { get { return textVAlign; } set { Set(ref textVAlign, value); } }
        public string TextHAlignAsString { get { return textHAlign.ToString(); } set { TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); } }
        public string TextVAlignAsString { get { return textVAlign.ToString(); } set { TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value, true); } }
        public Image ImageBackground { get { return imageBackground; } set { Set(ref imageBackground, value); } }
        public ImageBackgroundStyle ImageBackgroundStyle { get { return imageBackgroundStyle; } set { Set(ref imageBackgroundStyle, value); } }
        public HAlign ImageHAlign { get { return imageHAlign; } set { Set(ref imageHAlign, value); } }
        public VAlign ImageVAlign { get { return imageVAlign; } set { Set(ref imageVAlign, value); } }
        public FontData FontData { get { return fontData; } }
    }

    /// <summary>Painting shared by the Ultra controls.</summary>
    internal static class Painter
    {
        internal static Color Pick(Color appearance, Color fallback) { return appearance.IsEmpty ? fallback : appearance; }

        internal static void Background(Graphics g, Rectangle r, Appearance a, Color back)
        {
            Color c = Pick(a.BackColor, back);
            if (c.A > 0) using (var b = new SolidBrush(c)) g.FillRectangle(b, r);
            Image img = a.ImageBackground;
            if (img == null) return;
            switch (a.ImageBackgroundStyle)
            {
                case ImageBackgroundStyle.Stretched: g.DrawImage(img, r); break;
                case ImageBackgroundStyle.Tiled:
                    for (int y = r.Top; y < r.Bottom; y += img.Height)
                        for (int x = r.Left; x < r.Right; x += img.Width) g.DrawImage(img, x, y, img.Width, img.Height);
                    break;
                default:
                    g.DrawImage(img, Align(r, img.Size, a.ImageHAlign, a.ImageVAlign, HAlign.Center, VAlign.Middle)); break;
            }
        }

        internal static Rectangle Align(Rectangle r, Size s, HAlign h, VAlign v, HAlign dh, VAlign dv)
        {
            if (h == HAlign.Default) h = dh;
            if (v == VAlign.Default) v = dv;
            int x = h == HAlign.Left ? r.Left : h == HAlign.Right ? r.Right - s.Width : r.Left + (r.Width - s.Width) / 2;
            int y = v == VAlign.Top ? r.Top : v == VAlign.Bottom ? r.Bottom - s.Height : r.Top + (r.Height - s.Height) / 2;
            return new Rectangle(x, y, s.Width, s.Height);
        }

        internal static void Text(Graphics g, string text, Font font, Color color, Rectangle r, Appearance a, HAlign dh, VAlign dv)
        {
            if (string.IsNullOrEmpty(text)) return;
            HAlign h = a.TextHAlign == HAlign.Default ? dh : a.TextHAlign;
            VAlign v = a.TextVAlign == VAlign.Default ? dv : a.TextVAlign;
            using (var sf = new StringFormat())
            using (var b = new SolidBrush(color))
            {
                sf.Alignment = h == HAlign.Left ? StringAlignment.Near : h == HAlign.Right ? StringAlignment.Far : StringAlignment.Center;
                sf.LineAlignment = v == VAlign.Top ? StringAlignment.Near : v == VAlign.Bottom ? StringAlignment.Far : StringAlignment.Center;
                sf.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show;
                Font f = a.FontData.Apply(font);
                g.DrawString(text, f, b, r, sf);
                if (!ReferenceEquals(f, font)) f.Dispose();
            }
        }

        internal static void Border(Graphics g, Rectangle r, UIElementBorderStyle style, Color color)
        {
            if (style == UIElementBorderStyle.None || r.Width < 1 || r.Height < 1) return;
            using (var p = new Pen(color))
            {
                if (style == UIElementBorderStyle.Dotted) p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
                if (style == UIElementBorderStyle.Dashed) p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
                g.DrawRectangle(p, r.X, r.Y, r.Width - 1, r.Height - 1);
            }
        }
    }
}
