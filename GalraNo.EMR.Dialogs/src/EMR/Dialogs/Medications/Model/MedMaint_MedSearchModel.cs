/*
 * Holds the medication search state: the current search text, a history of distinct past searches
 * with the newest first, and a map from tree nodes to their child nodes. Both collections start
 * empty in the constructor, so they are never null.
 */
using System;
using System.Collections.Generic;

using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Medications.Model
{
    public class MedMaint_MedSearchModel : IMedMaint_MedSearchModel
    {
        #region IMedMaint_MedSearchModel Members
        public string SearchString { get; set; }

        public List<string> SearchedStrings { get; private set; }

        public Dictionary<TreeNodeData, List<TreeNodeData>> TreeItemsDictionary { get; set; }
        #endregion

        #region custom public methods
        /// <summary>
        /// Null and already-present strings are ignored and a repeat keeps its old position: adding
        /// "a", "b", "a" leaves ["b", "a"].
        /// </summary>
        public void AddSearchedString(string s)
        {
            if (s != null && !SearchedStrings.Contains(s))
                SearchedStrings.Insert(0, s);
        }
        #endregion

        #region custom private methods
        public MedMaint_MedSearchModel()
        {
            SearchedStrings = new List<string>();
            TreeItemsDictionary = new Dictionary<TreeNodeData, List<TreeNodeData>>();
        }
        #endregion
    }
}
