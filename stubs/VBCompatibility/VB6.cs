// Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (Format with VB6 date tokens, twips, item data,
// fixed-length strings and the designer's control arrays), written from 028's calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public enum FormShowConstants { Modeless = 0, Modal = 1 }

    [StandardModule]
    public static class Support
    {
        const double TwipsPerInch = 1440.0;
        static double Dpi(bool x) { using (var g = Graphics.FromHwnd(IntPtr.Zero)) return x ? g.DpiX : g.DpiY; }
        public static double TwipsPerPixelX() => TwipsPerInch / Dpi(true);
        public static double TwipsPerPixelY() => TwipsPerInch / Dpi(false);
        public static double PixelsToTwipsX(double x) => x * TwipsPerPixelX();
        public static double PixelsToTwipsY(double y) => y * TwipsPerPixelY();
        public static double TwipsToPixelsX(double x) => x / TwipsPerPixelX();
        public static double TwipsToPixelsY(double y) => y / TwipsPerPixelY();

        public static Font FontChangeBold(Font current, bool bold) =>
            new Font(current, bold ? current.Style | FontStyle.Bold : current.Style & ~FontStyle.Bold);

        public static string GetItemString(Control list, int index)
        {
            var items = list is ListBox lb ? (System.Collections.IList)lb.Items : ((ComboBox)list).Items;
            return index < 0 || index >= items.Count ? "" : Convert.ToString(items[index]);
        }
        static readonly ConditionalWeakTable<Control, Dictionary<object, int>> s_data = new ConditionalWeakTable<Control, Dictionary<object, int>>();
        static object Item(Control list, int index) => list is ListBox lb ? lb.Items[index] : ((ComboBox)list).Items[index];
        public static int GetItemData(Control list, int index) =>
            index >= 0 && s_data.GetOrCreateValue(list).TryGetValue(Item(list, index), out var v) ? v : 0;
        public static void SetItemData(Control list, int index, int value) => s_data.GetOrCreateValue(list)[Item(list, index)] = value;

        /// <summary>VB6's Format: a date takes the VB6 tokens (m after h is minutes, n minutes, AMPM), the rest
        /// Strings.Format.</summary>
        public static string Format(object expression, object style = null, FirstDayOfWeek dayOfWeek = FirstDayOfWeek.Sunday, FirstWeekOfYear weekOfYear = FirstWeekOfYear.Jan1)
        {
            var s = style == null ? "" : Convert.ToString(style);
            if (expression == null || expression is DBNull) return "";
            bool dateStyle = s.Length > 0 && s.IndexOfAny("#0@<>!".ToCharArray()) < 0 && s.IndexOfAny("yYmMdDhHnNsS".ToCharArray()) >= 0
                && s.IndexOf(" Date", StringComparison.OrdinalIgnoreCase) < 0 && s.IndexOf(" Time", StringComparison.OrdinalIgnoreCase) < 0 && !s.StartsWith("General", StringComparison.OrdinalIgnoreCase);
            if (dateStyle && !(expression is DateTime) && expression is string str && Information.IsDate(str)) expression = DateTime.Parse(str);
            if (dateStyle && expression is DateTime d) return d.ToString(DateTokens(s));
            return Strings.Format(expression, s);
        }

        static string DateTokens(string s)
        {
            var sb = new StringBuilder();
            bool ampm = s.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) >= 0 || s.IndexOf("AMPM", StringComparison.OrdinalIgnoreCase) >= 0;
            char last = ' ';
            for (int i = 0; i < s.Length;)
            {
                char c = char.ToLowerInvariant(s[i]);
                if (string.Compare(s, i, "AM/PM", 0, 5, true) == 0) { sb.Append("tt"); i += 5; continue; }
                if (string.Compare(s, i, "AMPM", 0, 4, true) == 0) { sb.Append("tt"); i += 4; continue; }
                if (s[i] == '"') { int j = s.IndexOf('"', i + 1); if (j < 0) j = s.Length - 1; sb.Append('\'').Append(s, i + 1, j - i - 1).Append('\''); i = j + 1; continue; }
                if (s[i] == '\\' && i + 1 < s.Length) { sb.Append('\\').Append(s[i + 1]); i += 2; continue; }
                int n = 1; while (i + n < s.Length && char.ToLowerInvariant(s[i + n]) == c) n++;
                switch (c)
                {
                    case 'y': sb.Append(n >= 3 ? "yyyy" : "yy"); break;
                    case 'd': sb.Append('d', Math.Min(n, 4)); break;
                    case 'h': sb.Append(ampm ? 'h' : 'H', Math.Min(n, 2)); last = 'h'; break;
                    case 'n': sb.Append('m', Math.Min(n, 2)); last = 'n'; break;
                    case 's': sb.Append('s', Math.Min(n, 2)); last = 's'; break;
                    case 'm':
                        bool minutes = n <= 2 && (last == 'h' || NextToken(s, i + n) == 's');
                        sb.Append(minutes ? 'm' : 'M', minutes ? n : Math.Min(n, 4)); if (minutes) last = 'n'; break;
                    default: sb.Append(c == ':' || c == '/' ? "\\" + s[i] : s.Substring(i, n)); break;
                }
                if (c == 'y' || c == 'd' || (c == 'm' && last != 'n')) last = c;
                i += n;
            }
            return sb.ToString();
        }

        static char NextToken(string s, int i)
        {
            for (; i < s.Length; i++) { char c = char.ToLowerInvariant(s[i]); if (char.IsLetter(c)) return c; }
            return ' ';
        }
    }

    public class FixedLengthString
    {
        readonly int _length; string _value;
        public FixedLengthString(int length) { _length = length; _value = new string(' ', length); }
        public FixedLengthString(int length, string value) : this(length) { Value = value; }
        public string Value
        {
            get => _value;
            set { var v = value ?? ""; _value = v.Length >= _length ? v.Substring(0, _length) : v.PadRight(_length); }
        }
        public override string ToString() => _value;
    }

    /// <summary>A designer control array: members by index, with the events of its members raised by the array.</summary>
    public abstract class BaseControlArray : Component, ISupportInitialize
    {
        protected readonly SortedList<short, object> controls = new SortedList<short, object>();
        protected BaseControlArray() { }
        protected BaseControlArray(IContainer container) { container?.Add(this); }
        protected abstract Type GetControlInstanceType();
        protected abstract void HookUpControlEvents(object o);
        protected object BaseGetItem(short index) => controls[index];
        protected short BaseGetIndex(object o) { int i = controls.IndexOfValue(o); return i < 0 ? (short)-1 : controls.Keys[i]; }
        protected void BaseSetIndex(object o, short index, bool fIsDynamic = false) { controls[index] = o; HookUpControlEvents(o); }
        protected bool BaseCanExtend(object target) => GetControlInstanceType().IsInstanceOfType(target);
        protected void BaseResetIndex(object o) { int i = controls.IndexOfValue(o); if (i >= 0) controls.RemoveAt(i); }
        protected bool BaseShouldSerializeIndex(object o) => controls.IndexOfValue(o) >= 0;
        public short Count() => (short)controls.Count;
        public short UBound() => controls.Count == 0 ? (short)-1 : controls.Keys[controls.Count - 1];
        public short LBound() => controls.Count == 0 ? (short)0 : controls.Keys[0];
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class ControlArray<T> : BaseControlArray where T : Control
    {
        public ControlArray() { }
        public ControlArray(IContainer container) : base(container) { }
        public event EventHandler Click;
        public T this[short index] => (T)BaseGetItem(index);
        public short GetIndex(T c) => BaseGetIndex(c);
        public void SetIndex(T c, short index) => BaseSetIndex(c, index);
        protected override Type GetControlInstanceType() => typeof(T);
        protected override void HookUpControlEvents(object o) { ((Control)o).Click += (s, e) => Click?.Invoke(s, e); HookUp((T)o); }
        protected virtual void HookUp(T c) { }
    }

    public class LabelArray : ControlArray<Label>
    {
        public LabelArray() { }
        public LabelArray(IContainer container) : base(container) { }
    }

    public class GroupBoxArray : ControlArray<GroupBox>
    {
        public GroupBoxArray() { }
        public GroupBoxArray(IContainer container) : base(container) { }
    }

    public class RadioButtonArray : ControlArray<RadioButton>
    {
        public RadioButtonArray() { }
        public RadioButtonArray(IContainer container) : base(container) { }
        public event EventHandler CheckedChanged;
        protected override void HookUp(RadioButton c) => c.CheckedChanged += (s, e) => CheckedChanged?.Invoke(s, e);
    }

    public class CheckBoxArray : ControlArray<CheckBox>
    {
        public CheckBoxArray() { }
        public CheckBoxArray(IContainer container) : base(container) { }
        public event EventHandler CheckedChanged;
        protected override void HookUp(CheckBox c) => c.CheckedChanged += (s, e) => CheckedChanged?.Invoke(s, e);
    }
}
