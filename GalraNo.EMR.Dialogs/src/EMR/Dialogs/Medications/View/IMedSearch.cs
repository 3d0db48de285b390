/*
 * Medication search view that shows searched strings and tree results. It is handed the defaults
 * editor view through a set-only property.
 */
using System.Collections.Generic;
using GalraNo.EMR.Dialogs.Medications.Model;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    public interface IMedSearch : IView
    {
        void SetSearchedStrings(List<string> lst);
        void UpdateSearchResults(Dictionary<TreeNodeData, List<TreeNodeData>> treeItemsDict);
        IMedMaintMedDefaultsView MedDefaultsEditorView { set; }
    }
}
