/*
 * Holds report layout options: the resting ECG format and lead group, rhythm strip choices, full
 * disclosure channel leads, grid color and a save-and-print flag. Serialization tolerates older
 * versions. Writing always stamps version 4 and writes every field. Reading writes the base fields
 * unconditionally, then checks the stored version to fill fields added in versions 2, 3 and 4,
 * either from the data or from defaults. For version 2 data, the single 6x2 flag is turned into
 * the two rhythm format flags added in version 3.
 */
using System;
using System.Runtime.Serialization;

namespace DORDEREX.Stress
{
    [Serializable()]
    internal class ReportSettings : ISerializable
    {
        /// <summary>
        /// Raising this needs a matching version branch in the reading constructor, so data without
        /// the new keys still loads.
        /// </summary>
        private const int ReportSettingsVERSION = 4;
        private int m_Version;

        public RESTING_ECG_FORMAT RestingEcgFormat;
        public RESTING_LEAD_GROUPS RestingLeadGroup;
        public int TwelvePlusOneRhythmLead;
        public int RhythmLeads;
        public bool SingleLeadFd;
        public int FdCh1Lead;
        public int FdCh2Lead;
        public int FdCh3Lead;
        public GRID_COLOR GridColor;

        //Added for version 2
        public bool Use6x2RhythmFormat;
        public bool ShowAvgBeats;

        //Added for version 3
        public bool UseCustomLeadRhythmFormat;
        public bool Use12Plus1LeadRhythmFormat;
        public bool RhythmStrip10Seconds;
        public bool RhythmStrip30Seconds;
        public bool RhythmStripContinuous;
        public int Rhythm12Plus1RhythmLead;

        //Added for version 4
        public bool SaveAndPrintEcg;

        public ReportSettings()
        {
            m_Version = ReportSettingsVERSION;
            RestingEcgFormat = RESTING_ECG_FORMAT.SIX_BY_TWO;
            RestingLeadGroup = RESTING_LEAD_GROUPS.RHYTHM_GROUP_4;
            // Both 12+1 rhythm lead fields default to 1, and reading data older than version 3
            // also gives Rhythm12Plus1RhythmLead 1.
            TwelvePlusOneRhythmLead = 1;
            RhythmLeads = 8;
            SingleLeadFd = true;
            FdCh1Lead = (int)STD_12_LEADS.LEAD_V4;
            FdCh2Lead = (int)STD_12_LEADS.LEAD_V5;
            FdCh3Lead = (int)STD_12_LEADS.LEAD_V6;
            GridColor = GRID_COLOR.BLACK;

            //Added for version 2
            Use6x2RhythmFormat = false;
            UseCustomLeadRhythmFormat = false;
            Use12Plus1LeadRhythmFormat = true;
            RhythmStrip10Seconds = true;
            RhythmStrip30Seconds = false;
            RhythmStripContinuous = false;
            ShowAvgBeats = true;
            Rhythm12Plus1RhythmLead = 1;
            
            //Added for version 4
            SaveAndPrintEcg = true;

        }   //public ReportSettings()

