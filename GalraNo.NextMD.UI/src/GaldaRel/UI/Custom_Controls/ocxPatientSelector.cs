using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.UI.Custom_Controls
{
    /// <summary>
    /// Picks one or more enrolled patients: the ids picked (SelectedPersonIds) are listed by name; the
    /// Select button adds the id typed beside it, and SelectionChange tells of each change.
    /// </summary>
    public class ocxPatientSelector : UserControl, System.ComponentModel.ISupportInitialize
    {
        // The designers of the forms that hold the control begin and end its initialization; it has nothing to defer.
        public void BeginInit() { }

        public void EndInit() { }

        private List<string> m_SelectedPersonIds = new List<string>();
        private ListBox m_lstPatients;
        private TextBox m_txtPersonId;
        private Button m_btnSelect;
        private bool m_ReadOnly;

        public event EventHandler SelectionChange;

        public ocxPatientSelector()
        {
            m_lstPatients = new ListBox();
            m_lstPatients.Name = "m_lstPatients";
            m_lstPatients.Dock = DockStyle.Fill;
            m_txtPersonId = new TextBox();
            m_txtPersonId.Name = "m_txtPersonId";
            m_txtPersonId.Dock = DockStyle.Top;
            m_btnSelect = new Button();
            m_btnSelect.Name = "m_btnSelect";
            m_btnSelect.Text = "Select";
            m_btnSelect.Dock = DockStyle.Right;
            m_btnSelect.Click += m_btnSelect_Click;
            Controls.Add(m_lstPatients);
            Controls.Add(m_txtPersonId);
            Controls.Add(m_btnSelect);
            Multiselect = true;
            EnrollStatus = string.Empty;
        }

        /// <summary>The ids of the patients picked.</summary>
        public List<string> SelectedPersonIds
        {
            get { return m_SelectedPersonIds; }
        }

        /// <summary>Enrollment statuses (comma separated codes) of the patients offered.</summary>
        public string EnrollStatus { get; set; }

        public bool Multiselect { get; set; }

        /// <summary>Whether a patient may be added or changed from the selector.</summary>
        public bool AddModifyPatient { get; set; }

        public bool HideSelect
        {
            get { return !m_btnSelect.Visible; }
            set { m_btnSelect.Visible = m_txtPersonId.Visible = !value; }
        }

        public bool ReadOnly
        {
            get { return m_ReadOnly; }
            set
            {
                m_ReadOnly = value;
                m_btnSelect.Enabled = m_txtPersonId.Enabled = !value;
            }
        }

        /// <summary>Forgets the patients picked.</summary>
        public void Clear()
        {
            m_SelectedPersonIds.Clear();
            Refresh();
            OnSelectionChange();
        }

        /// <summary>Lists the patients picked by name.</summary>
        public override void Refresh()
        {
            m_lstPatients.Items.Clear();
            foreach (string id in m_SelectedPersonIds)
            {
                GaldaRelPatient patient = GetPatient(id);
                m_lstPatients.Items.Add(patient == null ? id : patient.LastName + ", " + patient.FirstName);
            }
            base.Refresh();
        }

        /// <summary>The portal patient of a person id; null where no such person is enrolled.</summary>
        public GaldaRelPatient GetPatient(string personId)
        {
            if (string.IsNullOrEmpty(personId))
                return null;
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                NGWebPersonCollection persons = new NGWebPersonCollection(cdb, personId, false);
                if (persons.Count == 0)
                    return null;
                GaldaRelPatient patient = new GaldaRelPatient();
                patient.Id = persons[0].Id;
                patient.PersonId = persons[0].Id;
                patient.FirstName = persons[0].FirstName;
                patient.LastName = persons[0].LastName;
                return patient;
            }
        }

        private void m_btnSelect_Click(object sender, EventArgs e)
        {
            string id = m_txtPersonId.Text.Trim();
            if (id.Length == 0 || m_SelectedPersonIds.Contains(id))
                return;
            if (!Multiselect)
                m_SelectedPersonIds.Clear();
            m_SelectedPersonIds.Add(id);
            m_txtPersonId.Clear();
            Refresh();
            OnSelectionChange();
        }

        protected virtual void OnSelectionChange()
        {
            if (SelectionChange != null)
                SelectionChange(this, EventArgs.Empty);
        }
    }
}
