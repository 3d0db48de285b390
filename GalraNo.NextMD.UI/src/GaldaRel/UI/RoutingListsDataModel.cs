/*
 * Holds the editable in-memory state for message routing in one message category and practice:
 * sub-categories, the online identities under them, a routing list for each identity, and the
 * users and groups loaded alongside. Category, EMRPracticeId and NxPractice must be set before
 * Fetch, and Fetch or the collection setters must fill the collections before any other method
 * uses them. Records are linked by string Id: an identity points to its sub-category through
 * MsgSubCategoryId, and a routing list points to its identity through OnlineIdentityId. Clone,
 * delete and undelete follow those links. Deletes only set IsDeleted, so items stay in the
 * collections, and Save passes all three collections to MsgRoutingExport to be saved and then
 * exported.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Xml;

using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Practice;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;


namespace GalraNo.GaldaRel.UI
{
    internal sealed class RoutingListsDataModel
    {
        private MessageCategories m_Category;
        /// <summary>
        /// Practice key used only to load users and groups in Fetch, kept apart from m_NxPractice,
        /// which scopes identities, sub-categories and routing lists.
        /// </summary>
        private string m_Practice;
        private string m_NxPractice;

        /// <summary>
        /// Set through CurrentItem, whose setter also keeps m_CurrentRoutingList in step with the
        /// selected item.
        /// </summary>
        private NGWebObject m_CurrentItem;
        private RoutingList m_CurrentRoutingList;
        private MsgSubCategoriesCollection m_MsgSubCategories;
        private OnlineIdentitiesCollection m_OnlineIdentities;
        private RoutingListsCollection m_RoutingLists;
        private EmrUserGroupsCollection m_UserGroups;
        private EmrUsersCollection m_Users;
        private string m_CategoryDesc;

        public MessageCategories Category
        {
            get { return m_Category;  }
            set { m_Category = value; }
        }

        public string CategoryDescription
        {
            get { return m_CategoryDesc; }
            set { m_CategoryDesc = value; }
        }

        public MsgSubCategoriesCollection MsgSubCategories
        {
            get { return m_MsgSubCategories; }
            set { m_MsgSubCategories = value; }
        }

        public string EMRPracticeId
        {
            get { return m_Practice; }
            set { m_Practice = value; }
        }

        public string NxPractice
        {
            get { return m_NxPractice; }
            set { m_NxPractice = value; }
        }

        public OnlineIdentitiesCollection OnlineIdentities
        {
            get { return m_OnlineIdentities; }
            set { m_OnlineIdentities = value;  }
        }

        public RoutingListsCollection RoutingLists
        {
            get { return m_RoutingLists; }
            set { m_RoutingLists = value; }
        }

        public EmrUserGroupsCollection UserGroups
        {
            get { return m_UserGroups; }
            set { m_UserGroups = value; }
        }

        public EmrUsersCollection Users
        {
            get { return m_Users; }
            set { m_Users = value; }
        }

        /// <summary>
        /// The new sub-category is added to the collection straight away and flagged dirty, so it
        /// is written on the next Save even though it has no identities yet.
        /// </summary>
        public MsgSubCategory NewMsgSubCategory()
        {
            MsgSubCategory go = new MsgSubCategory();
            go.Category = m_Category;
            go.NxPracticeId = m_NxPractice;
            m_MsgSubCategories.Add(go);
            go.IsDirty = true;
            return go;
        }

        /// <summary>
        /// The caller supplies the owning sub-category Id. No routing list is made here; one is
        /// created lazily when the identity becomes CurrentItem.
        /// </summary>
        public OnlineIdentity NewOnlineIdentity(string msgSubCategoryId)
        {
            OnlineIdentity ol = new OnlineIdentity();
            ol.Category = m_Category;
            ol.NxPracticeId = m_NxPractice;
            ol.MsgSubCategoryId = msgSubCategoryId;
            m_OnlineIdentities.Add(ol);
            return ol;
        }

        /// <summary>
        /// Gives the copy a fresh Id and points a cloned routing list at it. FindRoutingList
        /// returns null when the source has none, and an empty routing list is cloned instead,
        /// as in CloneSubCategory.
        /// </summary>
        public OnlineIdentity CloneOnlineIdentity(OnlineIdentity item)
        {
            // clone the online identity and routing list
            OnlineIdentity ol = (OnlineIdentity)item.Clone();
            ol.Id = System.Guid.NewGuid().ToString();
            RoutingList rt = FindRoutingList(item);
            if (rt == null)
            {
                rt = new RoutingList();
            }
            // The clone is taken after the null check, so the new identity never shares a routing
            // list object with its source, even when the source already had one.
            rt = (RoutingList)rt.Clone();
            rt.OnlineIdentityId = ol.Id;

            // add to collections
            m_RoutingLists.Add(rt);
            m_OnlineIdentities.Add(ol);

            return ol;
        }

        public MsgSubCategory CloneSubCategory(MsgSubCategory item)
        {
            MsgSubCategory go = (MsgSubCategory)item.Clone();
            go.Id = System.Guid.NewGuid().ToString();

            // get all online identities for this sub category
            OnlineIdentity ol;
            RoutingList rt, rt1;
            // Each identity under the source sub-category is copied with a fresh Id and
            // re-parented to go.Id. Its routing list, or an empty one, is cloned and pointed at
            // the new identity, so the copy shares no Ids with the original.
            foreach (OnlineIdentity _ol in m_OnlineIdentities.GetByMsgSubCategory(item.Id))
            {
                // clone the online identity
                ol = (OnlineIdentity)_ol.Clone();
                rt = FindRoutingList(_ol);
                if (rt == null)
                {
                    rt = new RoutingList();
                }
                rt1 = (RoutingList)rt.Clone();
                ol.Id = System.Guid.NewGuid().ToString();
                ol.MsgSubCategoryId = go.Id;

                // locate associated routing list and clone
                rt1.OnlineIdentityId = ol.Id;

                // add new routing list and online identity
                m_OnlineIdentities.Add(ol);
                m_RoutingLists.Add(rt1);
            }
            // The sub-category is added only after its children, so an exception while cloning an
            // identity leaves no half-built sub-category in the list. Identities already added by
            // then remain in the collections.
            m_MsgSubCategories.Add(go);
            return go;
        }

        public NGWebObject CurrentItem
        {
            get { return m_CurrentItem; }
            set
            {
                m_CurrentItem = value;
                // Selecting a sub-category clears the current routing list. Selecting any other
                // type besides OnlineIdentity leaves the previous routing list in place.
                if (m_CurrentItem is MsgSubCategory)
                {
                    m_CurrentRoutingList = null;
                    return;
                }
                else
                if (m_CurrentItem is OnlineIdentity)
                {
                    // When the identity has no routing list yet, a new one is created with a fresh
                    // Id and added to m_RoutingLists. Merely selecting an identity therefore adds
                    // a record that Save will write.
                    m_CurrentRoutingList = FindRoutingList((OnlineIdentity)m_CurrentItem);
                    if (m_CurrentRoutingList == null)
                    {
                        m_CurrentRoutingList = new RoutingList();
                        m_CurrentRoutingList.Id = System.Guid.NewGuid().ToString();
                        m_CurrentRoutingList.NxPractice = m_NxPractice;
                        m_CurrentRoutingList.OnlineIdentityId = m_CurrentItem.Id;
                        m_RoutingLists.Add(m_CurrentRoutingList);
                    }
                }
            }
        }

        public RoutingList CurrentRoutingList
        {
            get { return m_CurrentRoutingList; }
            set { m_CurrentRoutingList = value;  }
        }

        /// <summary>
        /// Soft delete that cascades downward: the sub-category, each of its identities and each of
        /// their routing lists are flagged, and all of them stay in the collections.
        /// </summary>
        public void DeleteMsgSubCategory(MsgSubCategory subCategory)
        {
            subCategory.IsDeleted = true;
            foreach (OnlineIdentity ol in m_OnlineIdentities.GetByMsgSubCategory(subCategory.Id))
            {
                ol.IsDeleted = true;
                foreach (RoutingList rt in m_RoutingLists.GetByOnlineIdentity(ol.Id))
                {
                    rt.IsDeleted = true;
                }
            }
        }

        public void DeleteOnlineIdentity(OnlineIdentity onlineId)
        {
            // Routing lists are matched here with UtilityFunctions.GuidCompare, not
            // GetByOnlineIdentity. Every match is flagged, not just the first.
            for (int i = 0; i < m_RoutingLists.Count; i++)
            {
                if (UtilityFunctions.GuidCompare(m_RoutingLists[i].OnlineIdentityId, onlineId.Id))
                {
                    m_RoutingLists[i].IsDeleted = true;
                }
            }
            onlineId.IsDeleted = true;
        }

        public void Fetch(ClientDatabaseConnection cdb)
        {
            Logger.Info("RoutingListsDataModel.Fetch enter");
            try
            {
                // Users and groups are keyed by the EMR practice, and the routing data by the Nx
                // practice.
                m_Users = EmrUsersCollection.LoadAll(cdb, m_Practice);
                m_UserGroups = EmrUserGroupsCollection.LoadAll(cdb, m_Practice);
                m_OnlineIdentities = new OnlineIdentitiesCollection(cdb, m_Category, m_NxPractice);
                m_MsgSubCategories = new MsgSubCategoriesCollection(cdb, m_Category, m_NxPractice);
                // Defaults are loaded only when the store has no sub-categories for this category.
                // This happens before routing lists load, and the defaults have no identities, so
                // nothing links to them yet.
                if (m_MsgSubCategories.Count == 0)
                {
                    LoadDefaultSubcategories();
                }
                m_RoutingLists = new RoutingListsCollection(cdb,m_NxPractice,m_Category);
                MessageCategoryCollection mcc = new MessageCategoryCollection(cdb,this.Category);
                // Takes the first entry's description. If the category collection is empty, the
                // indexer throws, and the catch below reports and rethrows.
                m_CategoryDesc = mcc[0].Description;
                Logger.Info("RoutingListsDataModel.Fetch exit");
            }
            catch (Exception e)
            {
                // The error is shown to the user and then rethrown, so the caller still sees the
                // failure and the collections may be left partly loaded.
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                throw;
            }
        }

        public RoutingList FindRoutingList(OnlineIdentity onlineId)
        {
            foreach (RoutingList rl in m_RoutingLists)
            {
                // Ids are compared case-insensitively under the invariant culture. The first match
                // wins, and null means the identity has no routing list.
                if (String.Compare(onlineId.Id,rl.OnlineIdentityId,StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    return rl;
                }
            }
            return null;
        }

        private void LoadDefaultSubcategories()
        {
            string fileName;
            fileName = UtilityFunctions.GetExecutableFolder();
            fileName = Path.Combine(fileName, "GalraNo.GaldaRel.Defaults.xml");
            bool load = false;

            try
            {
                using (XmlReader rdr = XmlReader.Create(fileName))
                {
                    // A MsgSubCategory element flips load each time its name is read. Its start
                    // tag turns loading on and its end tag turns it off and stops reading, so only
                    // the first such section is used. Each item element inside it whose category
                    // attribute matches this category becomes a new sub-category.
                    while (rdr.Read())
                    {
                        if (rdr.Name == "GalraNo.GaldaRel.Communications.MsgSubCategory")
                        {
                            load = !load;
                            if (load == false) break;
                        }
                        else
                        {
                            if (load && rdr.NodeType == XmlNodeType.Element && rdr.Name == "item")
                            {
                                // A missing or non-numeric category attribute makes int.Parse
                                // throw, which ends the whole load through the catch below. Items
                                // added before that point are kept.
                                int category = int.Parse(rdr.GetAttribute("category"));
                                if (category == Convert.ToInt32(this.m_Category))
                                {
                                    MsgSubCategory go = new MsgSubCategory();
                                    go.Category = m_Category;
                                    go.CreatedBy = "11111111-1111-1111-1111-111111111111";
                                    go.CreateTimeStamp = DateTime.UtcNow;
                                    go.Description = rdr.GetAttribute("name");
                                    go.Id = System.Guid.NewGuid().ToString();
                                    go.ModifiedBy = "11111111-1111-1111-1111-111111111111";
                                    go.ModifyTimeStamp = go.CreateTimeStamp;
                                    go.Name = go.Description;
                                    go.NxPracticeId = this.m_NxPractice;
                                    this.m_MsgSubCategories.Add(go);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }
        }

        public bool OnlineIdentityExists(string byName)
        {
            // FindByName returns a sub-collection. Any match, whether deleted or not, counts as
            // existing.
            OnlineIdentitiesCollection c = this.m_OnlineIdentities.FindByName(byName);
            return (!(c.Count == 0));
        }

        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            MsgRoutingExport export;
            try
            {
                // Every record is marked dirty before export, so all of them are written, not only
                // the ones edited since the last save.
                foreach (OnlineIdentity ol in m_OnlineIdentities)
                {
                    ol.IsDirty = true;
                }

                foreach (RoutingList rt in m_RoutingLists)
                {
                    rt.IsDirty = true;
                }

                foreach (MsgSubCategory subCat in m_MsgSubCategories)
                {
                    subCat.IsDirty = true;
                }

                // save data OnlineIdentities
                export = new MsgRoutingExport();
                export.NxPracticeId = this.m_NxPractice;
                export.OnlineIdentities = this.m_OnlineIdentities;
                export.RoutingLists = this.m_RoutingLists;
                export.SubCategories = this.m_MsgSubCategories;
                // Export runs only after a successful Save. A false from either step returns at
                // once and leaves every item dirty.
                if (export.Save(cdb, currentUser) == false) return false;
                if (export.Export(cdb, currentUser) == false) return false;   // export for processing

                // succesfull save, mark items not dirty
                foreach (NGWebObject go in this.m_MsgSubCategories)
                {
                    go.IsDirty = false;
                }

                foreach (NGWebObject go in this.m_OnlineIdentities)
                {
                    go.IsDirty = false;
                }

                foreach (NGWebObject go in this.m_RoutingLists)
                {
                    go.IsDirty = false;
                }
                return true;
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                return false;
            }
        }

        public void UndeleteMsgSubCategory(MsgSubCategory subCategory)
        {
            subCategory.IsDeleted = false;
            subCategory.IsDirty = true;
            // Restores the sub-category's identities and each of their routing lists. Identities
            // are matched case-insensitively by MsgSubCategoryId.
            foreach (OnlineIdentity ol in m_OnlineIdentities)
            {
                if (String.Compare(ol.MsgSubCategoryId,subCategory.Id,StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    ol.IsDeleted = false;

                    foreach (RoutingList rt in m_RoutingLists.GetByOnlineIdentity(ol.Id))
                    {
                        rt.IsDeleted = false;
                    }
                }
            }
        }

        public void UndeleteOnlineIdentity(OnlineIdentity onlineId)
        {
            onlineId.IsDeleted = false;
            onlineId.IsDirty = true;
            foreach (RoutingList rt in m_RoutingLists.GetByOnlineIdentity(onlineId.Id))
            {
                rt.IsDeleted = false;
            }

            // Restoring an identity also restores its parent sub-category, so the identity is not
            // left under a deleted parent. Sibling identities stay deleted.
            foreach (MsgSubCategory subCat in m_MsgSubCategories)
            {
                if (String.Compare(subCat.Id, onlineId.MsgSubCategoryId, StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    subCat.IsDeleted = false;
                }
            }
        }

    }
}
