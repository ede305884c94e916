// Stand-in for the grid component's cell editors: each editor turns a cell value into display text, parses typed text and says how the cell is edited.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Globalization;
using System.Text;
using CheckState = System.Windows.Forms.CheckState;

namespace GrapeCity.Win.ElTabelle.Editors
{
    public enum Visibility { Always, Never }

    /// <summary>How the sheet edits a cell with this editor.</summary>
    internal enum EditKind { None, Text, List, Check, Radio, Button, Link }

    /// <summary>Cancellable notice that an editor is about to open its drop-down.</summary>
    public class DropOpenEventArgs : EventArgs
    {
        public bool Cancel { get; set; }
    }

    /// <summary>Base of all cell editors. Editors are values: the sheet hands out copies.</summary>
    public abstract class GridEditor : ICloneable
    {
        internal virtual EditKind Kind { get { return EditKind.Text; } }

        /// <summary>Display text of a value.</summary>
        internal virtual string FormatValue(object value)
        {
            return value == null || value is DBNull ? string.Empty : Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        /// <summary>Text shown in the inline text box when editing starts.</summary>
        internal virtual string EditText(object value) { return FormatValue(value); }

        /// <summary>Turns typed text into a value; false when the text is not acceptable.</summary>
        internal virtual bool TryParse(string text, out object value)
        {
            value = string.IsNullOrEmpty(text) ? null : text;
            return true;
        }

        /// <summary>Brings a value set from code into the editor's own type.</summary>
        internal virtual object Normalize(object value) { return value; }

        internal virtual int MaxTextLength { get { return 0; } }

        public GridEditor Clone()
        {
            var copy = (GridEditor)MemberwiseClone();
            copy.CopyLists();
            return copy;
        }

        protected virtual void CopyLists() { }

        object ICloneable.Clone() { return Clone(); }

        internal static bool ValueEquals(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull;
            if (b == null || b is DBNull) return false;
            if (a.Equals(b)) return true;
            decimal x, y;
            return IsNumeric(a) && IsNumeric(b) && NumberFormat.TryDecimal(a, out x) && NumberFormat.TryDecimal(b, out y) && x == y;
        }

        internal static bool IsNumeric(object v)
        {
            return v is int || v is long || v is short || v is byte || v is decimal || v is double || v is float
                || v is uint || v is ulong || v is ushort || v is sbyte || v is Enum;
        }
    }

    public class TextEditor : GridEditor
    {
        public int MaxLength { get; set; }
        /// <summary>When set, MaxLength counts bytes of the system code page instead of characters.</summary>
        public bool LengthAsByte { get; set; }
        public Visibility ShowDropDown { get; set; }

        internal override int MaxTextLength { get { return MaxLength; } }

        internal override bool TryParse(string text, out object value)
        {
            if (MaxLength > 0 && LengthAsByte && Encoding.Default.GetByteCount(text ?? string.Empty) > MaxLength)
            {
                value = null;
                return false;
            }
            return base.TryParse(text, out value);
        }
    }

    /// <summary>
    /// MaskEditor has an empty body in this stub, so its cells format, parse and edit through the
    /// plain GridEditor text path with no mask. The library's mask editor, by contrast, limits what
    /// can be typed to a mask pattern.
    /// </summary>
    public class MaskEditor : GridEditor
    {
    }

    public class DateEditor : GridEditor
    {
        public Visibility ShowDropDown { get; set; }

        internal override string FormatValue(object value)
        {
            return value is DateTime ? ((DateTime)value).ToString("d", CultureInfo.CurrentCulture) : base.FormatValue(value);
        }

        internal override bool TryParse(string text, out object value)
        {
            DateTime d;
            value = null;
            if (string.IsNullOrEmpty(text)) return true;
            if (!DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, out d)) return false;
            value = d;
            return true;
        }

        internal override object Normalize(object value)
        {
            object parsed;
            return value is string && TryParse((string)value, out parsed) ? parsed : value;
        }
    }

