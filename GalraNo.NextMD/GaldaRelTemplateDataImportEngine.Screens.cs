using System;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>A step of an import done on an object (its text follows the message in the log).</summary>
    public delegate void OnTemplateImportEvent(NGWebObject currentObject, string msg);

    /// <summary>A statement an import ran, and what it says of it.</summary>
    public delegate void OnTemplateImportEventSQL(string info, string msg);

    // The steps the import screen runs on a patient's answers to put them into the chart. As with
    // PreAssignmentEvent, the EHR's own import engine is not part of the portal: evaluating and
    // post-processing do nothing here, and the import itself refuses, so nothing is marked imported.
    public static partial class GaldaRelTemplateDataImportEngine
    {
        public static event OnTemplateImportEvent OnImportEvent;

        public static event OnTemplateImportEventSQL OnSQLImportEvent;

        public static void EvaluateFieldList(string data, GaldaRelPatient patient, PatientEncounter encounter, GaldaRelPractice practice,
            string userId, GaldaRelTemplateSetMember template)
        {
        }

        public static void PostProcessImport(string data, GaldaRelPatient patient, PatientEncounter encounter, GaldaRelPractice practice,
            NGWebObject user, GaldaRelLocation location, GaldaRelProvider provider, GaldaRelTemplateSetMember template,
            object postImportField, object portalTemplate)
        {
        }

        public static void ImportData(string data, GaldaRelPatient patient, PatientEncounter encounter, GaldaRelPractice practice,
            string userId, GaldaRelTemplateSetMember template)
        {
            if (OnImportEvent != null)
                OnImportEvent(null, "The EHR's template import engine is not part of the portal.");
            throw new NotSupportedException("The EHR's template import engine is not part of the portal.");
        }
    }
}
