using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.WebService.SNOMED.Client.Common;

namespace GalraNo.WebService.SNOMED.Client.Search
{
    /// <summary>
    /// The concepts the user has picked (the browser's answer to its caller). Double-click shows a concept again
    /// without a server call.
    /// </summary>
    public class SelectedConceptsForm : Form
    {
        public delegate void ConceptViewEventHandler(object sender, ConceptInfo cInfo);

        public event ConceptViewEventHandler ConceptViewEvent;

        private readonly ListView _selectedListView = new ListView();

        public SelectedConceptsForm()
        {
            Text = "Selected Concepts";
            ClientSize = new Size(600, 160);
            ShowInTaskbar = false;
            _selectedListView.Dock = DockStyle.Fill;
            _selectedListView.View = View.Details;
            _selectedListView.FullRowSelect = true;
            _selectedListView.Columns.Add("Name", 400, HorizontalAlignment.Left);
            _selectedListView.Columns.Add("Code", 160, HorizontalAlignment.Left);
            _selectedListView.DoubleClick += new EventHandler(this.OnView);
            Controls.Add(_selectedListView);
        }

        public bool ContainsConcept(int iConceptId, int iNamespaceId)
        {
            return Find(iConceptId, iNamespaceId) != null;
        }

        /// <summary>Adds the concept once; a template's concepts are marked as such.</summary>
        public void AddConcept(ConceptInfo cInfo, bool bTemplate)
        {
            if (cInfo == null || ContainsConcept(cInfo.Id, cInfo.NamespaceId))
                return;
            ListViewItem item = new ListViewItem(new string[] { cInfo.Name, cInfo.Code }, 0);
            item.Tag = cInfo;
            if (bTemplate)
                item.ForeColor = SystemColors.GrayText;
            _selectedListView.Items.Add(item);
        }

        public void RemoveConcept(int iConceptId, int iNamespaceId)
        {
            ListViewItem item = Find(iConceptId, iNamespaceId);
            if (item != null)
                _selectedListView.Items.Remove(item);
        }

        public ConceptInfo[] GetSelectedConcepts()
        {
            ArrayList concepts = new ArrayList();
            foreach (ListViewItem item in _selectedListView.Items)
                concepts.Add(item.Tag);
            return (ConceptInfo[])concepts.ToArray(typeof(ConceptInfo));
        }

        private ListViewItem Find(int iConceptId, int iNamespaceId)
        {
            foreach (ListViewItem item in _selectedListView.Items)
            {
                ConceptInfo cInfo = (ConceptInfo)item.Tag;
                if (cInfo.Id == iConceptId && cInfo.NamespaceId == iNamespaceId)
                    return item;
            }
            return null;
        }

        private void OnView(object sender, EventArgs e)
        {
            if (_selectedListView.SelectedItems.Count > 0 && ConceptViewEvent != null)
                ConceptViewEvent(this, (ConceptInfo)_selectedListView.SelectedItems[0].Tag);
        }
    }
}
