using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.WebService.SNOMED.Client.Common;

namespace GalraNo.WebService.SNOMED.Client.Search
{
    /// <summary>
    /// The concept tree pane: one root per namespace (its root concept), each node's children are its subconcepts,
    /// fetched from the server when the node is first opened. Double-click shows a concept, the context menu adds it.
    /// </summary>
    public class DTSNamespaceTreeForm : Form
    {
        public delegate void ConceptSelectedEventHandler(object sender, int iNamespaceId, int iConceptId);
        public delegate void ConceptAddEventHandler(object sender, int iNamespaceId, int iConceptId);

        public event ConceptSelectedEventHandler ConceptSelectedEvent;
        public event ConceptAddEventHandler ConceptAddEvent;

        private const string C_NOT_LOADED = "...";

        private readonly TreeView _conceptTreeView = new TreeView();
        private readonly NGSServerHelper _ngssHelper = new NGSServerHelper();

        public DTSNamespaceTreeForm()
        {
            Text = "Concept Tree Browser";
            ClientSize = new Size(212, 486);
            ShowInTaskbar = false;
            _conceptTreeView.Dock = DockStyle.Fill;
            _conceptTreeView.HideSelection = false;
            _conceptTreeView.BeforeExpand += new TreeViewCancelEventHandler(this.OnBeforeExpand);
            _conceptTreeView.DoubleClick += new EventHandler(this.OnSelect);
            _conceptTreeView.ContextMenu = new ContextMenu(new MenuItem[]
            {
                new MenuItem("&Go To Concept", new EventHandler(this.OnSelect)),
                new MenuItem("&Add To Selected Concepts", new EventHandler(this.OnAdd))
            });
            Controls.Add(_conceptTreeView);

            // Namespace rows: [0] name, [1] namespace id, [2] root concept id.
            if (GlobalSettings.NamespaceIdMapping != null)
            {
                foreach (string[] ns in GlobalSettings.NamespaceIdMapping.Values)
                    _conceptTreeView.Nodes.Add(NewNode(new string[] { ns[0], ns[2], ns[1] }));
            }
        }

        /// <summary>The tree's nodes; each node's tag is [0] name, [1] concept id, [2] namespace id.</summary>
        public TreeNodeCollection Nodes
        {
            get { return _conceptTreeView.Nodes; }
        }

        private static TreeNode NewNode(string[] concept)
        {
            TreeNode node = new TreeNode(concept[0]);
            node.Tag = concept;
            node.Nodes.Add(C_NOT_LOADED);
            return node;
        }

        private void OnBeforeExpand(object sender, TreeViewCancelEventArgs e)
        {
            LoadSubConcepts(e.Node);
        }

        /// <summary>Fills the node with its subconcepts the first time it opens.</summary>
        public void LoadSubConcepts(TreeNode node)
        {
            if (node.Nodes.Count != 1 || node.Nodes[0].Tag != null || node.Nodes[0].Text != C_NOT_LOADED)
                return;
            string[] concept = (string[])node.Tag;
            ConceptInfo cInfo = _ngssHelper.GetConceptInfo(Convert.ToInt32(concept[1]), Convert.ToInt32(concept[2]));
            node.Nodes.Clear();
            if (cInfo == null || cInfo.SubConcepts == null)
                return;
            foreach (string[] sub in cInfo.SubConcepts)
                node.Nodes.Add(NewNode(sub));
        }

        private void OnSelect(object sender, EventArgs e)
        {
            TreeNode node = _conceptTreeView.SelectedNode;
            if (node == null || node.Tag == null || ConceptSelectedEvent == null)
                return;
            string[] concept = (string[])node.Tag;
            ConceptSelectedEvent(this, Convert.ToInt32(concept[2]), Convert.ToInt32(concept[1]));
        }

        private void OnAdd(object sender, EventArgs e)
        {
            TreeNode node = _conceptTreeView.SelectedNode;
            if (node == null || node.Tag == null || ConceptAddEvent == null)
                return;
            string[] concept = (string[])node.Tag;
            ConceptAddEvent(this, Convert.ToInt32(concept[2]), Convert.ToInt32(concept[1]));
        }
    }
}
