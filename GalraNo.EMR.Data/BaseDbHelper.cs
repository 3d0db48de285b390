using System;
using System.Globalization;

namespace GalraNo.EMR.Data
{
    /// <summary>Date helpers shared by the EMR data helpers.</summary>
    public class BaseDbHelper
    {
        /// <summary>A chart date kept as text (yyyyMMdd, or any parseable date) as a date; MinValue when empty or not a date.</summary>
        public static DateTime ConvertMedDate(string medDate)
        {
            DateTime d;
            if (string.IsNullOrWhiteSpace(medDate))
                return DateTime.MinValue;
            if (DateTime.TryParseExact(medDate.Trim(), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out d))
                return d;
            return DateTime.TryParse(medDate, out d) ? d : DateTime.MinValue;
        }

        /// <summary>The local date and time.</summary>
        public static DateTime GetLocalDateTime()
        {
            return DateTime.Now;
        }

        /// <summary>
        /// Whether a state's DEA schedule (1 to 5) takes the place of the federal one: only where it is stricter
        /// (a lower schedule number) or the drug is not scheduled federally (0).
        /// </summary>
        public static bool IsValidStateDeaId(int stateDeaId, int federalDeaId)
        {
            if (stateDeaId < 1 || stateDeaId > 5)
                return false;
            return federalDeaId <= 0 || stateDeaId < federalDeaId;
        }
    }
}
