using System;
using System.Collections.Generic;
using System.ComponentModel;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Dialogs.DrugInteraction.Model;

namespace GalraNo.EMR.Dialogs.DrugInteraction
{
    /// <summary>What the medication, allergy and diagnosis screens call to review a new allergy or diagnosis.</summary>
    public interface IDrugInteractionHelper
    {
        void DisplayAllergyToDrugInteraction(AllergyData allergy, bool displayNoInteractionsAlert);
        void DisplayContraindications(string patientDiagnosisCode, string patientDiagnosisDesc, bool displayNoInteractionsAlert = false);
    }
}

namespace GalraNo.EMR.Dialogs.DrugInteraction.Model
{
    /// <summary>The findings a review dialog shows, the reasons it offers and the user's review preferences.</summary>
    public interface IDrugInteractionModel : INotifyPropertyChanged
    {
        List<string> ReasonList { get; set; }
        List<IDrugInteractionItemModel> DrugInteractionItems { get; set; }
        bool ShowDURCancelAudit { get; set; }
        DrugInteractionPreference DIXPreferences { get; set; }
    }

    /// <summary>One finding as the review dialog shows and acknowledges it.</summary>
    public interface IDrugInteractionItemModel
    {
        string InteractionDescription { get; set; }
        string InteractionCause { get; set; }
        string InteractionCauseText { get; set; }
        string InteractionWarning { get; set; }
        string InteractionDetail { get; set; }
        bool IsAcknowledged { get; set; }
        bool IsReasonRequired { get; set; }
        string Reason { get; set; }
        Type ProblemType { get; set; }
        bool Display { get; set; }
        MappableObject Problem { get; set; }
        bool IsSuppressed { get; set; }
        int SeverityLevel { get; set; }
        bool IsRecordedElsewhere { get; set; }
        string PersonId { get; set; }
        DrugInteractionProblem.eCallerID CallerId { get; set; }
        string EntityName { get; set; }
        string NdcId { get; set; }
        int GcnSeqNo { get; set; }
        string MedId { get; set; }
        int CreatedBy { get; set; }
    }

    /// <summary>The prescription whose review the user cancels.</summary>
    public interface IDURCancelConfirmationModel
    {
        string PersonId { get; set; }
        DrugInteractionProblem.eCallerID CallerId { get; set; }
        string MedId { get; set; }
        string NdcId { get; set; }
        string GcnSeqNo { get; set; }
        string MedicationName { get; set; }
        int CreatedBy { get; set; }
    }
}

namespace GalraNo.EMR.Dialogs.DrugInteraction.View
{
    /// <summary>A review dialog as its presenter sees it.</summary>
    public interface IDrugInteractionView
    {
        IDrugInteractionModel DrugInteractionData { get; set; }
        bool ShowCancel { get; set; }
        bool ShowAlertProvider { get; set; }
        bool AlertProviderClicked { get; }
    }
}

namespace GalraNo.EMR.Dialogs.DrugInteraction.Service
{
    /// <summary>The drug-utilisation review checks and the cancel audit the dialogs use.</summary>
    public interface IDrugInteractionService
    {
        void CreateDURCancelAudit(DrugInteractionProblem.eCallerID callerId, string personId, string medicationName, string medId, string ndcId, int gcnSeqNo, int createdBy);
        IEnumerable<DrugInteractionProblem> PerformContraindicationsCheckForNewDiagnosis(IDiagnosisData patientDiagnosis, bool bAudit = true);
        IEnumerable<DrugInteractionProblem> PerformContraindicationsCheckForNewSnomed(ISnomedData patientSnomed, bool bAudit = true);
        IEnumerable<DrugInteractionProblem> PerformAllergyToDrugInteractions(AllergyData patientAllergy, DrugInteractionProblem.eCallerID callerId, string personId, dynamic envState);
    }
}
