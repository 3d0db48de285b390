using System.Linq;
using System.Text;

namespace GalraNo.Util
{
    /// <summary>Formatting of people's names and phone numbers for display.</summary>
    public static class Misc
    {
        /// <summary>A user's name as "Last, First M." (the short form of BuildFullPersonName).</summary>
        public static string BuildUserName(string lastName, string firstName, string middleName)
        {
            return BuildFullPersonName(lastName, firstName, middleName, null, null, false, false);
        }

        /// <summary>A provider's name as "Last, First Middle", followed by ", degree" when there is one.</summary>
        public static string BuildProviderName(string lastName, string firstName, string middleName, string degree)
        {
            string name = BuildFullPersonName(lastName, firstName, middleName, null, null, true, false);
            return string.IsNullOrWhiteSpace(degree) ? name : name + ", " + degree.Trim();
        }

        /// <summary>
        /// A person's name as "Last, First Middle"; with the suffix and prefix setting on, the suffix follows the
        /// last name ("Last Jr, First") and, in the full form, the prefix leads the first name ("Last, Dr First
        /// Middle"). The short form leaves the middle name at its initial.
        /// </summary>
        public static string BuildFullPersonName(string lastName, string firstName, string middleName, string suffix, string prefix, bool fullName, bool suffixPrefixEnabled)
        {
            var name = new StringBuilder((lastName ?? string.Empty).Trim());
            if (suffixPrefixEnabled && !string.IsNullOrWhiteSpace(suffix))
                name.Append(' ').Append(suffix.Trim());

            var given = new StringBuilder();
            if (fullName && suffixPrefixEnabled && !string.IsNullOrWhiteSpace(prefix))
                given.Append(prefix.Trim()).Append(' ');
            given.Append((firstName ?? string.Empty).Trim());
            if (!string.IsNullOrWhiteSpace(middleName))
            {
                var middle = middleName.Trim();
                given.Append(' ').Append(fullName ? middle : middle.Substring(0, 1) + ".");
            }

            var givenText = given.ToString().Trim();
            if (givenText.Length > 0)
                name.Append(", ").Append(givenText);
            return name.ToString();
        }

        /// <summary>A ten-digit number as "(999) 999-9999" and a seven-digit one as "999-9999"; anything else as given.</summary>
        public static string FormatPhoneNumber(string phoneNumber)
        {
            if (string.IsNullOrEmpty(phoneNumber))
                return phoneNumber;
            var digits = new string(phoneNumber.Where(char.IsDigit).ToArray());
            if (digits.Length == 10)
                return "(" + digits.Substring(0, 3) + ") " + digits.Substring(3, 3) + "-" + digits.Substring(6);
            if (digits.Length == 7)
                return digits.Substring(0, 3) + "-" + digits.Substring(3);
            return phoneNumber;
        }
    }
}
