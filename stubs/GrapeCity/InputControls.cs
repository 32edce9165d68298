// Stands in for the GrapeCity InputMan controls GrapeCity.Win.Input.Edit (over TextBox) and Combo (over
// ComboBox): TextChanging before typed text is taken, key shortcuts with KeyExit, drop-down, tip.
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;

namespace GrapeCity.Win.Input
{
    /// <summary>What Edit and Combo share: shortcut keys and TextChanging for typed text.</summary>
    internal static class InputKeys
    {
        /// <summary>The text typing ch (or Delete when ch is '\x7F') would leave.</summary>
        internal static string Result(string text, int start, int length, char ch)
        {
            text = text ?? "";
            start = Math.Max(0, Math.Min(start, text.Length));
            length = Math.Max(0, Math.Min(length, text.Length - start));
            if (ch == '\b')
            {
                if (length > 0) return text.Remove(start, length);
                return start > 0 ? text.Remove(start - 1, 1) : text;
            }
            if (ch == '\x7F')
            {
                if (length > 0) return text.Remove(start, length);
                return start < text.Length ? text.Remove(start, 1) : text;
            }
            return text.Remove(start, length).Insert(start, ch.ToString());
        }

        internal static bool SpaceAllowed(AllowSpace allow, string result)
        {
            if (allow == AllowSpace.Both) return true;
            foreach (char c in result)
            {
                if (c == ' ' && allow != AllowSpace.Narrow) return false;
                if (c == '\u3000' && allow != AllowSpace.Wide) return false;
            }
            return true;
        }

        /// <summary>Runs the shortcut for keyData, if any: focus moves raise KeyExit afterwards.</summary>
        internal static bool Run(Control c, ShortcutCollection shortcuts, Keys keyData, Action<bool> dropDown, Action<KeyExitEventArgs> keyExit)
        {
            if (shortcuts == null || !shortcuts.TryGetAction(keyData, out KeyActions action)) return false;
            switch (action)
            {
                case KeyActions.NextControl:
                case KeyActions.MoveNextControl:
                case KeyActions.PreviousControl:
                case KeyActions.MovePreviousControl:
                    bool forward = action == KeyActions.NextControl || action == KeyActions.MoveNextControl;
                    Control host = c.FindForm() ?? c.Parent;
                    host?.SelectNextControl(c, forward, true, true, true);
                    keyExit(new KeyExitEventArgs(forward ? ExitKeys.NextControl : ExitKeys.PrevControl));
                    return true;
                case KeyActions.DropDown: dropDown(true); return true;
                case KeyActions.CloseUp: dropDown(false); return true;
            }
            return true;
        }
    }

    public class Edit : TextBox, ISupportInitialize
    {
        const int WM_PASTE = 0x302;
        ShortcutCollection shortcuts = new ShortcutCollection();
        DropDown dropDown = new DropDown(ButtonPosition.Right, false, Visibility.NotShown, FlatStyle.System);
        TipInfo tipInfo = new TipInfo();
        ControlEffect controlEffect;
        AlignHorizontal textHAlign;
        ToolTip tip;

        public event TextChangingEventHandler TextChanging;
        public event KeyExitEventHandler KeyExit;

        [DefaultValue(AllowSpace.Both)] public AllowSpace AllowSpace { get; set; }
        public DropDown DropDown { get { return dropDown; } set { dropDown = value ?? new DropDown(); } }
        public ShortcutCollection Shortcuts { get { return shortcuts; } set { shortcuts = value ?? new ShortcutCollection(); } }
        public TipInfo TipInfo { get { return tipInfo; } set { tipInfo = value ?? new TipInfo(); } }
        /// <summary>True selects the whole text when the box gets the focus.</summary>
        public bool HighlightText { get; set; }
        public AlignVertical TextVAlign { get; set; }
        public ImeSentenceMode ImeSentenceMode { get; set; }
        /// <summary>The characters the box takes: "9" digits, "A" capitals, "a" small letters, "#" digits and signs,
        /// "Ｚ" (or "Z") any wide character; empty takes anything.</summary>
        public string Format { get; set; } = "";
        /// <summary>How many past entries the box keeps for recall.</summary>
        public int MaxHistoryCount { get; set; }
        /// <summary>The most lines a multi-line box takes (0: no limit).</summary>
        public int MaxRow { get; set; }

        public ControlEffect ControlEffect
        {
            get { return controlEffect; }
            set { controlEffect = value; BorderStyle = value == ControlEffect.Normal ? BorderStyle.Fixed3D : BorderStyle.FixedSingle; }
        }

