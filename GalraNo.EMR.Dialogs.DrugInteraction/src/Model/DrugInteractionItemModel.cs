/*
 * Turns one DrugInteractionProblem into a flat, fully settable item that the drug interaction
 * dialog can bind to and edit. The copying constructor fills only the display and problem fields.
 * Reason, PersonId, CallerId, NdcId, GcnSeqNo, MedId and CreatedBy are never set by either
 * constructor, so the caller must fill them. The presenter's CancelDUR later reads several of them
 * to write the cancel audit.
 */
using System;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.DrugInteraction.Model
{

    public class DrugInteractionItemModel : IDrugInteractionItemModel
    {
        public DrugInteractionItemModel()
        {

        }

        /// <summary>
        /// Reads dip without a null check, so dip must not be null.
        /// </summary>
        public DrugInteractionItemModel(DrugInteractionProblem dip)
        {
            InteractionDescription = dip.Description;
            InteractionCause = dip.Cause;
            InteractionCauseText = dip.CauseText;
            InteractionWarning = dip.Warning;
            InteractionDetail = dip.WarningDetail;
            // When Problem is null, ProblemType stays null. Otherwise it holds the runtime type of
            // the problem object.
            if (dip.Problem != null)
                ProblemType = dip.Problem.GetType();

            Display = dip.Display;
            Problem = dip.Problem;
            IsSuppressed = dip.IsSuppressed;
            SeverityLevel = dip.SeverityLevel;
            IsRecordedElsewhere = dip.IsRecordedElsewhere;
            // The source's IsRequired flag becomes IsReasonRequired here.
            IsReasonRequired = dip.IsRequired;
            IsAcknowledged = dip.Acknowledged;
            EntityName = dip.EntityName;
        }

        public string InteractionDescription { get; set; }

        public string InteractionCause { get; set; }

        public string InteractionCauseText { get; set; }

        public string InteractionWarning { get; set; }

        public string InteractionDetail { get; set; }

        public bool IsAcknowledged { get; set; }

        public bool IsReasonRequired { get; set; }

        public string Reason { get; set; }

        public Type ProblemType { get; set; }

        public bool Display { get; set; }

        public MappableObject Problem { get; set; }

        public bool IsSuppressed { get; set; }

        public int SeverityLevel { get; set; }

        public bool IsRecordedElsewhere { get; set; }

        public string PersonId { get; set; }

        public DrugInteractionProblem.eCallerID CallerId { get; set; }

        public string EntityName { get; set; }

        public string NdcId { get; set; }
        public int GcnSeqNo { get; set; }
        public string MedId { get; set; }

        public int CreatedBy { get; set; }
    }
}
