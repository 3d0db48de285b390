/*
 * Records that a medication or vaccine was cancelled during a drug interaction check. It packs the
 * call's details into one DrugInteractionProblem and passes it to DrugInteractionProblemSaver.
 * Callers use the IAuditDrugInteractionCancel interface, and DrugInteractionCancelAuditImpl
 * returns the saver's result.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using GalraNo.EMR.BusinessLogic;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.DrugInteraction
{
    /// <summary>
    /// This interface is implemented by classes that create audits for cancelled medication
    /// </summary>
    public interface IAuditDrugInteractionCancel
    {
        bool CreateDURCancelAudit(DrugInteractionProblem.eCallerID CallerID, string PersonID, string MedicationName, string MedID, string NDC_ID, int GCNSeqNo, string ReasonText, int CreatedBy);
    }

    public class DrugInteractionCancelAuditImpl : IAuditDrugInteractionCancel
    {
        public bool CreateDURCancelAudit(DrugInteractionProblem.eCallerID CallerID, string PersonID, string MedicationName, string MedID, string NDC_ID, int GCNSeqNo, string ReasonText, int CreatedBy)
        {
            //save the cancelled medication problem audit info
            string patientid = PersonID;
            // patientid is a copy of PersonID and encounterid starts at 0 because the saver takes
            // both by ref; any values it writes back are dropped here.
            int encounterid = 0;
            DrugInteractionProblem problem = new DrugInteractionProblem();
            problem.EventType = DrugInteractionProblem.eProblemEventType.Medication;
            problem.IsRequired = true;
            problem.Display = true;
            // Only the vaccine caller gets the vaccine warning. Every other CallerID is recorded
            // as an Rx cancellation.
            if (CallerID == DrugInteractionProblem.eCallerID.VaccineDosageEntry)
            {
                problem.Warning = "Vaccine Cancelled in DUR";
            }
            else
            {
                problem.Warning = "Rx Cancelled in DUR";
            }
            problem.SourceID = (int)CallerID;
            // The three identifiers are joined with pipes: MedID "A1", NDC_ID "B2" and GCNSeqNo 7
            // give "A1|B2|7". A null string becomes empty.
            problem.Cause = string.Format("{0}|{1}|{2}", MedID, NDC_ID, GCNSeqNo);
            problem.CauseText = MedicationName;
            problem.OverideText = ReasonText;
            problem.CreatedBy = CreatedBy;
            Trace.WriteLine(string.Format("{0}: Rx Cancelled in DUR {1} {2}", DateTime.Now, problem.CauseText, problem.Cause));
            // The saver takes a list, so the single problem is wrapped in one.
            List<DrugInteractionProblem> drugProblems = new List<DrugInteractionProblem>();
            drugProblems.Add(problem);
            DrugInteractionProblemSaver saver = new DrugInteractionProblemSaver();
            return saver.Save(drugProblems, ref patientid, ref encounterid);
        }

    }

}
