using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>Picks the encounter of the patient that an item is added to; SelectedItem is the encounter picked.</summary>
    internal class frmAddMsgToEncounter : FormBase
    {
        private readonly ListBox m_lstEncounters = new ListBox();
        private readonly Button m_btnOK = new Button();
        private readonly Button m_btnCancel = new Button();

        public frmAddMsgToEncounter()
        {
            Text = "Add to Encounter";
            Name = "frmAddMsgToEncounter";
            ClientSize = new System.Drawing.Size(360, 260);
            StartPosition = FormStartPosition.CenterParent;
            m_lstEncounters.SetBounds(8, 8, 344, 208);
            m_lstEncounters.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            m_lstEncounters.SelectedIndexChanged += (s, e) => m_btnOK.Enabled = m_lstEncounters.SelectedItem != null;
            m_btnOK.Text = "OK";
            m_btnOK.Enabled = false;
            m_btnOK.DialogResult = DialogResult.OK;
            m_btnOK.SetBounds(196, 226, 75, 25);
            m_btnOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            m_btnCancel.Text = "Cancel";
            m_btnCancel.DialogResult = DialogResult.Cancel;
            m_btnCancel.SetBounds(277, 226, 75, 25);
            m_btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            Controls.AddRange(new Control[] { m_lstEncounters, m_btnOK, m_btnCancel });
            AcceptButton = m_btnOK;
            CancelButton = m_btnCancel;
        }

        public string PatientId { get; set; }

        public string PracticeId { get; set; }

        /// <summary>The encounter picked; null until one is.</summary>
        public PatientEncounter SelectedItem
        {
            get { return (m_lstEncounters.SelectedItem as EncounterItem)?.Encounter; }
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (DesignMode || string.IsNullOrEmpty(PatientId))
                return;
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                PatientEncounterCollection encounters = new PatientEncounterCollection(cdb, PatientId, PracticeId);
                encounters.SortByEncounterDate(System.ComponentModel.ListSortDirection.Descending);
                foreach (PatientEncounter encounter in encounters)
                    m_lstEncounters.Items.Add(new EncounterItem(encounter));
            }
        }

        private sealed class EncounterItem
        {
            public EncounterItem(PatientEncounter encounter)
            {
                Encounter = encounter;
            }

            public PatientEncounter Encounter { get; }

            public override string ToString()
            {
                return Encounter.EncounterDateTime.ToString("g") + "  " + Encounter.Name;
            }
        }
    }
}
