// Stands in for the GrapeCity InputMan (GrapeCity.Win.Input) enums and helper classes: key shortcuts,
// drop-down button, tip, mask format, list items and the TextChanging / KeyExit event arguments.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GrapeCity.Win.Input
{
    public enum AlignHorizontal { Left, Right, Center }
    public enum AlignVertical { Top, Bottom, Middle, Center = Middle }
    public enum AllowSpace { Both, Narrow, Wide, False }
    public enum ButtonPosition { Right, Left, Inside }
    public enum ControlEffect { Normal, Flat, Green }
    public enum HighlightText { None, Field, Word, All }
    public enum IconType { None, Information, Warning, Error }
    public enum ImeSentenceMode { Normal, Conversation, None }
    public enum Visibility { NotShown, Never, Auto, Always }
    public enum ExitKeys { NextControl, PrevControl }
    public enum KeyActions { None, NextControl, PreviousControl, MoveNextControl, MovePreviousControl, DropDown, CloseUp }

    public class TextChangingEventArgs : CancelEventArgs
    {
        public TextChangingEventArgs(string text, string result) { Text = text; Result = result; }
        /// <summary>The text before the change.</summary>
        public string Text { get; }
        /// <summary>The text the change would leave.</summary>
        public string Result { get; }
    }
    public delegate void TextChangingEventHandler(object sender, TextChangingEventArgs e);

    public class KeyExitEventArgs : EventArgs
    {
        public KeyExitEventArgs(ExitKeys key) { Key = key; }
        public ExitKeys Key { get; }
    }
    public delegate void KeyExitEventHandler(object sender, KeyExitEventArgs e);

    /// <summary>Maps keys ("Enter", "Shift+Enter", ...) to the actions a control takes on them.</summary>
    public class ShortcutCollection
    {
        readonly Dictionary<Keys, KeyActions> map = new Dictionary<Keys, KeyActions>();

        public ShortcutCollection() { }
        public ShortcutCollection(string[] keys, KeyActions[] actions)
        {
            for (int i = 0; i < keys.Length; i++) map[Parse(keys[i])] = actions[i];
        }

        static Keys Parse(string text)
        {
            Keys k = Keys.None;
            foreach (string part in text.Split('+'))
            {
                string p = part.Trim();
                if (p.Equals("Ctrl", StringComparison.OrdinalIgnoreCase)) p = "Control";
                k |= (Keys)Enum.Parse(typeof(Keys), p, true);
            }
            return k;
        }

        public int Count { get { return map.Count; } }
        public void Add(Keys key, KeyActions action) { map[key] = action; }
        public void Remove(Keys key) { map.Remove(key); }
        public bool Contains(Keys key) { return map.ContainsKey(key); }
        public bool TryGetAction(Keys key, out KeyActions action) { return map.TryGetValue(key, out action); }
    }

    /// <summary>The drop-down button of an InputMan control.</summary>
    public class DropDown
    {
        public DropDown() : this(ButtonPosition.Right, true, Visibility.Auto, FlatStyle.System) { }
        public DropDown(ButtonPosition position, bool enabled, Visibility visible, FlatStyle flatStyle)
        { Position = position; Enabled = enabled; Visible = visible; FlatStyle = flatStyle; }
        public ButtonPosition Position { get; set; }
        public bool Enabled { get; set; }
        public Visibility Visible { get; set; }
        public FlatStyle FlatStyle { get; set; }
    }

    /// <summary>The balloon a control shows with ShowTip.</summary>
    public class TipInfo
    {
        public TipInfo() : this("", null, false, SystemColors.InfoText, "", null, false, SystemColors.InfoText, SystemColors.Info, IconType.None, 5000, false) { }
        public TipInfo(string title, Font titleFont, bool titleShadow, Color titleColor, string text, Font textFont, bool textShadow,
                       Color textColor, Color backColor, IconType icon, int duration, bool ring)
        {
            Title = title; TitleFont = titleFont; TitleColor = titleColor; Text = text; TextFont = textFont;
            TextColor = textColor; BackColor = backColor; Icon = icon; Duration = duration;
        }
        public string Title { get; set; }
        public Font TitleFont { get; set; }
        public Color TitleColor { get; set; }
        public string Text { get; set; }
        public Font TextFont { get; set; }
        public Color TextColor { get; set; }
        public Color BackColor { get; set; }
        public IconType Icon { get; set; }
        public int Duration { get; set; }

        internal void Show(ToolTip tip, Control owner)
        {
            tip.ToolTipTitle = Title ?? "";
            tip.ToolTipIcon = Icon == IconType.Error ? ToolTipIcon.Error : Icon == IconType.Warning ? ToolTipIcon.Warning
                            : Icon == IconType.Information ? ToolTipIcon.Info : ToolTipIcon.None;
            tip.IsBalloon = true;
            tip.Show(string.IsNullOrEmpty(Text) ? " " : Text, owner, 0, owner.Height, Duration > 0 ? Duration : 5000);
        }
    }

    /// <summary>A pattern of the form "\Ｚ{min,max}" ("\Ｚ" wide characters, "\D" digits, "\A" letters,
    /// anything else for any character) that typed text must fit.</summary>
    public class MaskFormat
    {
        readonly System.Text.RegularExpressions.Regex regex;

        public MaskFormat(string pattern, string inputPrompt, string emptyText)
        {
            Pattern = pattern;
            var m = System.Text.RegularExpressions.Regex.Match(pattern ?? "", @"^\\(.)\{(\d+),(\d+)\}$");
            if (m.Success)
            {
                string cls = m.Groups[1].Value == "D" ? "[0-9]" : m.Groups[1].Value == "A" ? "[A-Za-z]"
                           : m.Groups[1].Value == "Ｚ" ? @"[^\x00-\x7F\uFF61-\uFF9F]" : ".";
                regex = new System.Text.RegularExpressions.Regex("^" + cls + "{0," + m.Groups[3].Value + "}$");
            }
        }
        public string Pattern { get; }

        internal bool Accepts(string text) { return regex == null || regex.IsMatch(text ?? ""); }
    }

    public abstract class ListItemBase
    {
        public object Value { get; set; }
        public object Description { get; set; }
        public override string ToString() { return Convert.ToString(Value); }
    }

    public class ListItem : ListItemBase
    {
        public ListItem() { }
        public ListItem(object value, object description) { Value = value; Description = description; }
    }

    /// <summary>A list item that shows Content; Value and Description are kept with it.</summary>
    public class ComboItem : ListItemBase
    {
        public object Content { get; set; }
        public override string ToString() { return Convert.ToString(Content); }
    }

    /// <summary>Which part of a list item a search compares.</summary>
    public enum TargetMember { Content, Value, Description }
}
