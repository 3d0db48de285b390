using System;
using System.Globalization;
using System.Windows.Forms;

namespace GalraNo.Interfaces.Controls
{
    /// <summary>The kind of value a MaskEdit holds, which decides when its text is valid.</summary>
    public enum MaskFormat
    {
        NotDefined = 0,
        ShortDate,
        ISO3166Numeric
    }

    /// <summary>
    /// A text box with an input mask: '#' in CustomMask is a digit, anything else a literal. Unfilled places show '_'.
    /// </summary>
    public class MaskEdit : MaskedTextBox
    {
        private string m_CustomMask = string.Empty;

        public MaskEdit()
        {
            PromptChar = '_';
            TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals;
        }

        /// <summary>The mask, '#' for a digit (e.g. "##/##/####").</summary>
        public string CustomMask
        {
            get { return m_CustomMask; }
            set
            {
                m_CustomMask = value ?? string.Empty;
                Mask = m_CustomMask.Replace('#', '0');
            }
        }

        /// <summary>The character typed in place of a blank; '\0' for none.</summary>
        public char Replacement { get; set; }

        public MaskFormat StandardMask { get; set; }

        /// <summary>The text without the mask's literals; unfilled places as '_'.</summary>
        public string RawText
        {
            get { return MaskedTextProvider == null ? Text : MaskedTextProvider.ToString(true, false); }
        }

        /// <summary>Every place filled, and for ShortDate a real date.</summary>
        public bool IsValid
        {
            get
            {
                if (!MaskCompleted)
                    return false;
                if (StandardMask == MaskFormat.ShortDate)
                {
                    DateTime date;
                    return DateTime.TryParse(Text, CultureInfo.CurrentCulture, DateTimeStyles.None, out date);
                }
                return true;
            }
        }
    }
}
