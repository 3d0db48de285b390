/*
 * Turns stored date-of-birth text that starts with a four-digit year, two-digit month and
 * two-digit day into month/day/year.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    public class DateOfBirthStringFormatter
    {
        public static string Format(string originalString)
        {
            if (originalString == null)
            {
                return string.Empty;
            }

            // Shorter text returns empty, and anything past the eighth character is ignored, so
            // "19850314" gives "03/14/1985". The characters are not checked to be digits.
            if (originalString.Length < 8)
            {
                return string.Empty;
            }

            return string.Format("{0}/{1}/{2}", GetMonthString(originalString), GetDayString(originalString), GetYearString(originalString));
        }

        private static string GetMonthString(string dbStringValue)
        {
            return dbStringValue.Substring(4, 2);
        }

        private static string GetDayString(string dbStringValue)
        {
            return dbStringValue.Substring(6, 2);
        }
        private static string GetYearString(string dbStringValue)
        {
            return dbStringValue.Substring(0, 4);
        }
    }
}
