/*
 * Builds a backup name as date, ticks and original name joined by underscores, both values taken
 * from the injected provider.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.RosettaConfig
{
	public class RosettaConfigBackUpNameProvider : IBackUpNameProvider
	{
		public RosettaConfigBackUpNameProvider(IDateTimeProvider dateTimeProvider)
		{
			if (dateTimeProvider == null)
			{
				throw new ArgumentNullException("DateTimeProvider");
			}

			DateTimeProvider = dateTimeProvider;
		}

		private IDateTimeProvider DateTimeProvider { get; set; }

		public string GetBackUpName(string originalName)
		{
			// Example: a short date M/D/YYYY, ticks T and name app.config give
			// M_D_YYYY_T_app.config.
			return GetDateString() + "_" + GetTicksString() + "_" + originalName;
		}

		private string GetDateString()
		{
			// ToShortDateString follows the current culture; only '/' is replaced, so any other
			// separators remain in the name.
			return DateTimeProvider.GetNow().ToShortDateString().Replace('/', '_');
		}

		private string GetTicksString()
		{
			return DateTimeProvider.GetCurrentTicks().ToString();
		}
	}
}
