/*
 * Medication search state: the current text, the searched-string history, and results as a map
 * from a tree node to a node list.
 */
using System.Collections.Generic;

namespace GalraNo.EMR.Dialogs.Medications.Model
{
    public interface IMedMaint_MedSearchModel
    {
        void AddSearchedString( string s );

        string SearchString { get; set;}
        List<string> SearchedStrings { get;}
        Dictionary<TreeNodeData, List<TreeNodeData>> TreeItemsDictionary { get; set; }
    }
}
