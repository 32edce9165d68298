// Stands in for Infragistics.Win.UltraWinEditors.UltraCheckEditor (a CheckBox) and UltraColorPicker
// (a drop-down list of colours over ComboBox), both coloured from their Appearance.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    public class UltraCheckEditor : CheckBox, System.ComponentModel.ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        Appearance appearance;

        public UltraCheckEditor() { Appearance = null; }

        /// <summary>Its ForeColor and BackColor, when set, are the colours the box draws with.</summary>
        public new Appearance Appearance
        {
            get { return appearance; }
            set
            {
                appearance = Appearance.Replace(appearance, value, AppearanceChanged);
                AppearanceChanged(null, EventArgs.Empty);
            }
        }
        void AppearanceChanged(object sender, EventArgs e)
        {
            base.ForeColor = appearance.ForeColor;
            base.BackColor = appearance.BackColor;
            Invalidate();
        }

        [DefaultValue(EditCheckStyle.Default)] public EditCheckStyle Style { get; set; }
        [DefaultValue(UIElementBorderStyle.Default)] public UIElementBorderStyle BorderStyle { get; set; }
    }

    public class UltraColorPicker : ComboBox
    {
        Appearance appearance;

        public UltraColorPicker()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
            DrawMode = DrawMode.OwnerDrawFixed;
            foreach (KnownColor k in Enum.GetValues(typeof(KnownColor)))
            {
                Color c = Color.FromKnownColor(k);
                if (!c.IsSystemColor && c.A == 255) Items.Add(c);
            }
            Appearance = null;
        }

        public event EventHandler AfterDropDown;
        public event EventHandler AfterCloseUp;

        public Appearance Appearance
        {
            get { return appearance; }
            set
            {
                appearance = Appearance.Replace(appearance, value, AppearanceChanged);
                AppearanceChanged(null, EventArgs.Empty);
            }
        }
        void AppearanceChanged(object sender, EventArgs e)
        {
            base.ForeColor = appearance.ForeColor;
            base.BackColor = appearance.BackColor;
            Invalidate();
        }

        /// <summary>The control's colours are its Appearance's colours.</summary>
        public override Color ForeColor { get { return base.ForeColor; } set { appearance.ForeColor = value; } }
        public override Color BackColor { get { return base.BackColor; } set { appearance.BackColor = value; } }

        /// <summary>The chosen colour.</summary>
        public Color Color
        {
            get { return SelectedItem is Color c ? c : Color.Empty; }
            set { if (!Items.Contains(value)) Items.Add(value); SelectedItem = value; }
        }

        public new void DropDown() { DroppedDown = true; }
        public void CloseUp() { DroppedDown = false; }

        protected override void OnDropDown(EventArgs e) { base.OnDropDown(e); AfterDropDown?.Invoke(this, EventArgs.Empty); }
        protected override void OnDropDownClosed(EventArgs e) { base.OnDropDownClosed(e); AfterCloseUp?.Invoke(this, EventArgs.Empty); }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0 && Items[e.Index] is Color c)
            {
                var sw = new Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, 20, e.Bounds.Height - 4);
                using (var b = new SolidBrush(c)) e.Graphics.FillRectangle(b, sw);
                e.Graphics.DrawRectangle(Pens.Black, sw);
                using (var b = new SolidBrush(e.ForeColor)) e.Graphics.DrawString(c.Name, e.Font, b, sw.Right + 4, e.Bounds.Y + 1);
            }
            e.DrawFocusRectangle();
            base.OnDrawItem(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!appearance.BorderColor.IsEmpty) Painter.Border(e.Graphics, ClientRectangle, UIElementBorderStyle.Solid, appearance.BorderColor);
        }
    }
}
