using System.Globalization;

namespace GalraNo.EMR.Data.Medication
{
    public partial class MedicationData
    {
        /// <summary>
        /// Checks a prescription quantity: a number above zero, or any text when non-numeric
        /// quantities are allowed; an empty quantity passes when allowEmpty.
        /// </summary>
        public static bool ValidateQuantity(string quantity, bool allowNonNumeric, out string errorMessage, bool allowEmpty)
        {
            errorMessage = string.Empty;
            string text = quantity == null ? string.Empty : quantity.Trim();
            if (text.Length == 0)
            {
                if (allowEmpty)
                    return true;
                errorMessage = "Please enter a quantity.";
                return false;
            }
            decimal value;
            if (decimal.TryParse(text, NumberStyles.Number, CultureInfo.CurrentCulture, out value))
            {
                if (value > 0)
                    return true;
                errorMessage = "The quantity must be greater than zero.";
                return false;
            }
            if (allowNonNumeric)
                return true;
            errorMessage = "The quantity must be a number.";
            return false;
        }
    }
}
