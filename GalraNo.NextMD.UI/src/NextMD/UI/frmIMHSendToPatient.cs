/*
 * Lets the user pick one patient and check one or more forms in a tree, then on OK saves and
 * exports one questionnaire record per checked item and audits each send. The tree is filled on
 * load. The patient comes either from the selector's SelectionChange event or from the Patient
 * property, and both paths enable OK.
 */
using System;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.InstantMedicalHistory;

namespace GalraNo.NextMD.UI
{
    internal partial class frmIMHSendToPatient : FormBase
    {
        /// <summary>
        /// First selected person id, or empty when none is selected.
        /// </summary>
        private string m_Patient;

        public frmIMHSendToPatient()
        {
            InitializeComponent();
            // The OK handler later reads the tree's checked items through CheckedTextItms.
            m_ocxIMH.CheckMode = true;

            m_ocxPatientSelector.Anchor = AnchorStyles.Left | AnchorStyles.Right;
            m_ocxPatientSelector.HideSelect = true;
            m_ocxPatientSelector.SelectionChange += m_ocxPatientSelector_SelectionChange;
        }

        internal bool PreventPatientSelection
        {
            // Write-only property; true disables the selector so the caller's patient stays fixed.
            set { m_ocxPatientSelector.Enabled = !value; }
        }

        private void m_ocxPatientSelector_SelectionChange(object sender, EventArgs e)
        {
            m_Patient = m_ocxPatientSelector.SelectedPersonIds == null || m_ocxPatientSelector.SelectedPersonIds.Count == 0
                ? string.Empty
                : m_ocxPatientSelector.SelectedPersonIds[0];

            // OK stays enabled only while a person is selected, because the OK handler reads
            // SelectedPersonIds[0].
            m_btnOK.Enabled = m_ocxPatientSelector.SelectedPersonIds != null && m_ocxPatientSelector.SelectedPersonIds.Count > 0;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            m_ocxIMH.Populate();
        }

        private void m_btnOK_Click(object sender, EventArgs e)
        {
            try
            {
                if (m_ocxIMH.CheckedTextItms == null)
                {
                    MessageBox.Show("Please select at least one item to send.");
                    return;
                }
                // One connection serves every checked item.
                using (var db = new ClientDatabaseConnection())
                {
                    foreach(var item in m_ocxIMH.CheckedTextItms)
                    {
                        var wqc = new NGWebQuestionnaireState();
                        wqc.NXPatientID = m_ocxPatientSelector.SelectedPersonIds[0];
                        wqc.Complaint = item;
                        // The new GUID is the record's id and is also passed to the audit call.
                        wqc.Id = Guid.NewGuid().ToString();

                        wqc.PracticeID = Session.CurrentPracticeEmrId;
                        wqc.LocationId = Session.CurrentEmrLocationId;
                        wqc.ProviderId = Session.CurrentEmrProviderId;
                        wqc.NXPracticeID = Session.CurrentPractice.Id;

                        // Save runs before Export for each item, on the same connection.
                        wqc.Save(db, Session.CurrentUser);
                        wqc.Export(db, Session.CurrentUser);

                        GalraNo.GaldaRel.Auditing.Audit.GetInstance().IMHFormSent(wqc.Id, wqc.NXPatientID, null);
                    }
                }
                // Reached only after all items are processed; on an exception the handler reports
                // it and the form stays open.
                Close();
            }
            catch (Exception ex)
            { ExceptionHandler.HandleException(ex); }
        }

        public string Patient
        {
            get { return m_Patient; }
            set
            {
                m_Patient = value;
                // Replaces any selection with this single id and enables OK without checking the
                // value.
                m_ocxPatientSelector.SelectedPersonIds.Clear();
                m_ocxPatientSelector.SelectedPersonIds.Add(m_Patient);
                m_btnOK.Enabled = true;
            }
        }

        /// <summary>
        /// Passes straight through to the tree; the designer starts it at -1.
        /// </summary>
        public int SelectedFormId
        {
            get { return m_ocxIMH.SelectedId; }
            set { m_ocxIMH.SelectedId = value; }
        }

        private void m_btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
