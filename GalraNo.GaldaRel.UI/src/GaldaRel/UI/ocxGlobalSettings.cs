/*
 * Edits two yes/no options, including the patient diagnosis and including care guidelines, through
 * two pairs of radio buttons. The choices are held in two bool fields. Assigning CurrentInfo
 * pushes a config into the radio buttons and the fields, and remembers its DSN entry. The radio
 * buttons' Click handlers then keep the fields in step with the Yes buttons. Reading CurrentInfo
 * builds a fresh GlobalOptionsConfig from the stored DSN entry and the two fields.
 */
using System;
using System.Windows.Forms;

using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.ClientObjects;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Contracts;

using GalraNo.Core.Exceptions;
using GalraNo.Core.Resources;

namespace GalraNo.GaldaRel.UI
{
    public partial class ocxGlobalSettings : UserControl
    {
        private OdbcDataSource m_DBName = null;
        private bool m_IncludePatientDiagnosis = false;
        private bool m_IncludeCareGuideLines = false;


        public ocxGlobalSettings()
        {
            InitializeComponent();
        }

        public bool IncludePatientDiagnosis
        {
            get { return m_IncludePatientDiagnosis; }
            // Setting this changes only the stored value and leaves the radio buttons as they are;
            // only the CurrentInfo setter updates both.
            set { m_IncludePatientDiagnosis = value; }
        }

        public bool IncludeCareGuideLines
        {
            get { return m_IncludeCareGuideLines; }
            set { m_IncludeCareGuideLines = value; }
        }

        public GlobalOptionsConfig CurrentInfo
        {
            get
            {
                // A new object is built on every read, so later changes to the control never reach
                // a config that was already returned. m_DBName stays null until a non-null config
                // has been assigned.
                GalraNo.GaldaRel.GlobalOptionsConfig oInfo = new GlobalOptionsConfig(m_DBName, "DEFAULT");
                oInfo.IncludePatientDiagnosis = m_IncludePatientDiagnosis;
                oInfo.IncludeCareGuideLines = m_IncludeCareGuideLines;
                return oInfo;

            }
            set
            {
                // A null config shows both options as No and returns early, without touching the
                // bool fields or m_DBName.
                if (value == null)
                {
                    m_rdDiagnosisNo.Checked = m_rdGuidelinesNo.Checked = true;
                    m_rdDiagnosisYes.Checked = m_rdGuidelinesYes.Checked = false;
                    return;
                }

                GalraNo.GaldaRel.GlobalOptionsConfig oInfo = (GalraNo.GaldaRel.GlobalOptionsConfig)value;

                if (oInfo.IncludePatientDiagnosis == true)
                {
                    m_rdDiagnosisYes.Checked = true;
                    m_IncludePatientDiagnosis = true;
                }
                else
                {
                    m_rdDiagnosisNo.Checked = true;
                    m_IncludePatientDiagnosis = false;
                }

                if (oInfo.IncludeCareGuideLines == true)
                {
                    m_rdGuidelinesYes.Checked = true;
                    m_IncludeCareGuideLines = true;
                }
                else
                {
                    m_rdGuidelinesNo.Checked = true;
                    m_IncludeCareGuideLines = false;
                }
                // The DSN entry is kept only so that the getter can pass it back into the next
                // GlobalOptionsConfig.
                m_DBName = oInfo.DSNEntry;


            }

        }

        private void PatientDiagnosis_Click(object sender, EventArgs e)
        {
            // Both the Yes and No buttons of the pair raise this handler, and the pair shares one
            // panel, so only one is checked at a time. Reading Yes is therefore enough to cover
            // both clicks.
            if (m_rdDiagnosisYes.Checked)
                m_IncludePatientDiagnosis = true;
            else
                m_IncludePatientDiagnosis = false;
        }

        private void CareGuidelines_Click(object sender, EventArgs e)
        {
            if (m_rdGuidelinesYes.Checked)
                m_IncludeCareGuideLines = true;
            else
                m_IncludeCareGuideLines = false;
        }




    }
}
