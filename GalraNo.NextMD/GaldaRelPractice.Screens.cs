using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    // What the practice screens read and set on a portal practice besides: its web settings and texts,
    // which portal services it offers and its statement preference.
    public partial class GaldaRelPractice
    {
        private GaldaRelPracticeWebSettingsCollection m_WebSettings;

        /// <summary>The practice's web settings (read on first use).</summary>
        public GaldaRelPracticeWebSettingsCollection WebSettings
        {
            get
            {
                if (m_WebSettings == null)
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                        m_WebSettings = new GaldaRelPracticeWebSettingsCollection(cdb, this);
                return m_WebSettings;
            }
            set { m_WebSettings = value; }
        }

        /// <summary>Whether the practice is on the portal (its GaldaRelEnabled).</summary>
        public bool NextMDEnabled { get { return GaldaRelEnabled; } set { GaldaRelEnabled = value; } }
        public bool AppointmentRequestEnabled { get; set; }
        public bool PatientInitiatedEnrollmentEnabled { get; set; }
        public string PatientInitiatedEnterpriseLink { get; set; }
        public string PatientInitiatedPracticeLink { get; set; }
        public NGPaperStatementPref PaperlessStmtOption { get; set; }

        /// <summary>Whether any patient of the practice has portal records (then the practice can't be removed).</summary>
        public bool HasPatientPortalRecords { get; set; }

        /// <summary>Reads the practice's web texts.</summary>
        public void LoadWebTexts(ClientDatabaseConnection cdb)
        {
            WebTexts = new GaldaRelPracticeWebTextCollection();
            foreach (GaldaRelPracticeWebTextItems item in System.Enum.GetValues(typeof(GaldaRelPracticeWebTextItems)))
                WebTexts.AddRange(new GaldaRelPracticeWebTextCollection(cdb, Id, item));
        }
    }
}
