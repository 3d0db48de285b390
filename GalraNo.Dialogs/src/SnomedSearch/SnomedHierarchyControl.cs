/*
 * Shows a SNOMED concept as a tree and reports which node the user picks. A LoadTree overload
 * records the concept id and fully specified name, plus the source grid row in one overload, then
 * adds a root with eight fixed children and expands them. Tree selection changes are forwarded to
 * event subscribers, and SnomedDataRow writes the selected node's text back into the stored row.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.DataAccess;
using GalraNo.BusinessEntity;
using GalraNo.Shared;
using Infragistics.Win.UltraWinTree;

namespace GalraNo.Dialogs.SnomedSearch
{
    public partial class SnomedHierarchyControl : UserControl
    {
        /// <summary>
        /// Set only by the row overload of LoadTree; it stays null after the string overload or
        /// ClearTree, so SnomedDataRow returns null then.
        /// </summary>
        private DataGridViewRow mSnomedRow = null;
        private string mConceptId = string.Empty;
        private string mFullySpecifiedName = string.Empty;

        public string ConceptId
        {
            get { return mConceptId; }
        }

        public string Description
        {
            get
            {
                // The tree allows single selection, so the first selected node is the whole
                // selection.
                if (ultraTree1.SelectedNodes.Count > 0)
                    return this.ultraTree1.SelectedNodes[0].Text;
                else
                    return string.Empty;
            }
        }

        public string FullySpecifiedName { get { return mFullySpecifiedName; } }

        public DataGridViewRow SnomedDataRow
        {
            get
            {
                // Reading this property overwrites the row's Description cell, with an empty
                // string when no node is selected.
                if (mSnomedRow != null)
                {
                    mSnomedRow.Cells["Description"].Value = this.Description;
                }
                return mSnomedRow;
            }
        }

        public int SelectedCount { get { return this.ultraTree1.SelectedNodes.Count; } }

        public delegate void OnSelectedChangedHandler(object sender, System.EventArgs e);
        /// <summary>
        /// The custom accessors combine handlers into this delegate, which is null while nobody
        /// subscribes.
        /// </summary>
        private OnSelectedChangedHandler en = null;

        public event OnSelectedChangedHandler OnHierarchySelectedChangedHandler
        {
            add { en = (OnSelectedChangedHandler)System.Delegate.Combine(en, value); }
            remove { en = (OnSelectedChangedHandler)System.Delegate.Remove(en, value); }
        }

        public SnomedHierarchyControl()
        {
            InitializeComponent();
        }

        public void ClearTree()
        {
            mConceptId = string.Empty;
            mFullySpecifiedName = string.Empty;
            mSnomedRow = null;
            this.ultraTree1.Nodes.Clear();
        }

        /// <summary>
        /// Nodes are appended, so call ClearTree before loading another concept or a second root
        /// appears.
        /// </summary>
        public void LoadTree(string conceptId, string fullySpecifiedName)
        {
            ultraTree1.FullRowSelect = true;            
            ultraTree1.Override.MaxLabelWidth = ultraTree1.Width;
            mConceptId = conceptId;
            mFullySpecifiedName = fullySpecifiedName;

            // The concept id is the node key, while the literal "Description" is the shown text.
            UltraTreeNode root = ultraTree1.Nodes.Add(conceptId, "Description");
            root.Nodes.Add("Child1", "Child1");
            root.Nodes.Add("Child2", "Child2");
            root.Nodes.Add("Child3", "Child3");
            root.Nodes.Add("Child4", "Child4");
            root.Nodes.Add("Child5", "Child5");
            root.Nodes.Add("Child6", "Child6");
            root.Nodes.Add("Child7", "Child7");
            root.Nodes.Add("Child8", "Child8");

            this.ultraTree1.ExpandAll();
        }

        public void LoadTree(DataGridViewRow row)
        {
            ultraTree1.FullRowSelect = true;
            ultraTree1.Override.MaxLabelWidth = ultraTree1.Width;
            // Both cells must hold non-null values, or ToString throws.
            mConceptId = row.Cells["ConceptId"].Value.ToString();
            mFullySpecifiedName = row.Cells["FullySpecifiedName"].Value.ToString();
            mSnomedRow = row;

            UltraTreeNode root = ultraTree1.Nodes.Add(mConceptId);
            root.Nodes.Add("Child1", "Child1");
            root.Nodes.Add("Child2", "Child2");
            root.Nodes.Add("Child3", "Child3");
            root.Nodes.Add("Child4", "Child4");
            root.Nodes.Add("Child5", "Child5");
            root.Nodes.Add("Child6", "Child6");
            root.Nodes.Add("Child7", "Child7");
            root.Nodes.Add("Child8", "Child8");

            this.ultraTree1.ExpandAll();
        }

        private void ultraTree1_AfterSelect(object sender, SelectEventArgs e)
        {
            // Forwards the tree as sender and the SelectEventArgs unchanged.
            if (en != null)
                en(sender, e);
        }
    }
}
