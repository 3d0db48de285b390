/*
 * Builds backup names by putting the current date, taken from an injected IDateTimeProvider, in
 * front of the original name, joined by an underscore.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Core
{
    public class BackUpDirectoryNameProvider : IBackUpNameProvider
    {
        public BackUpDirectoryNameProvider(IDateTimeProvider dateTimeProvider)
        {
            if (dateTimeProvider == null)
            {
                // The provider is required, because every name depends on its clock.
                throw new ArgumentNullException("DateTimeProvider");
            }

            DateTimeProvider = dateTimeProvider;
        }

        private IDateTimeProvider DateTimeProvider{ get; set; }

        public string GetBackUpName(string originalName)
        {
            return GetDateString() + "_" + originalName;
        }
        
        private string GetDateString()
        {
            // ToShortDateString follows the current culture. Slashes become underscores, so
            // month/day/year gives month_day_year, but any other separator is kept.
            return DateTimeProvider.GetNow().ToShortDateString().Replace('/', '_');
        }
    }
}
