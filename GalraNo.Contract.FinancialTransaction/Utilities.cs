using System;
using System.Globalization;

namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>Conversions the data access and engines share: dates as statement text, empty ids.</summary>
    public static class Utilities
    {
        /// <summary>The date as yyyyMMdd text, as the EPM's date columns hold it; null where there is none (DateTime.MinValue).</summary>
        public static string FormatDateToString(DateTime date)
        {
            return date == DateTime.MinValue ? null : date.ToString("yyyyMMdd", CultureInfo.InvariantCulture);
        }

        public static string FormatDateToString(DateTime? date)
        {
            return date.HasValue ? FormatDateToString(date.Value) : null;
        }

        public static bool IsNullOrEmpty(this Guid value)
        {
            return value == Guid.Empty;
        }

        public static bool IsNullOrEmpty(this Guid? value)
        {
            return !value.HasValue || value.Value == Guid.Empty;
        }

        public static Guid SafeGuid(this Guid? value)
        {
            return value ?? Guid.Empty;
        }
    }
}
