using System.Collections.Generic;
using GalraNo.EMR.Dialogs.Medications.Service;

namespace GalraNo.EMR.Dialogs.Medications.Model
{
    /// <summary>The list-owner search: its text, the strings searched (newest first) and the owners found.</summary>
    public class MedMaint_MedListItemSearchModel : IMedMaint_MedListItemSearchModel
    {
        public MedMaint_MedListItemSearchModel()
        {
            SearchedStrings = new List<string>();
            ListOwners = new List<IMedicationListOwner>();
        }

        public string SearchString { get; set; }

        public List<string> SearchedStrings { get; private set; }

        public List<IMedicationListOwner> ListOwners { get; set; }

        /// <summary>Null and duplicate strings are ignored; new strings go to the front (as the medication search keeps them).</summary>
        public void AddSearchedString(string s)
        {
            if (s != null && !SearchedStrings.Contains(s))
                SearchedStrings.Insert(0, s);
        }
    }
}
