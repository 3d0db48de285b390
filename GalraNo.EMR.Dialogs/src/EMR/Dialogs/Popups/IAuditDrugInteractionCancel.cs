/*
 * Contract for auditing a prescription cancelled in DUR, taking the medication identifiers and
 * reason and returning a success flag.
 */
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.Popups
{
    public interface IAuditDrugInteractionCancel
    {
        bool CreateDURCancelAudit(DrugInteractionProblem.eCallerID CallerID, string PersonID, string MedicationName, string MedID, 
                                             string NDC_ID, int GCNSeqNo, string ReasonText, int CreatedBy);    
    }
}
