using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.WebService.SNOMED.Client.Common;

namespace GalraNo.WebService.SNOMED.Client.Search
{
    /// <summary>
    /// The browser's search results pane: one row per concept found. Double-click shows the concept, the context menu
    /// adds it to the selected concepts.
    /// </summary>
    public class SearchResultsForm : Form
    {
        public delegate void ConceptSelectedEventHandler(object sender, int iNamespaceId, int iConceptId);
        public delegate void ConceptAddEventHandler(object sender, int iNamespaceId, int iConceptId);

        public event ConceptSelectedEventHandler ConceptSelectedEvent;
        public event ConceptAddEventHandler ConceptAddEvent;

        private readonly ListView _resultsListView = new ListView();

        public SearchResultsForm()
        {
            Text = "Search Results";
            ClientSize = new Size(600, 160);
            ShowInTaskbar = false;
            _resultsListView.Dock = DockStyle.Fill;
            _resultsListView.View = View.Details;
            _resultsListView.FullRowSelect = true;
            _resultsListView.HideSelection = false;
            _resultsListView.Columns.Add("Name", 400, HorizontalAlignment.Left);
            _resultsListView.Columns.Add("Namespace", 160, HorizontalAlignment.Left);
            _resultsListView.DoubleClick += new EventHandler(this.OnSelect);
            _resultsListView.ContextMenu = new ContextMenu(new MenuItem[]
            {
                new MenuItem("&Go To Concept", new EventHandler(this.OnSelect)),
                new MenuItem("&Add To Selected Concepts", new EventHandler(this.OnAdd))
            });
            Controls.Add(_resultsListView);
        }

        /// <summary>The rows shown: [0] name, [1] concept id, [2] namespace id.</summary>
        public ListView.ListViewItemCollection Results
        {
            get { return _resultsListView.Items; }
        }

        public void ClearResults()
        {
            _resultsListView.Items.Clear();
        }

        /// <summary>Adds one row per concept ([0] name, [1] concept id, [2] namespace id).</summary>
        public void AddConceptResult(string[][] concepts)
        {
            _resultsListView.BeginUpdate();
            foreach (string[] concept in concepts)
            {
                ListViewItem item = new ListViewItem(new string[] { concept[0], NamespaceName(concept[2]) }, 0);
                item.Tag = concept;
                _resultsListView.Items.Add(item);
            }
            _resultsListView.EndUpdate();
        }

        private static string NamespaceName(string namespaceId)
        {
            if (GlobalSettings.NamespaceIdMapping != null && GlobalSettings.NamespaceIdMapping.ContainsKey(namespaceId))
                return ((string[])GlobalSettings.NamespaceIdMapping[namespaceId])[0];
            return namespaceId;
        }

        private void OnSelect(object sender, EventArgs e)
        {
            if (_resultsListView.SelectedItems.Count == 0 || ConceptSelectedEvent == null)
                return;
            string[] concept = (string[])_resultsListView.SelectedItems[0].Tag;
            ConceptSelectedEvent(this, Convert.ToInt32(concept[2]), Convert.ToInt32(concept[1]));
        }

        private void OnAdd(object sender, EventArgs e)
        {
            if (ConceptAddEvent == null)
                return;
            foreach (ListViewItem item in _resultsListView.SelectedItems)
            {
                string[] concept = (string[])item.Tag;
                ConceptAddEvent(this, Convert.ToInt32(concept[2]), Convert.ToInt32(concept[1]));
            }
        }
    }
}
