// Stand-in for FarPoint Spread's cell types and header renderers (FarPoint.Win.Spread.CellType):
// each type turns a cell's text into its value and its value back into the text shown.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace FarPoint.Win.Spread
{
    public interface ICellType { }
}

namespace FarPoint.Win.Spread.CellType
{
    public abstract class BaseCellType : ICellType
    {
        /// <summary>The value that a text entered into the cell stands for.</summary>
        public virtual object Parse(string text) => text;
        /// <summary>The text the cell shows for a value.</summary>
        public virtual string Format(object value) => Convert.ToString(value, CultureInfo.CurrentCulture) ?? "";
    }

    public class GeneralCellType : BaseCellType { }

    public class EditBaseCellType : BaseCellType
    {
        public AutoCompleteMode AutoCompleteMode { get; set; }
        public CharacterCasing CharacterCasing { get; set; }
        public int MaxLength { get; set; } = 255;
    }

    public class TextCellType : EditBaseCellType
    {
        public bool Multiline { get; set; }
        public bool WordWrap { get; set; }
        public char PasswordChar { get; set; }
        /// <summary>Static text cells show their text but take no editing.</summary>
        public bool Static { get; set; }
        public override object Parse(string text)
        {
            if (text != null && MaxLength > 0 && text.Length > MaxLength) text = text.Substring(0, MaxLength);
            if (CharacterCasing == CharacterCasing.Upper) text = text?.ToUpper();
            else if (CharacterCasing == CharacterCasing.Lower) text = text?.ToLower();
            return text;
        }
    }

    public class MaskCellType : EditBaseCellType
    {
        public string Mask { get; set; }
        public char MaskChar { get; set; } = '_';
    }

    public class NumberCellType : EditBaseCellType
    {
        public int DecimalPlaces { get; set; } = 2;
        public double MinimumValue { get; set; } = -99999999999999d;
        public double MaximumValue { get; set; } = 99999999999999d;
        protected virtual string Pattern => "F" + Math.Max(0, DecimalPlaces);

        /// <summary>Text that reads as a number gives a double kept within the limits; empty text clears the cell.</summary>
        public override object Parse(string text)
        {
            if (string.IsNullOrWhiteSpace(text)) return null;
            if (!double.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out var d)) return null;
            return Math.Max(MinimumValue, Math.Min(MaximumValue, d));
        }
        public override string Format(object value)
        {
            if (value == null || value is string s && s.Length == 0) return "";
            try { return Convert.ToDouble(value, CultureInfo.CurrentCulture).ToString(Pattern, CultureInfo.CurrentCulture); }
            catch (FormatException) { return Convert.ToString(value); }
        }
    }

    public class CurrencyCellType : NumberCellType
    {
        protected override string Pattern => "C" + Math.Max(0, DecimalPlaces);
    }

    public enum DateTimeFormat { ShortDate, LongDate, TimeOnly, ShortDateWithTime, UserDefined }

    public class DateTimeCellType : EditBaseCellType
    {
        public DateTimeFormat DateTimeFormat { get; set; } = DateTimeFormat.ShortDate;
        public string UserDefinedFormat { get; set; }
        public string DateSeparator { get; set; } = "/";
        public DateTime MinimumDate { get; set; } = new DateTime(1, 1, 1);
        public DateTime MaximumDate { get; set; } = new DateTime(9999, 12, 31);

        private string Pattern
        {
            get
            {
                switch (DateTimeFormat)
                {
                    case DateTimeFormat.UserDefined: return string.IsNullOrEmpty(UserDefinedFormat) ? "d" : UserDefinedFormat;
                    case DateTimeFormat.LongDate: return "D";
                    case DateTimeFormat.TimeOnly: return "t";
                    case DateTimeFormat.ShortDateWithTime: return "g";
                    default: return "d";
                }
            }
        }

        public override object Parse(string text)
        {
            if (string.IsNullOrWhiteSpace(text)) return null;
            if (DateTime.TryParseExact(text, Pattern, CultureInfo.CurrentCulture, DateTimeStyles.None, out var d) ||
                DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, out d))
                return d < MinimumDate || d > MaximumDate ? (object)null : d;
            return null;
        }
        public override string Format(object value)
        {
            if (value is DateTime d) return d.ToString(Pattern, CultureInfo.CurrentCulture).Replace("/", DateSeparator ?? "/");
            return Convert.ToString(value) ?? "";
        }
    }

    public class CheckBoxCellType : BaseCellType
    {
        public override object Parse(string text) =>
            text != null && (text == "1" || text.Equals("true", StringComparison.OrdinalIgnoreCase));
        public override string Format(object value) => value is bool b ? (b ? "True" : "False") : Convert.ToString(value) ?? "";
    }

    public class ComboBoxCellType : BaseCellType
    {
        public string[] Items { get; set; }
        public string[] ItemData { get; set; }
        public bool Editable { get; set; }
        public int MaxDrop { get; set; } = 8;
        public int ListWidth { get; set; } = -1;
    }

    public class ButtonCellType : BaseCellType
    {
        public string Text { get; set; }
        public ButtonTextAlign TextAlign { get; set; }
        public Image Picture { get; set; }
    }

    public class ImageCellType : BaseCellType
    {
        public RenderStyle Style { get; set; } = RenderStyle.Normal;
        public override object Parse(string text) => null;
        public override string Format(object value) => "";
    }

    public class GradientHeaderRenderer : IDisposable
    {
        public Color TopColor { get; set; } = SystemColors.Control;
        public Color BottomColor { get; set; } = SystemColors.Control;
        public void Dispose() { }
    }

    public class CornerRenderer { }
}