        public AlignHorizontal TextHAlign
        {
            get { return textHAlign; }
            set
            {
                textHAlign = value;
                TextAlign = value == AlignHorizontal.Right ? HorizontalAlignment.Right : value == AlignHorizontal.Center ? HorizontalAlignment.Center : HorizontalAlignment.Left;
            }
        }

        /// <summary>Shows the TipInfo in a balloon under the box.</summary>
        public void ShowTip() { tipInfo.Show(tip ?? (tip = new ToolTip()), this); }
        public void BeginInit() { }
        public void EndInit() { }

        protected virtual void OnTextChanging(TextChangingEventArgs e) { TextChanging?.Invoke(this, e); }
        protected virtual void OnKeyExit(KeyExitEventArgs e) { KeyExit?.Invoke(this, e); }

        /// <summary>False when the change to result is refused.</summary>
        bool Allow(string result)
        {
            if (!InputKeys.SpaceAllowed(AllowSpace, result)) return false;
            if (MaxRow > 0 && result.Split('\n').Length > MaxRow) return false;
            if (!string.IsNullOrEmpty(Format))
                foreach (char ch in result)
                {
                    bool ok = (Format.Contains("9") && ch >= '0' && ch <= '9') || (Format.Contains("A") && ch >= 'A' && ch <= 'Z')
                           || (Format.Contains("a") && ch >= 'a' && ch <= 'z') || (Format.Contains("#") && "0123456789+-.,".IndexOf(ch) >= 0)
                           || ((Format.Contains("Ｚ") || Format.Contains("Z")) && ch > 0x7F && (ch < 0xFF61 || ch > 0xFF9F));
                    if (!ok) return false;
                }
            var e = new TextChangingEventArgs(Text, result);
            OnTextChanging(e);
            return !e.Cancel;
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (InputKeys.Run(this, shortcuts, keyData, d => { }, OnKeyExit)) return true;
            return base.ProcessCmdKey(ref msg, keyData);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            if (!ReadOnly && (e.KeyChar == '\b' || !char.IsControl(e.KeyChar)) && !Allow(InputKeys.Result(Text, SelectionStart, SelectionLength, e.KeyChar)))
                e.Handled = true;
            base.OnKeyPress(e);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (!ReadOnly && e.KeyCode == Keys.Delete && e.Modifiers == Keys.None && !Allow(InputKeys.Result(Text, SelectionStart, SelectionLength, '\x7F')))
                e.Handled = e.SuppressKeyPress = true;
            base.OnKeyDown(e);
        }

        protected override void WndProc(ref Message m)
        {
            if (m.Msg == WM_PASTE && !ReadOnly && Clipboard.ContainsText())
            {
                string t = Text ?? "";
                string r = t.Remove(SelectionStart, SelectionLength).Insert(SelectionStart, Clipboard.GetText());
                if (!Allow(r)) return;
            }
            base.WndProc(ref m);
        }

        protected override void OnEnter(EventArgs e)
        {
            base.OnEnter(e);
            if (HighlightText) SelectAll();
        }
    }

    public class Combo : ComboBox, ISupportInitialize
    {
        ShortcutCollection shortcuts = new ShortcutCollection();
        DropDown dropDown = new DropDown();
        TipInfo tipInfo = new TipInfo();
        ControlEffect controlEffect;
        object dataSource;
        string valueMember = "", descriptionMember = "";
        ToolTip tip;

        public event TextChangingEventHandler TextChanging;
        public event KeyExitEventHandler KeyExit;

        public DropDown DropDown { get { return dropDown; } set { dropDown = value ?? new DropDown(); } }
        public ShortcutCollection Shortcuts { get { return shortcuts; } set { shortcuts = value ?? new ShortcutCollection(); } }
        public TipInfo TipInfo { get { return tipInfo; } set { tipInfo = value ?? new TipInfo(); } }
        public MaskFormat Format { get; set; }
        /// <summary>Word or All selects the whole text when the box gets the focus.</summary>
        public HighlightText HighlightText { get; set; }
        public AlignHorizontal TextHAlign { get; set; }
        public AlignVertical TextVAlign { get; set; }
        public ImeSentenceMode ImeSentenceMode { get; set; }
        /// <summary>True refuses typing and keeps the list closed.</summary>
        public bool ReadOnly { get; set; }

        public ControlEffect ControlEffect
        {
            get { return controlEffect; }
            set { controlEffect = value; FlatStyle = value == ControlEffect.Normal ? FlatStyle.Standard : FlatStyle.Flat; }
        }

