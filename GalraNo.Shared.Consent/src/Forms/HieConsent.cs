using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Shared.Consent.BusinessObjects;
using GalraNo.Shared.Consent.Contracts;
using GalraNo.Shared.Consent.Presenters;

namespace GalraNo.Shared.Consent.Forms
{
    /// <summary>
    /// The patient's HIE consents (opened from the person screen, 094): the list that
    /// HieConsentPresenter loads for the person, with the selected consent deleted on request.
    /// </summary>
    public class HieConsent : Form, IHieConsentView
    {
        private readonly IHieConsentPresenter presenter;
        private readonly DataGridView grdConsents = new DataGridView();
        private readonly Button cmdDelete = new Button();
        private readonly Button cmdClose = new Button();
        private List<HieConsentDto> patientConsents = new List<HieConsentDto>();

        public HieConsent(string enterpriseId, string practiceId, string externalSystemId, Guid personId)
        {
            Text = "HIE Consent";
            Width = 640;
            Height = 360;
            StartPosition = FormStartPosition.CenterParent;

            grdConsents.Dock = DockStyle.Top;
            grdConsents.Height = 270;
            grdConsents.ReadOnly = true;
            grdConsents.AllowUserToAddRows = false;
            grdConsents.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            grdConsents.MultiSelect = false;
            grdConsents.AutoGenerateColumns = false;
            AddColumn("ExternalSystemName", "External System");
            AddColumn("Policy", "Policy");
            AddColumn("PermissionDisplayName", "Permission");
            AddColumn("LastUpdated", "Last Updated");

            cmdDelete.Text = "&Delete";
            cmdDelete.SetBounds(440, 285, 80, 25);
            cmdDelete.Click += cmdDelete_Click;
            cmdClose.Text = "&Close";
            cmdClose.SetBounds(530, 285, 80, 25);
            cmdClose.Click += (s, e) => Close();
            Controls.AddRange(new Control[] { grdConsents, cmdDelete, cmdClose });

            presenter = new HieConsentPresenter(this, enterpriseId, practiceId, externalSystemId, personId);
            Load += (s, e) => presenter.LoadPatientConsents();
        }

        public List<HieConsentDto> PatientConsents
        {
            get { return patientConsents; }
            set
            {
                patientConsents = value ?? new List<HieConsentDto>();
                grdConsents.DataSource = null;
                grdConsents.DataSource = patientConsents;
            }
        }

        private void AddColumn(string property, string header)
        {
            grdConsents.Columns.Add(new DataGridViewTextBoxColumn { DataPropertyName = property, HeaderText = header, Width = 145 });
        }

        // Deletes the selected consent, then reloads the list from the database.
        private void cmdDelete_Click(object sender, EventArgs e)
        {
            if (grdConsents.CurrentRow == null) return;
            presenter.DeletePatientConsent(patientConsents[grdConsents.CurrentRow.Index]);
            presenter.LoadPatientConsents();
        }
    }
}
