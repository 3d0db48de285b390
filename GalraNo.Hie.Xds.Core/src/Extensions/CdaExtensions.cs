using System;
using System.Globalization;

namespace GalraNo.Hie.Xds.Core.Extensions {
    public static class CdaExtensions {
        /// <summary>
        /// Takes a CDA LOA (high) date, and converts it into a .NET date.
        /// </summary>
        /// <remarks>The input date must match the CDA date format - YYYY[MM[DD[HH[MM[SS[.S[Z|±ZZzz]]]]]]</remarks>
        public static DateTime LoaAsDateTime(this string cdaFormattedDateTime) {
            // Null input throws InvalidOperationException rather than ArgumentNullException.
            if(cdaFormattedDateTime == null) throw new InvalidOperationException();

            DateTime sourceDateTimeBo;
            var difference = string.Empty;
            // Anything beyond 14 characters is treated as carrying a 5-character offset at the
            // end, so "20240115103000+0200" yields the offset "+0200" and the date
            // "20240115103000". Fractional seconds between them are dropped.
            if (cdaFormattedDateTime.Length > 14) {
                difference = cdaFormattedDateTime.Substring(cdaFormattedDateTime.Length - 5, 5);
                cdaFormattedDateTime = cdaFormattedDateTime.Substring(0, 14);
            }           
            
            // Partial dates are completed to the full yyyyMMddHHmmss length with the first month,
            // day and midnight, so "2024" becomes "20240101000000". "202401" parses
            // as 2024-01-01.
            string dateParsedFormattiedDateTime = cdaFormattedDateTime + "????0101000000".Substring(cdaFormattedDateTime.Length);
            
            // The parse result is ignored; on failure sourceDateTimeBo is DateTime.MinValue, and
            // that is what is returned.
            DateTime.TryParseExact(dateParsedFormattiedDateTime, "yyyyMMddHHmmss", null, DateTimeStyles.None, out sourceDateTimeBo);
            
            if (!string.IsNullOrEmpty(difference)) {
                if (difference.StartsWith("-") || difference.StartsWith("+")) {
                    // The offset is skipped when parsing failed, which also avoids subtracting
                    // hours from MinValue.
                    if (!sourceDateTimeBo.Equals(DateTime.MinValue)) {
                        DateTime relativeTimeBoDate;
                        var newDifference = difference.Substring(1);
                        int hours = 0;
                        int minutes = 0;

                        // Using an HHmm time parse limits the offset to 00:00 through 23:59.
                        // Anything else leaves a zero adjustment.
                        if (DateTime.TryParseExact(newDifference, "HHmm", null, DateTimeStyles.None, out relativeTimeBoDate)) {
                            hours = relativeTimeBoDate.Hour;
                            minutes = relativeTimeBoDate.Minute;
                        }
                        
                        if (difference.StartsWith("-")) {
                            hours = -hours;
                            minutes = -minutes;
                        }

                        // The parsed offset is added as is, so "+0200" moves the time forward two
                        // hours. The result's Kind stays Unspecified.
                        sourceDateTimeBo = sourceDateTimeBo.AddHours(hours).AddMinutes(minutes);
                    }
                }
            }

            return sourceDateTimeBo;
        }
    }
}
