using System;

namespace DORDEREX.Stress
{
    /// <summary>
    /// Settings shared with the host application: date and time display, units, the mains frequency the ECG filter
    /// removes, and the institution printed on reports.
    /// </summary>
    [Serializable]
    public class CommonConfig
    {
        public CommonConfig()
        {
            DateFormat = DATE_FORMAT.MMDDYY;
            AmPmTimeFormat = true;
            UsingMetric = false;
            LineFrequency = 60;
            InstitutionName = string.Empty;
            InstitutionAddress = string.Empty;
        }

        public DATE_FORMAT DateFormat { get; set; }

        /// <summary>Times shown with AM/PM (12-hour clock).</summary>
        public bool AmPmTimeFormat { get; set; }

        /// <summary>Metric units (kg, cm, km/h) rather than pounds, inches and mph.</summary>
        public bool UsingMetric { get; set; }

        /// <summary>Mains frequency in Hz (50 or 60).</summary>
        public int LineFrequency { get; set; }

        public string InstitutionName { get; set; }

        public string InstitutionAddress { get; set; }
    }
}