        private ReportSettings(SerializationInfo info, StreamingContext context)
        {
            // The stored number drives the version branches below. m_Version keeps this older
            // value until GetObjectData stamps the current one.
            m_Version = info.GetInt32("m_Version");
            // Enum fields are read with GetValue and their type, matching the typed AddValue calls
            // in GetObjectData.
            RestingEcgFormat = (RESTING_ECG_FORMAT)info.GetValue("RestingEcgFormat",
                typeof(RESTING_ECG_FORMAT));
            RestingLeadGroup = (RESTING_LEAD_GROUPS)info.GetValue("RestingLeadGroup",
                typeof(RESTING_LEAD_GROUPS));
            TwelvePlusOneRhythmLead = info.GetInt32("TwelvePlusOneRhythmLead");
            RhythmLeads = info.GetInt32("RhythmLeads");
            SingleLeadFd = info.GetBoolean("SingleLeadFd");
            FdCh1Lead = info.GetInt32("FdCh1Lead");
            FdCh2Lead = info.GetInt32("FdCh2Lead");
            FdCh3Lead = info.GetInt32("FdCh3Lead");
            GridColor = (GRID_COLOR)info.GetValue("GridColor", typeof(GRID_COLOR));

            //New for version 4
            if (m_Version >= 4)
            {
                // Data older than version 4 gets true, the same as the default constructor.
                SaveAndPrintEcg = info.GetBoolean("SaveAndPrintEcg");
            }
            else
            {
                SaveAndPrintEcg = true;
            }
            //New for version 3
            if (m_Version >= 3)
            {
                // Version 3 and later store the rhythm format flags directly, so the version 2
                // mapping below is skipped for them.
                UseCustomLeadRhythmFormat = info.GetBoolean("UseCustomLeadRhythmFormat");
                Use12Plus1LeadRhythmFormat = info.GetBoolean("Use12Plus1LeadRhythmFormat");
                RhythmStrip10Seconds = info.GetBoolean("RhythmStrip10Seconds");
                RhythmStrip30Seconds = info.GetBoolean("RhythmStrip30Seconds");
                RhythmStripContinuous = info.GetBoolean("RhythmStripContinuous");
                Rhythm12Plus1RhythmLead = info.GetInt32("Rhythm12Plus1RhythmLead");
            }
            else
            {
                // The two format flags are left unset here on purpose; the version 2 block below
                // fills them, so it must run after this one.
                RhythmStrip10Seconds = true;
                RhythmStrip30Seconds = false;
                RhythmStripContinuous = false;
                Rhythm12Plus1RhythmLead = 1;
            }
            //New for version 2
            if (m_Version >= 2)
            {
                Use6x2RhythmFormat = info.GetBoolean("Use6x2RhythmFormat");
                // Example: version 2 data with Use6x2RhythmFormat true leaves both newer format
                // flags false. With it false, the custom lead format is chosen instead.
                if (m_Version == 2)
                {
                    if (Use6x2RhythmFormat)
                    {
                        UseCustomLeadRhythmFormat = false;
                        Use12Plus1LeadRhythmFormat = false;
                    }
                    else
                    {
                        UseCustomLeadRhythmFormat = true;
                        Use12Plus1LeadRhythmFormat = false;
                    }
                }
                ShowAvgBeats = info.GetBoolean("ShowAvgBeats");
            }
            else
            {
                // Version 1 data had none of these keys, so it is given the custom lead rhythm
                // format with average beats shown.
                Use6x2RhythmFormat = false;
                UseCustomLeadRhythmFormat = true;
                Use12Plus1LeadRhythmFormat = false;
                ShowAvgBeats = true;
            }
        }   //private Report Settings(SerializationInfo info, StreamingContext context)

        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // Stamped before writing, so an object loaded from version 1 data is saved as version
            // 4 with every key present.
            m_Version = ReportSettingsVERSION;
            info.AddValue("m_Version", m_Version);
            info.AddValue("RestingEcgFormat", (object)RestingEcgFormat,
                typeof(RESTING_ECG_FORMAT));
            info.AddValue("RestingLeadGroup", RestingLeadGroup,
                typeof(RESTING_LEAD_GROUPS));
            info.AddValue("TwelvePlusOneRhythmLead", TwelvePlusOneRhythmLead);
            info.AddValue("RhythmLeads", RhythmLeads);
            info.AddValue("SingleLeadFd", SingleLeadFd);
            info.AddValue("FdCh1Lead", FdCh1Lead);
            info.AddValue("FdCh2Lead", FdCh2Lead);
            info.AddValue("FdCh3Lead", FdCh3Lead);
            info.AddValue("GridColor", (object)GridColor, typeof(GRID_COLOR));

            //New for version 2
            info.AddValue("Use6x2RhythmFormat", Use6x2RhythmFormat);
            info.AddValue("ShowAvgBeats", ShowAvgBeats);
            //New for version 3
            info.AddValue("UseCustomLeadRhythmFormat", UseCustomLeadRhythmFormat);
            info.AddValue("Use12Plus1LeadRhythmFormat", Use12Plus1LeadRhythmFormat);
            info.AddValue("RhythmStrip10Seconds", RhythmStrip10Seconds);
            info.AddValue("RhythmStrip30Seconds", RhythmStrip30Seconds);
            info.AddValue("RhythmStripContinuous", RhythmStripContinuous);
            info.AddValue("Rhythm12Plus1RhythmLead", Rhythm12Plus1RhythmLead);
            //New for version 4
            info.AddValue("SaveAndPrintEcg", SaveAndPrintEcg);

        }   //public void GetObjectData(SerializationInfo info, StreamingContext context)

    }   //internal class ReportSettings : ISerializable
}
