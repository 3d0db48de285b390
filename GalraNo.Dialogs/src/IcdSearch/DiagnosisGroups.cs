using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Dialogs.IcdSearch
{
    /// <summary>
    /// The tree beside the ICD search grid: all diagnoses, the patient's and chronic diagnoses,
    /// the legacy-code mapping, the favourite groups and the categories. Choosing a node raises the
    /// event that tells the search form which mode to search in. The favourite groups are the
    /// user's of the practice (icd_favorite_mstr) and hold codes (icd_favorite_xref): a group is
    /// made from the Favorites node's menu and named in the tree, and a code is added by the
    /// grid's menu or by dropping its row on the group.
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
        private const string NewFavoriteKey = "_newfavorite";

        private readonly TreeView m_Tree;
        private readonly Dictionary<string, string> m_Favorites = new Dictionary<string, string>();
        private bool m_FavoriteExpanded = true;
        private bool m_CategoryExpanded = true;
        private readonly ContextMenuStrip m_FavoritesMenu;
        private string m_PracticeId;
        private int m_UserId;

        public DiagnosisGroups()
        {
            m_Tree = new TreeView();
            m_Tree.Dock = DockStyle.Fill;
            m_Tree.HideSelection = false;
            m_Tree.AfterSelect += Tree_AfterSelect;
            m_Tree.AfterExpand += Tree_AfterExpandCollapse;
            m_Tree.AfterCollapse += Tree_AfterExpandCollapse;
            m_Tree.LabelEdit = true;
            m_Tree.BeforeLabelEdit += Tree_BeforeLabelEdit;
            m_Tree.AfterLabelEdit += Tree_AfterLabelEdit;
            m_Tree.AllowDrop = true;
            m_Tree.DragOver += Tree_DragOver;
            m_Tree.DragDrop += Tree_DragDrop;
            m_FavoritesMenu = new ContextMenuStrip();
            m_FavoritesMenu.Items.Add("New Favorite Group", null, NewFavoriteGroup_Click);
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
            m_PracticeId = practiceId;
            m_UserId = userId;
            LoadFavorites();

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
            favorites.ContextMenuStrip = m_FavoritesMenu;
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

        /// <summary>Adds the row's code to the group (once).</summary>
        public void AddToFavoriteGroup(string favoriteId, DataGridViewRow row)
        {
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartParam[] key = { new SmartParam("@favorite_id", new Guid(favoriteId)), new SmartParam("@icd_code", IcdCode(row)) };
                if (db.ExecuteSmartValue("SELECT COUNT(*) FROM icd_favorite_xref WHERE favorite_id = @favorite_id AND icd_code = @icd_code", key).GetInt32() == 0)
                    db.ExecuteNonQuery("INSERT INTO icd_favorite_xref (favorite_id, icd_code) VALUES (@favorite_id, @icd_code)", key);
            }
            if (OnFavoriteDropped != null)
                OnFavoriteDropped(this, EventArgs.Empty);
        }

        public void DeleteFromFavoriteGroup(string favoriteId, DataGridViewRow row)
        {
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery("DELETE FROM icd_favorite_xref WHERE favorite_id = @favorite_id AND icd_code = @icd_code",
                    new SmartParam("@favorite_id", new Guid(favoriteId)), new SmartParam("@icd_code", IcdCode(row)));
            }
            if (OnFavoriteDropped != null)
                OnFavoriteDropped(this, EventArgs.Empty);
        }

        /// <summary>The code of a search grid's row (its ICDCode column, bound or copied).</summary>
        private static string IcdCode(DataGridViewRow row)
        {
            return Convert.ToString(row.Cells["ICDCode"].Value);
        }

        /// <summary>The user's favourite groups of the practice, by name.</summary>
        private void LoadFavorites()
        {
            m_Favorites.Clear();
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable groups = new SmartDataTable("SELECT favorite_id, favorite_name FROM icd_favorite_mstr WHERE practice_id = @practice_id "
                + "AND user_id = @user_id ORDER BY favorite_name", db, true, new SmartParam("@practice_id", m_PracticeId), new SmartParam("@user_id", m_UserId)))
            {
                foreach (SmartRow group in groups)
                    m_Favorites[group["favorite_id"].GetString()] = group["favorite_name"].GetString();
            }
        }

        private void NewFavoriteGroup_Click(object sender, EventArgs e)
        {
            TreeNode favorites = m_Tree.Nodes[FavoritesKey];
            TreeNode group = favorites.Nodes.Add(NewFavoriteKey, "New Group");
            favorites.Expand();
            group.BeginEdit();
        }

        /// <summary>Only a new group is named in the tree.</summary>
        private void Tree_BeforeLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            e.CancelEdit = e.Node.Name != NewFavoriteKey;
        }

        /// <summary>The new group is stored under the name given; without a name it is dropped.</summary>
        private void Tree_AfterLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            if (e.Node.Name != NewFavoriteKey)
                return;
            string name = e.Label == null ? e.Node.Text : e.Label.Trim();
            if (name.Length == 0)
            {
                e.CancelEdit = true;
                e.Node.Remove();
                return;
            }
            Guid favoriteId = Guid.NewGuid();
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery("INSERT INTO icd_favorite_mstr (favorite_id, practice_id, user_id, favorite_name, created_by, create_timestamp) "
                    + "VALUES (@favorite_id, @practice_id, @user_id, @favorite_name, @created_by, @create_timestamp)",
                    new SmartParam("@favorite_id", favoriteId), new SmartParam("@practice_id", m_PracticeId), new SmartParam("@user_id", m_UserId),
                    new SmartParam("@favorite_name", name), new SmartParam("@created_by", m_UserId), new SmartParam("@create_timestamp", DateTime.Now));
            }
            e.Node.Name = favoriteId.ToString();
            e.Node.Tag = favoriteId.ToString();
            m_Favorites[favoriteId.ToString()] = name;
            if (OnNewFavoriteGroup != null)
                OnNewFavoriteGroup(this, EventArgs.Empty);
        }

        /// <summary>The favourite group under the point (client coordinates of the tree), or null.</summary>
        private TreeNode FavoriteAt(int x, int y)
        {
            TreeNode node = m_Tree.GetNodeAt(m_Tree.PointToClient(new System.Drawing.Point(x, y)));
            return node != null && node.Parent != null && node.Parent.Name == FavoritesKey && node.Name != NewFavoriteKey ? node : null;
        }

        private void Tree_DragOver(object sender, DragEventArgs e)
        {
            e.Effect = e.Data.GetDataPresent(typeof(DataGridViewRow)) && FavoriteAt(e.X, e.Y) != null ? DragDropEffects.Move : DragDropEffects.None;
        }

        private void Tree_DragDrop(object sender, DragEventArgs e)
        {
            TreeNode group = FavoriteAt(e.X, e.Y);
            DataGridViewRow row = e.Data.GetData(typeof(DataGridViewRow)) as DataGridViewRow;
            if (group != null && row != null)
                AddToFavoriteGroup((string)group.Tag, row);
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