        /// <summary>The text of the box.</summary>
        public object Value { get { return Text; } set { Text = Convert.ToString(value); } }

        /// <summary>Fills the list with a ListItem per row: Value from ValueMember, Description from DescriptionMember.</summary>
        public new object DataSource
        {
            get { return dataSource; }
            set
            {
                if (dataSource is IBindingList old) old.ListChanged -= SourceChanged;
                dataSource = value;
                if (dataSource is IBindingList bl) bl.ListChanged += SourceChanged;
                FillFromSource();
            }
        }
        void SourceChanged(object sender, ListChangedEventArgs e) { FillFromSource(); }

        /// <summary>The index of the first item after startIndex whose member is text (-1: none).</summary>
        public int FindStringExact(string text, int startIndex, TargetMember member)
        {
            for (int i = startIndex + 1; i < Items.Count; i++)
            {
                var item = Items[i] as ListItemBase;
                object v = item == null ? Items[i] : member == TargetMember.Value ? item.Value : member == TargetMember.Description ? item.Description : item.ToString();
                if (Convert.ToString(v) == text) return i;
            }
            return -1;
        }
        public new string ValueMember { get { return valueMember; } set { valueMember = value ?? ""; FillFromSource(); } }
        public string DescriptionMember { get { return descriptionMember; } set { descriptionMember = value ?? ""; FillFromSource(); } }

        static string Field(string member) { int i = member.LastIndexOf('.'); return i < 0 ? member : member.Substring(i + 1); }

        void FillFromSource()
        {
            Items.Clear();
            if (dataSource == null) return;
            string table = valueMember.Contains(".") ? valueMember.Substring(0, valueMember.LastIndexOf('.')) : "";
            IEnumerable rows;
            if (dataSource is DataSet ds) rows = table != "" ? ds.Tables[table].DefaultView : ds.Tables[0].DefaultView;
            else if (dataSource is DataTable dt) rows = dt.DefaultView;
            else if (dataSource is IListSource ls) rows = ls.GetList();
            else rows = (IEnumerable)dataSource;
            foreach (object row in rows)
                Items.Add(new ListItem(Read(row, Field(valueMember)), Read(row, Field(descriptionMember))));
        }

        static object Read(object row, string name)
        {
            if (name == "") return row;
            if (row is DataRowView drv) return drv[name];
            return TypeDescriptor.GetProperties(row)[name]?.GetValue(row);
        }

        public void ShowTip() { tipInfo.Show(tip ?? (tip = new ToolTip()), this); }
        public void BeginInit() { }
        public void EndInit() { }

        protected virtual void OnTextChanging(TextChangingEventArgs e) { TextChanging?.Invoke(this, e); }
        protected virtual void OnKeyExit(KeyExitEventArgs e) { KeyExit?.Invoke(this, e); }

        bool Allow(string result)
        {
            if (Format != null && !Format.Accepts(result)) return false;
            if (MaxLength > 0 && result.Length > MaxLength) return false;
            var e = new TextChangingEventArgs(Text, result);
            OnTextChanging(e);
            return !e.Cancel;
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (InputKeys.Run(this, shortcuts, keyData, open => DroppedDown = open && !ReadOnly && dropDown.Enabled, OnKeyExit)) return true;
            return base.ProcessCmdKey(ref msg, keyData);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            if (DropDownStyle != ComboBoxStyle.DropDownList && (e.KeyChar == '\b' || !char.IsControl(e.KeyChar)))
                if (ReadOnly || !Allow(InputKeys.Result(Text, SelectionStart, SelectionLength, e.KeyChar))) e.Handled = true;
            base.OnKeyPress(e);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (DropDownStyle != ComboBoxStyle.DropDownList && e.KeyCode == Keys.Delete && e.Modifiers == Keys.None)
                if (ReadOnly || !Allow(InputKeys.Result(Text, SelectionStart, SelectionLength, '\x7F'))) e.Handled = e.SuppressKeyPress = true;
            base.OnKeyDown(e);
        }

        protected override void OnDropDown(EventArgs e)
        {
            if (ReadOnly || !dropDown.Enabled) { BeginInvoke((Action)(() => DroppedDown = false)); return; }
            base.OnDropDown(e);
        }

        protected override void OnEnter(EventArgs e)
        {
            base.OnEnter(e);
            if (HighlightText == HighlightText.Word || HighlightText == HighlightText.All) SelectAll();
        }
    }
}
