using System;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>Workflow task categories to be saved together.</summary>
    [Serializable]
    public class GaldaRelWorkFlowTaskCategoryCollection : NGWebArrayList<GaldaRelWorkFlowTaskCategory>
    {
        public GaldaRelWorkFlowTaskCategoryCollection()
        { }

        public void SetAllDirtyStatus(bool dirty)
        {
            foreach (GaldaRelWorkFlowTaskCategory category in this)
                category.IsDirty = dirty;
        }

        /// <summary>Saves the changed categories; false where one could not be saved.</summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            bool result = true;
            foreach (GaldaRelWorkFlowTaskCategory category in this)
                if (category.IsDirty)
                    result &= category.Save(cdb, currentUser);
            return result;
        }
    }
}