    /// <summary>Number pattern ("##0.00": '0' a required digit, '#' an optional one) with prefixes, suffixes and texts for zero and empty.</summary>
    public class NumberFormat
    {
        public string Pattern { get; set; }
        public string PositivePrefix { get; set; }
        public string PositiveSuffix { get; set; }
        public string NegativePrefix { get; set; }
        public string NegativeSuffix { get; set; }
        public string Zero { get; set; }
        public string Null { get; set; }

        public NumberFormat() : this("##########0.##", "", "", "-", "", "", "") { }

        public NumberFormat(string pattern, string positivePrefix, string positiveSuffix, string negativePrefix, string negativeSuffix, string zero, string @null)
        {
            Pattern = pattern; PositivePrefix = positivePrefix; PositiveSuffix = positiveSuffix;
            NegativePrefix = negativePrefix; NegativeSuffix = negativeSuffix; Zero = zero; Null = @null;
        }

        internal NumberFormat Copy() { return (NumberFormat)MemberwiseClone(); }

        /// <summary>Decimal places the pattern asks for: required and at most.</summary>
        internal void Digits(out int min, out int max)
        {
            min = 0; max = 0;
            string p = Pattern ?? string.Empty;
            int sep = -1;
            for (int i = p.Length - 1; i >= 0; i--)
            {
                if (p[i] != '0' && p[i] != '#') { sep = i; break; }
            }
            if (sep < 0) return;
            for (int i = sep + 1; i < p.Length; i++)
            {
                max++;
                if (p[i] == '0') min++;
            }
        }

        internal string Apply(object value, NumberFormatInfo nfi)
        {
            if (value == null || value is DBNull || (value is string && ((string)value).Length == 0)) return Null ?? string.Empty;
            decimal d;
            if (!TryDecimal(value, out d)) return Convert.ToString(value, CultureInfo.CurrentCulture);
            if (d == 0 && !string.IsNullOrEmpty(Zero)) return Zero;
            int min, max;
            Digits(out min, out max);
            string fmt = "0" + (max > 0 ? "." + new string('0', min) + new string('#', max - min) : string.Empty);
            string body = Math.Abs(d).ToString(fmt, nfi);
            return d < 0 ? (NegativePrefix ?? "-") + body + NegativeSuffix : PositivePrefix + body + PositiveSuffix;
        }

        internal static bool TryDecimal(object value, out decimal d)
        {
            d = 0;
            if (value is string) return decimal.TryParse((string)value, NumberStyles.Number, CultureInfo.CurrentCulture, out d);
            if (!GridEditor.IsNumeric(value) && !(value is bool)) return false;
            try { d = Convert.ToDecimal(value, CultureInfo.CurrentCulture); return true; }
            catch (OverflowException) { return false; }
        }
    }

    public class NumberEditor : GridEditor
    {
        public NumberFormat Format { get; set; } = new NumberFormat();
        public NumberFormat DisplayFormat { get; set; } = new NumberFormat();
        public decimal MinValue { get; set; } = -999999999m;
        public decimal MaxValue { get; set; } = 999999999m;
        public Visibility ShowDropDown { get; set; }
        public char DecimalPoint { get; set; } = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator[0];
        public char Separator { get; set; } = CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator.Length > 0 ? CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator[0] : ',';

        private NumberFormatInfo Separators()
        {
            var nfi = (NumberFormatInfo)CultureInfo.CurrentCulture.NumberFormat.Clone();
            nfi.NumberDecimalSeparator = DecimalPoint.ToString();
            nfi.NumberGroupSeparator = Separator.ToString();
            return nfi;
        }

        internal override string FormatValue(object value) { return DisplayFormat.Apply(value, Separators()); }

        internal override string EditText(object value)
        {
            decimal d;
            if (!NumberFormat.TryDecimal(value, out d)) return string.Empty;
            int min, max;
            Format.Digits(out min, out max);
            return d.ToString("0." + new string('0', min) + new string('#', Math.Max(max - min, 0)), Separators());
        }

        internal override bool TryParse(string text, out object value)
        {
            value = null;
            if (string.IsNullOrWhiteSpace(text)) return true;
            decimal d;
            if (!decimal.TryParse(text.Trim(), NumberStyles.Number, Separators(), out d)) return false;
            value = Math.Min(Math.Max(d, MinValue), MaxValue);
            return true;
        }

