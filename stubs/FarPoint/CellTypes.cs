// Stand-in for FarPoint.Win.Spread.CellType (outside code that no registry serves): the cell
// types the program assigns to grid cells, each formatting, parsing and validating as named.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace FarPoint.Win.Spread.CellType
{
    public enum EditorValue { String, Index, ItemData }

    public enum DateTimeFormat { ShortDate, UserDefined }

    /// <summary>Common behaviour: how a value is shown, read back from typed text and edited.</summary>
    public abstract class BaseCellType
    {
        internal virtual string Format(object value) => Convert.ToString(value, CultureInfo.CurrentCulture);
        internal virtual object Parse(string text) => text;
        internal virtual bool Accepts(string text) => true;
        internal virtual bool IsReadOnly => false;
        internal virtual bool AlignsRight => false;
        internal virtual DataGridViewCell CreateGridCell() => new DataGridViewTextBoxCell();
        internal virtual object ToGrid(object value) => Format(value);
        internal virtual object FromGrid(object gridValue) => Parse(Convert.ToString(gridValue, CultureInfo.CurrentCulture));
    }

    public class TextCellType : BaseCellType
    {
        public bool ReadOnly { get; set; }
        internal override bool IsReadOnly => ReadOnly;
    }

    public class NumberCellType : BaseCellType
    {
        public int DecimalPlaces { get; set; } = 2;
        public double MinimumValue { get; set; } = double.MinValue;
        public double MaximumValue { get; set; } = double.MaxValue;
        public bool ReadOnly { get; set; }
        internal override bool IsReadOnly => ReadOnly;
        internal override bool AlignsRight => true;

        /// <summary>True when the value is a number inside MinimumValue..MaximumValue.</summary>
        public bool IsValid(object value)
        {
            double d;
            if (!ToDouble(value, out d)) return false;
            return d >= MinimumValue && d <= MaximumValue;
        }

        static bool ToDouble(object value, out double d)
        {
            d = 0;
            if (value == null || value is DBNull) return false;
            if (value is string s) return double.TryParse(s, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.CurrentCulture, out d);
            if (!(value is IConvertible) || value is bool || value is DateTime) return false;
            d = Convert.ToDouble(value, CultureInfo.CurrentCulture);
            return true;
        }

        internal override string Format(object value)
        {
            double d;
            if (value is string || !ToDouble(value, out d)) return base.Format(value);
            return d.ToString("F" + Math.Max(0, DecimalPlaces), CultureInfo.CurrentCulture);
        }

        internal override object Parse(string text)
        {
            double d;
            if (string.IsNullOrWhiteSpace(text)) return null;
            return ToDouble(text, out d) ? (object)d : text;
        }

        internal override bool Accepts(string text) => string.IsNullOrWhiteSpace(text) || IsValid(text);
    }

    public class DateTimeCellType : BaseCellType
    {
        public DateTimeFormat DateTimeFormat { get; set; } = DateTimeFormat.ShortDate;
        public string UserDefinedFormat { get; set; } = "";
        public bool ReadOnly { get; set; }
        internal override bool IsReadOnly => ReadOnly;

        string Pattern => DateTimeFormat == DateTimeFormat.UserDefined && UserDefinedFormat != "" ? UserDefinedFormat : "d";

        internal override string Format(object value) =>
            value is DateTime d ? d.ToString(Pattern, CultureInfo.CurrentCulture) : base.Format(value);

        internal override object Parse(string text)
        {
            DateTime d;
            if (string.IsNullOrWhiteSpace(text)) return null;
            if (DateTime.TryParseExact(text.Trim(), Pattern, CultureInfo.CurrentCulture, DateTimeStyles.None, out d)) return d;
            if (DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, out d)) return d;
            return text;
        }

        internal override bool Accepts(string text) => !(Parse(text) is string);
    }

    /// <summary>A drop-down list. Items are shown; EditorValue says what is stored as the value.</summary>
    public class ComboBoxCellType : BaseCellType
    {
        public string[] Items { get; set; } = new string[0];
        public string[] ItemData { get; set; } = new string[0];
        /// <summary>
        /// Editable is never read, and the grid cell is a plain DataGridViewComboBoxCell. Typed
        /// text outside Items cannot be entered, unlike an editable FarPoint combo box, where the
        /// user may type a value not in the list.
        /// </summary>
        public bool Editable { get; set; }
        public EditorValue EditorValue { get; set; } = EditorValue.String;

        public void Clear()
        {
            Items = new string[0];
            ItemData = new string[0];
        }

        int IndexOfValue(object value)
        {
            if (value == null) return -1;
            switch (EditorValue)
            {
                case EditorValue.Index:
                    int i;
                    return int.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), out i) && Items != null && i >= 0 && i < Items.Length ? i : -1;
                case EditorValue.ItemData:
                    return ItemData == null ? -1 : Array.IndexOf(ItemData, Convert.ToString(value, CultureInfo.CurrentCulture));
                default:
                    return Items == null ? -1 : Array.IndexOf(Items, Convert.ToString(value, CultureInfo.CurrentCulture));
            }
        }

        internal override string Format(object value)
        {
            int i = IndexOfValue(value);
            return i >= 0 ? Items[i] : base.Format(value);
        }

        internal override object Parse(string text)
        {
            int i = Items == null ? -1 : Array.IndexOf(Items, text);
            if (i < 0) return text;
            if (EditorValue == EditorValue.Index) return i;
            if (EditorValue == EditorValue.ItemData && ItemData != null && i < ItemData.Length) return ItemData[i];
            return text;
        }

        internal override DataGridViewCell CreateGridCell() => new DataGridViewComboBoxCell { FlatStyle = FlatStyle.Flat };

        internal override object ToGrid(object value)
        {
            int i = IndexOfValue(value);
            return i >= 0 ? Items[i] : null;
        }
    }

    public class CheckBoxCellType : BaseCellType
    {
        /// <summary>
        /// Caption is stored but never shown: the grid cell is a plain DataGridViewCheckBoxCell.
        /// FarPoint draws the caption text beside the check box.
        /// </summary>
        public string Caption { get; set; } = "";

        internal static bool IsChecked(object value)
        {
            if (value == null || value is DBNull) return false;
            if (value is bool b) return b;
            if (value is string s)
            {
                double d;
                return bool.TryParse(s, out b) ? b : double.TryParse(s, out d) && d != 0;
            }
            return value is IConvertible && Convert.ToDouble(value, CultureInfo.InvariantCulture) != 0;
        }

        internal override object Parse(string text) => IsChecked(text);
        internal override DataGridViewCell CreateGridCell() => new DataGridViewCheckBoxCell();
        internal override object ToGrid(object value) => IsChecked(value);
        internal override object FromGrid(object gridValue) => IsChecked(gridValue);
    }

    public class ButtonCellType : BaseCellType
    {
        /// <summary>
        /// Picture is stored but never drawn, because the grid cell is a plain
        /// DataGridViewButtonCell. FarPoint shows the picture on the button.
        /// </summary>
        public Image Picture { get; set; }
        internal override DataGridViewCell CreateGridCell() => new DataGridViewButtonCell();
    }
}
