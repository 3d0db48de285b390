/*
 * Gives the dialog one entry point for drug interaction checks and DUR cancel audits. The
 * constructor chooses the DrugInteractionManager constructor based on whether envState is null.
 * The three check methods forward their arguments to that manager and return its
 * DrugInteractionProblem sequence unchanged. Cancel audits bypass the manager and go through a new
 * DrugInteractionCancelAuditImpl on each call.
 */
using System.Collections.Generic;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.DrugInteraction.Service
{
    public class DrugInteractionService : IDrugInteractionService
    {
        private global::GalraNo.EMR.BusinessLogic.DrugInteraction.DrugInteractionManager _manager;
        public DrugInteractionService(dynamic envState=null)
        {
            _manager = envState == null ? new global::GalraNo.EMR.BusinessLogic.DrugInteraction.DrugInteractionManager() : new global::GalraNo.EMR.BusinessLogic.DrugInteraction.DrugInteractionManager(envState);
        }
        
        /// <summary>
        /// The medicationName parameter is passed to the audit unchanged, in the same argument
        /// order, with an added revisionMessage before createdBy.
        /// </summary>
        public void CreateDURCancelAudit(DrugInteractionProblem.eCallerID callerId, string personId, string medicationName, string medId, string ndcId, int gcnSeqNo, int createdBy)
        {
            IAuditDrugInteractionCancel auditDrugInteractionCancel = new DrugInteractionCancelAuditImpl();
            var revisionMessage = string.Empty;
            auditDrugInteractionCancel.CreateDURCancelAudit(callerId, personId, medicationName, medId, ndcId, gcnSeqNo, revisionMessage, createdBy);
        }
        /// <summary>
        /// bAudit defaults to true and is passed through, so callers must pass false explicitly to
        /// ask for no audit.
        /// </summary>
        public IEnumerable<DrugInteractionProblem> PerformContraindicationsCheckForNewDiagnosis(IDiagnosisData patientDiagnosis, bool bAudit = true)
        {
            return _manager.PerformContraindicationsCheckForNewDiagnosis(patientDiagnosis, bAudit);
        }

        public IEnumerable<DrugInteractionProblem> PerformContraindicationsCheckForNewSnomed(ISnomedData patientSnomed, bool bAudit = true)
        {
            return _manager.PerformContraindicationsCheckForNewSnomed(patientSnomed, bAudit);
        }

        /// <summary>
        /// Uses the envState given on this call, not the one the constructor received.
        /// </summary>
        public IEnumerable<DrugInteractionProblem> PerformAllergyToDrugInteractions(AllergyData patientAllergy, DrugInteractionProblem.eCallerID callerId, string personId, dynamic envState)
        {
            return _manager.GetAllergyToDrugInteractions(patientAllergy, callerId, envState);
        }
    }
}