        internal override object Normalize(object value)
        {
            decimal d;
            if (value is string && ((string)value).Trim().Length == 0) return null;
            return NumberFormat.TryDecimal(value, out d) ? (object)d : value;
        }

        protected override void CopyLists()
        {
            Format = Format.Copy();
            DisplayFormat = DisplayFormat.Copy();
        }
    }

    /// <summary>Shows a fixed text (or the cell value when it has one) and an optional image; not editable.</summary>
    public class LabelEditor : GridEditor
    {
        public string Text { get; set; }
        public Image Image { get; set; }
        public ContentAlignment ImageAlign { get; set; } = ContentAlignment.MiddleLeft;
        internal override EditKind Kind { get { return EditKind.None; } }
        internal override string FormatValue(object value)
        {
            string s = base.FormatValue(value);
            return s.Length > 0 ? s : Text ?? string.Empty;
        }
    }

    /// <summary>A link; a click raises the sheet's CellNotifyClick.</summary>
    public class LinkLabelEditor : LabelEditor
    {
        internal override EditKind Kind { get { return EditKind.Link; } }
    }

    /// <summary>A push button; a click raises the sheet's CellNotifyClick.</summary>
    public class ButtonEditor : GridEditor
    {
        public string Text { get; set; }
        internal override EditKind Kind { get { return EditKind.Button; } }
        internal override string FormatValue(object value)
        {
            return string.IsNullOrEmpty(Text) ? base.FormatValue(value) : Text;
        }
    }

    /// <summary>A check box; the value is its state (True/1 checked, 2 mixed when ThreeState).</summary>
    public class CheckBoxEditor : GridEditor
    {
        public string Text { get; set; }
        public bool ThreeState { get; set; }
        internal override EditKind Kind { get { return EditKind.Check; } }
        internal override string FormatValue(object value) { return Text ?? string.Empty; }

        internal CheckState State(object value)
        {
            if (value == null || value is DBNull) return CheckState.Unchecked;
            if (value is bool) return (bool)value ? CheckState.Checked : CheckState.Unchecked;
            if (value is string)
            {
                bool b;
                return bool.TryParse((string)value, out b) && b ? CheckState.Checked : CheckState.Unchecked;
            }
            decimal d;
            if (!NumberFormat.TryDecimal(value, out d) || d == 0) return CheckState.Unchecked;
            return d == 2 && ThreeState ? CheckState.Indeterminate : CheckState.Checked;
        }

        /// <summary>Value after a click, in the type the cell already holds (number or Boolean).</summary>
        internal object Toggle(object value)
        {
            CheckState next = State(value) == CheckState.Unchecked ? CheckState.Checked
                : State(value) == CheckState.Checked && ThreeState ? CheckState.Indeterminate : CheckState.Unchecked;
            if (IsNumeric(value)) return (int)next;
            if (next == CheckState.Indeterminate) return 2;
            return next == CheckState.Checked;
        }
    }


    /// <summary>Option buttons laid side by side; the value is the chosen index.</summary>
    public class RadioGroupEditor : GridEditor
    {
        public StringItemCollection Items { get; private set; } = new StringItemCollection();
        internal override EditKind Kind { get { return EditKind.Radio; } }
        internal override string FormatValue(object value)
        {
            int i = Index(value);
            return i >= 0 ? Items[i] : string.Empty;
        }
        internal int Index(object value)
        {
            decimal d;
            if (NumberFormat.TryDecimal(value, out d) && d >= 0 && d < Items.Count) return (int)d;
            return value is string ? Items.IndexOf((string)value) : -1;
        }
        internal override object Normalize(object value)
        {
            return value is string ? (object)Items.IndexOf((string)value) : value;
        }
        protected override void CopyLists() { Items = new StringItemCollection(Items); }
    }

