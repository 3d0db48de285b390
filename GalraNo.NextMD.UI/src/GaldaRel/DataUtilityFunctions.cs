using System;
using GalraNo.Data;

namespace GalraNo.GaldaRel
{
    /// <summary>Times of the portal's data as the screens show them.</summary>
    internal static class DataUtilityFunctions
    {
        /// <summary>A time stored in Greenwich time, in this machine's time with its zone (the zone of the reference id given); empty for none.</summary>
        public static string GetLocalDateTimeStrWithTZ(DateTime? universalTime, int timeZoneReferenceId)
        {
            if (!universalTime.HasValue)
                return string.Empty;
            DateTime local = DateTime.SpecifyKind(universalTime.Value, DateTimeKind.Utc).ToLocalTime();
            return ServerDateTime.ToString(ServerDateTime.enumFormats.Humanized, local, timeZoneReferenceId);
        }
    }
}
