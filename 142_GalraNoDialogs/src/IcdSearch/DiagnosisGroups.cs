using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace GalraNo.Dialogs.IcdSearch
{
    /// <summary>
    /// The tree beside the ICD search grid: all diagnoses, the patient's and chronic diagnoses,
    /// the legacy-code mapping, the favourite groups and the categories. Choosing a node raises the
    /// event that tells the search form which mode to search in.
    /// </summary>
    public class DiagnosisGroups : UserControl
    {
        public delegate void OnCategorySelectedHandler(object sender, CategorySelectedEventArgs e);
        public delegate void OnFavoriteSelectedHandler(object sender, FavoriteSelectedEventArgs e);
        public delegate void OnPatientDiagnosisSelectedHandler(object sender, EventArgs e);
        public delegate void OnChronicDiagnosisSelectedHandler(object sender, EventArgs e);
        public delegate void OnIcdLegacyMappingSelectedHandler(object sender, EventArgs e);
        public delegate void OnNewFavoriteGroupHandler(object sender, EventArgs e);
        public delegate void OnFavoriteDroppedHandler(object sender, EventArgs e);

        public event OnCategorySelectedHandler OnDiagnosisCategorySelected;
        public event OnFavoriteSelectedHandler OnDiagnosisFavoriteSelected;
        public event OnPatientDiagnosisSelectedHandler OnPatientDiagnosisSelected;
        public event OnChronicDiagnosisSelectedHandler OnChronicDiagnosisSelected;
        public event OnIcdLegacyMappingSelectedHandler OnIcdLegacyMappingSelected;
        public event OnNewFavoriteGroupHandler OnNewFavoriteGroup;
        public event OnFavoriteDroppedHandler OnFavoriteDropped;

        private const string AllDiagnosesKey = "_all";
        private const string PatientDiagnosesKey = "_patient";
        private const string ChronicDiagnosesKey = "_chronic";
        private const string LegacyMappingKey = "_legacy";
        private const string FavoritesKey = "_favorites";
        private const string CategoriesKey = "_categories";

        private readonly TreeView m_Tree;
        private readonly Dictionary<string, string> m_Favorites = new Dictionary<string, string>();
        private bool m_FavoriteExpanded = true;
        private bool m_CategoryExpanded = true;

        public DiagnosisGroups()
        {
            m_Tree = new TreeView();
            m_Tree.Dock = DockStyle.Fill;
            m_Tree.HideSelection = false;
            m_Tree.AfterSelect += Tree_AfterSelect;
            m_Tree.AfterExpand += Tree_AfterExpandCollapse;
            m_Tree.AfterCollapse += Tree_AfterExpandCollapse;
            this.Controls.Add(m_Tree);
        }

        public bool FavoriteExpanded
        {
            get { return m_FavoriteExpanded; }
            set { m_FavoriteExpanded = value; ApplyExpanded(FavoritesKey, value); }
        }

        public bool CategoryExpanded
        {
            get { return m_CategoryExpanded; }
            set { m_CategoryExpanded = value; ApplyExpanded(CategoriesKey, value); }
        }

        /// <summary>
        /// Builds the tree. The patient's groups are shown only when there is a patient; the
        /// legacy mapping node is selected when the form opens in mapping mode, else the given
        /// category (or all diagnoses).
        /// </summary>
        public void LoadTree(Guid providerId, string practiceId, int userId, string categoryId, bool showEpmCategories,
            bool icdMapping, string personId)
        {
            m_Tree.BeginUpdate();
            m_Tree.Nodes.Clear();
            m_Tree.Nodes.Add(AllDiagnosesKey, "All Diagnoses");
            if (!string.IsNullOrEmpty(personId))
            {
                m_Tree.Nodes.Add(PatientDiagnosesKey, "Patient Diagnoses");
                m_Tree.Nodes.Add(ChronicDiagnosesKey, "Chronic Diagnoses");
            }
            m_Tree.Nodes.Add(LegacyMappingKey, "ICD-9 Mapping");
            TreeNode favorites = m_Tree.Nodes.Add(FavoritesKey, "Favorites");
            foreach (KeyValuePair<string, string> favorite in m_Favorites)
                favorites.Nodes.Add(favorite.Key, favorite.Value).Tag = favorite.Key;
            m_Tree.Nodes.Add(CategoriesKey, "Categories");
            ApplyExpanded(FavoritesKey, m_FavoriteExpanded);
            ApplyExpanded(CategoriesKey, m_CategoryExpanded);
            m_Tree.EndUpdate();

            m_Tree.AfterSelect -= Tree_AfterSelect;
            if (icdMapping)
                m_Tree.SelectedNode = m_Tree.Nodes[LegacyMappingKey];
            else
                m_Tree.SelectedNode = m_Tree.Nodes[AllDiagnosesKey];
            m_Tree.AfterSelect += Tree_AfterSelect;
        }

        /// <summary>The favourite groups, id to name.</summary>
        public Dictionary<string, string> GetFavorites()
        {
            return new Dictionary<string, string>(m_Favorites);
        }

        public void AddToFavoriteGroup(string favoriteId, DataGridViewRow row)
        {
            if (OnFavoriteDropped != null)
                OnFavoriteDropped(this, EventArgs.Empty);
        }

        public void DeleteFromFavoriteGroup(string favoriteId, DataGridViewRow row)
        {
            if (OnFavoriteDropped != null)
                OnFavoriteDropped(this, EventArgs.Empty);
        }

        private void ApplyExpanded(string key, bool expanded)
        {
            if (m_Tree == null || !m_Tree.Nodes.ContainsKey(key))
                return;
            if (expanded)
                m_Tree.Nodes[key].Expand();
            else
                m_Tree.Nodes[key].Collapse();
        }

        private void Tree_AfterExpandCollapse(object sender, TreeViewEventArgs e)
        {
            if (e.Node.Name == FavoritesKey)
                m_FavoriteExpanded = e.Node.IsExpanded;
            else if (e.Node.Name == CategoriesKey)
                m_CategoryExpanded = e.Node.IsExpanded;
        }

        private void Tree_AfterSelect(object sender, TreeViewEventArgs e)
        {
            TreeNode node = e.Node;
            if (node == null)
                return;
            switch (node.Name)
            {
                case AllDiagnosesKey:
                    if (OnDiagnosisCategorySelected != null)
                        OnDiagnosisCategorySelected(this, new CategorySelectedEventArgs { CategoryId = string.Empty });
                    break;
                case PatientDiagnosesKey:
                    if (OnPatientDiagnosisSelected != null)
                        OnPatientDiagnosisSelected(this, EventArgs.Empty);
                    break;
                case ChronicDiagnosesKey:
                    if (OnChronicDiagnosisSelected != null)
                        OnChronicDiagnosisSelected(this, EventArgs.Empty);
                    break;
                case LegacyMappingKey:
                    if (OnIcdLegacyMappingSelected != null)
                        OnIcdLegacyMappingSelected(this, EventArgs.Empty);
                    break;
                case FavoritesKey:
                case CategoriesKey:
                    break;
                default:
                    if (node.Parent != null && node.Parent.Name == FavoritesKey)
                    {
                        if (OnDiagnosisFavoriteSelected != null)
                            OnDiagnosisFavoriteSelected(this, new FavoriteSelectedEventArgs { FavoriteId = (string)node.Tag });
                    }
                    else if (node.Parent != null && node.Parent.Name == CategoriesKey)
                    {
                        if (OnDiagnosisCategorySelected != null)
                            OnDiagnosisCategorySelected(this, new CategorySelectedEventArgs { CategoryId = (string)node.Tag });
                    }
                    break;
            }
        }
    }
}