    /// <summary>A text box with a list of plain texts to pick from; the value is the text.</summary>
    public class ComboBoxEditor : GridEditor
    {
        public StringItemCollection Items { get; private set; } = new StringItemCollection();
        public int MaxLength { get; set; }
        public bool LengthAsByte { get; set; }
        internal override EditKind Kind { get { return EditKind.List; } }
        internal override int MaxTextLength { get { return MaxLength; } }
        protected override void CopyLists() { Items = new StringItemCollection(Items); }
    }

    /// <summary>A list of items each with content, description and value; the cell value is the item's Value, or its index when ValueAsIndex is set.</summary>
    public class SuperiorComboEditor : GridEditor
    {
        public ComboItemCollection Items { get; private set; } = new ComboItemCollection();
        public bool ValueAsIndex { get; set; } = true;
        public bool Editable { get; set; }
        public int MaxDropDownItems { get; set; } = 8;
        public Visibility ShowDropDown { get; set; }
        /// <summary>When set, typing in an editable combo completes the text from the items.</summary>
        public bool AutoSelect { get; set; }
        /// <summary>Order of the items in the drop-down list (by content).</summary>
        public SortOrder SortOrder { get; set; }
        internal override EditKind Kind { get { return EditKind.List; } }

        internal int IndexOf(object value)
        {
            if (value == null || value is DBNull) return -1;
            if (ValueAsIndex)
            {
                decimal d;
                return NumberFormat.TryDecimal(value, out d) && d >= 0 && d < Items.Count ? (int)d : -1;
            }
            for (int i = 0; i < Items.Count; i++)
            {
                if (ValueEquals(Items[i].Value, value)) return i;
            }
            return -1;
        }

        internal object ValueAt(int index)
        {
            if (index < 0 || index >= Items.Count) return ValueAsIndex ? (object)(-1) : null;
            return ValueAsIndex ? index : Items[index].Value;
        }

        internal override string FormatValue(object value)
        {
            int i = IndexOf(value);
            if (i >= 0) return Items[i].Content ?? string.Empty;
            return Editable && value is string ? (string)value : string.Empty;
        }

        internal override bool TryParse(string text, out object value)
        {
            for (int i = 0; i < Items.Count; i++)
            {
                if (string.Equals(Items[i].Content, text, StringComparison.CurrentCulture)) { value = ValueAt(i); return true; }
            }
            value = Editable ? text : null;
            return Editable || string.IsNullOrEmpty(text);
        }

        internal override object Normalize(object value)
        {
            if (ValueAsIndex && value != null && !(value is DBNull))
            {
                decimal d;
                if (NumberFormat.TryDecimal(value, out d)) return (int)d;
            }
            // A fixed list without items holds no selection, whatever is set (-1).
            if (!Editable && Items.Count == 0 && value != null && !(value is DBNull)) return -1;
            return value;
        }

        protected override void CopyLists()
        {
            var items = new ComboItemCollection();
            foreach (ComboItem item in Items) items.Add(item.Copy());
            Items = items;
        }
    }

    public class ComboItem
    {
        public int ImageIndex { get; set; }
        public Image Image { get; set; }
        public string Content { get; set; }
        public string Description { get; set; }
        public object Value { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;

        public ComboItem() { }

        public ComboItem(int imageIndex, Image image, string content, string description, object value)
        {
            ImageIndex = imageIndex; Image = image; Content = content; Description = description; Value = value;
        }

        internal ComboItem Copy() { return (ComboItem)MemberwiseClone(); }

        public override string ToString() { return Content ?? string.Empty; }
    }

    public class ComboItemCollection : Collection<ComboItem>
    {
        /// <summary>Adds an item showing content, with content as its value.</summary>
        public void Add(string content)
        {
            Add(new ComboItem(0, null, content, null, content));
        }

        public void AddRange(ComboItem[] items)
        {
            foreach (ComboItem item in items) Add(item);
        }
    }

    public class StringItemCollection : Collection<string>
    {
        public StringItemCollection() { }
        internal StringItemCollection(IEnumerable<string> items) { foreach (string s in items) Add(s); }
        public void AddRange(string[] items)
        {
            foreach (string s in items) Add(s);
        }
    }
}
