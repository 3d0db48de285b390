/*
 * Holds nine on/off flags that choose which report pages to include, plus defaults, a reset to
 * all-off and custom serialization. Each flag is written and read under its own field name. A new
 * flag has to be added to the constructor, ClearAll, GetObjectData and the reading constructor.
 * The reader has no version check, so data saved before a key existed would make GetBoolean throw
 * on load.
 */
using System;
using System.Runtime.Serialization;

namespace DORDEREX.Stress
{
    [Serializable()]
    internal class ReportPages : ISerializable
    {
        private const int ReportPagesVERSION = 1;
        private int m_Version;

        public bool CoverPage;
        public bool SummaryTable;
        public bool TrendReport;
        public bool AverageBeatReport;
        public bool SummaryAverageBeats;
        public bool RhythmStripReport;
        public bool SummaryRhythmStrips;
        public bool RestingEcgReport;
        public bool FullDisclosureReport;

        /// <summary>
        /// By default every page is on except the trend and full disclosure reports.
        /// </summary>
        public ReportPages()
        {
            m_Version = ReportPagesVERSION;
            CoverPage = true;
            SummaryTable = true;
            TrendReport = false;
            AverageBeatReport = true;
            SummaryAverageBeats = true;
            RhythmStripReport = true;
            SummaryRhythmStrips = true;
            RestingEcgReport = true;
            FullDisclosureReport = false;
        }

        /// <summary>
        /// Turns off every page, giving an empty selection that callers can then switch on page by
        /// page. The version field is not touched.
        /// </summary>
        public void ClearAll()
        {
            CoverPage = false;
            SummaryTable = false;
            TrendReport = false;
            AverageBeatReport = false;
            SummaryAverageBeats = false;
            RhythmStripReport = false;
            SummaryRhythmStrips = false;
            RestingEcgReport = false;
            FullDisclosureReport = false;
        }   //public void ClearAll()

        /// <summary>
        /// Reads all nine flags unconditionally. The stored version is kept but does not change
        /// what is read.
        /// </summary>
        private ReportPages(SerializationInfo info, StreamingContext context)
        {
            m_Version = info.GetInt32("m_Version");
            CoverPage = info.GetBoolean("CoverPage");
            SummaryTable = info.GetBoolean("SummaryTable");
            TrendReport = info.GetBoolean("TrendReport");
            AverageBeatReport = info.GetBoolean("AverageBeatReport");
            SummaryAverageBeats = info.GetBoolean("SummaryAverageBeats");
            RhythmStripReport = info.GetBoolean("RhythmStripReport");
            SummaryRhythmStrips = info.GetBoolean("SummaryRhythmStrips");
            RestingEcgReport = info.GetBoolean("RestingEcgReport");
            FullDisclosureReport = info.GetBoolean("FullDisclosureReport");

        }   //private Report Pages(SerializationInfo info, StreamingContext context)

        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // Writes m_Version as held, which is the stored number for an object that was itself
            // loaded from data.
            info.AddValue("m_Version", m_Version);
            info.AddValue("CoverPage", CoverPage);
            info.AddValue("SummaryTable", SummaryTable);
            info.AddValue("TrendReport", TrendReport);
            info.AddValue("AverageBeatReport", AverageBeatReport);
            info.AddValue("SummaryAverageBeats", SummaryAverageBeats);
            info.AddValue("RhythmStripReport", RhythmStripReport);
            info.AddValue("SummaryRhythmStrips", SummaryRhythmStrips);
            info.AddValue("RestingEcgReport", RestingEcgReport);
            info.AddValue("FullDisclosureReport", FullDisclosureReport);
        }   //public void GetObjectData(SerializationInfo info, StreamingContext context)

    }   //internal class ReportPages
}
