/*
 * Records the cancellation of a prescription during DUR as a single drug interaction problem. The
 * problem is flagged as required and displayed, and it carries the caller as its source and the
 * given reason as override text. It is saved through DrugInteractionProblemSaver, and the method
 * returns the saver's result.
 */
using GalraNo.EMR.Data.Medication.DrugInteraction;
using System;
using System.Diagnostics;
using System.Collections.Generic;

namespace GalraNo.EMR.Dialogs.Popups
{
    public class DrugInteractionCancelAuditImpl : IAuditDrugInteractionCancel
    {
        public bool CreateDURCancelAudit(DrugInteractionProblem.eCallerID CallerID, string PersonID, string MedicationName, string MedID,
                                                string NDC_ID, int GCNSeqNo, string ReasonText, int CreatedBy)
        {
            // Save takes the patient id by ref, so any change it makes lands in this local, not in
            // the caller's argument.
            string PatientID = PersonID;
            


                // Sync value handed to Save by ref, starting at 0.
                int syncVal = 0;

                DrugInteractionProblem NewProb = new DrugInteractionProblem();
                        NewProb.EventType = GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteractionProblem.eProblemEventType.DrugCancellation;
                        NewProb.IsRequired = true;
                        NewProb.Display = true;
                        NewProb.Warning = "Rx Cancelled in DUR";
                        NewProb.SourceID = (int)CallerID;
                        // Cause packs the medication identifiers with pipes: MedID "12", NDC_ID
                        // "34" and GCNSeqNo 5 give "12|34|5".
                        NewProb.Cause = String.Format("{0}|{1}|{2}", MedID, NDC_ID, GCNSeqNo);
                        NewProb.CauseText = MedicationName;
                        NewProb.OverideText = ReasonText;

                        NewProb.CreatedBy = CreatedBy;
                        

                        // The trace line is written before the save, so it appears even when
                        // saving fails.
                        Trace.WriteLine(String.Format("{0}: Rx Cancelled in DUR {1} {2}", DateTime.Now, NewProb.CauseText, NewProb.Cause));
                        List<DrugInteractionProblem> myList = new List<DrugInteractionProblem>();
                        myList.Add(NewProb);

                        DrugInteractionProblemSaver myProbSaver = new DrugInteractionProblemSaver();
                        return myProbSaver.Save(myList, ref PatientID, ref syncVal);
            

        }
    }
}
