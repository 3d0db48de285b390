/*
 * Search state for medication list owners: the current text, the strings already searched, and the
 * owners found.
 */
using System.Collections.Generic;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Service;

namespace GalraNo.EMR.Dialogs.Medications.Model
{
    public interface IMedMaint_MedListItemSearchModel
    {
        void AddSearchedString( string s );

        string SearchString { get; set; }
        List<string> SearchedStrings { get; }
        List<IMedicationListOwner> ListOwners { get; set; }
    }
}
