using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Model;
using GalraNo.EMR.Dialogs.Medications.Presenter;
using GalraNo.EMR.Dialogs.Medications.Service;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    /// <summary>
    /// Copies a medication list to other owners of the same kind: search the owners, pick one, and add the list's
    /// medications to the owner's list (or replace it).
    /// </summary>
    public class MedMaintCopyMedListView : Form, IMedMaintCopyMedListView
    {
        private readonly MedMaint_CopyMedListPresenter m_presenter;
        private readonly MedListTypeEnum m_listType;
        private readonly ComboBox cboSearch;
        private readonly Button btnSearch;
        private readonly ListView lvwOwners;
        private readonly CheckBox chkOverwrite;
        private readonly Button btnCopy;
        private readonly Button btnClose;

        public MedMaintCopyMedListView(AccessRights rights, IMedMaint_MedListModel modelMedList, MedListTypeEnum listType, int iUserId)
        {
            m_listType = listType;
            Text = "Copy Medication List";
            StartPosition = FormStartPosition.CenterParent;
            Size = new Size(520, 420);
            MinimizeBox = false;
            ShowInTaskbar = false;

            FlowLayoutPanel search = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 32 };
            cboSearch = new ComboBox { Width = 320 };
            btnSearch = new Button { Text = "Search" };
            search.Controls.Add(cboSearch);
            search.Controls.Add(btnSearch);
            lvwOwners = new ListView { View = System.Windows.Forms.View.Details, FullRowSelect = true, MultiSelect = false, HideSelection = false, Dock = DockStyle.Fill };
            lvwOwners.Columns.Add("Name", 220);
            lvwOwners.Columns.Add("Description", 260);
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            btnClose = new Button { Text = "Close", DialogResult = DialogResult.Cancel };
            btnCopy = new Button { Text = "Copy" };
            chkOverwrite = new CheckBox { Text = "Replace the target's list", AutoSize = true };
            buttons.Controls.Add(btnClose);
            buttons.Controls.Add(btnCopy);
            buttons.Controls.Add(chkOverwrite);
            Controls.Add(lvwOwners);
            Controls.Add(search);
            Controls.Add(buttons);
            CancelButton = btnClose;

            m_presenter = new MedMaint_CopyMedListPresenter(this, modelMedList, rights, iUserId);
            cboSearch.TextChanged += (s, e) => m_presenter.MedItemListSearchStringChanged(cboSearch.Text);
            btnSearch.Click += (s, e) => m_presenter.PerformItemListSearch();
            btnCopy.Click += btnCopy_Click;
        }

        public MedListTypeEnum ListType
        {
            get { return m_listType; }
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            m_presenter.Initialize();
        }

        public void SetListOwnerSearchedStrings(List<string> lst)
        {
            cboSearch.Items.Clear();
            cboSearch.Items.AddRange(lst.ToArray());
        }

        public void UpdateListOwnerSearchResults(List<IMedicationListOwner> lst)
        {
            lvwOwners.Items.Clear();
            foreach (IMedicationListOwner owner in lst)
                lvwOwners.Items.Add(new ListViewItem(new[] { owner.Name, (owner.Description ?? string.Empty).Replace(Environment.NewLine, ", ") }) { Tag = owner });
        }

        public bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Hand)
        {
            MessageBox.Show(sMessage, sCaption, MessageBoxButtons.OK, Image);
            return true;
        }

        private void btnCopy_Click(object sender, EventArgs e)
        {
            if (lvwOwners.SelectedItems.Count == 0)
            {
                ShowMessageToUser("Please select the list to copy to.", Text, MessageBoxIcon.Information);
                return;
            }
            IMedicationListOwner owner = (IMedicationListOwner)lvwOwners.SelectedItems[0].Tag;
            m_presenter.CopyToList(m_presenter.GetTargetList(owner.Id), chkOverwrite.Checked);
        }
    }
}
