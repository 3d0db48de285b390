using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Presenters.Interfaces;

namespace GalraNo.Hie.Discrete.Views
{
    /// <summary>
    /// The ids of the session a screen runs in: practice, enterprise, location, provider, user
    /// and patient.
    /// </summary>
    public interface IEnvironmentDescriptor
    {
        string PracticeId { get; }
        string EnterpriseId { get; }
        string LocationId { get; }
        string ProviderId { get; }
        string UserId { get; }
        string PersonId { get; }
        bool EnterpriseChart { get; }
    }

    /// <summary>The discrete document dialog: its documents, the document shown and the items to import.</summary>
    public interface IDiscreteView : IEnvironmentDescriptor
    {
        string[] WorkingDocumentExternalIds { get; }
        string RequestedDocumentExternalId { get; }
        Guid WorkingDocumentInternalId { get; set; }
        byte[] QuickViewDocument { get; }
        DiscreteMode DiscreteMode { get; }
        string ViewContent { set; }
        List<DrugInteractionProblem> AckProblems { get; }

        void SetStylesheet(string stylesheetTxt);
        void SetContent(string contentText);
        void ResetSectionFiltering();
        void DeactivateImportTabs();
        void EnableTabs();
        void Initialize();
        void ShowImportables(List<ImportableEntity> importableEntities);
        void ShowInteractions(List<DrugInteractionProblem> interactionsToshow);
        void BindReconciliationHistory(List<Reconciliation> reconciliations);
        void AddDocumentsToProcess(List<HieDocument> hieDocuments);
        void AddDocumentsToProcess(ILookup<string, HieDocument> hieDocuments);
        void StartUIUpdate();
        void EndUIUpdate();
    }

    /// <summary>One reconciliation tab (allergies, medications, problems, diagnoses, procedures).</summary>
    public interface IMedicalReconView : IEnvironmentDescriptor
    {
        bool IsDirty { get; set; }
        bool ShowEHRGrid { get; set; }
        bool ShowSummaryGrid { get; set; }
        bool IsEHRGridGroupOrderDescending { get; set; }
        bool IsImportGridGroupOrderDescending { get; set; }
        bool IsSummaryGridGroupOrderDescending { get; set; }
        Guid WorkingDocumentInternalId { get; }
        List<DrugInteractionProblem> AckProblems { get; }

        void Initialize(DiscreteMode mode, IDiscreteImportPresenter parentpresenter);
        void LoadImportableEntities(List<ImportableEntity> importableEntities, Guid documentId);
        void DisableAllControls();
        void ConfirmChanges();
        void CancelChanges();
        void ShowMessage(string message, string messageHeader);
        bool ShowItemLookupScreen(string importableCodableEntityName, ref ImportableCodableEntity importableCodableEntity, dynamic envState);
        bool SelectReplacementEntity(DiscreteItemTypes typeToShow, object envState, ref Guid replacementEntityId);
        bool AskUserToAddDuplicateItem(string detailMessage);
    }

    /// <summary>The vocabulary look-up dialog.</summary>
    public interface IItemsLookup
    {
        enumSearchType MedSearchType { get; }
    }

    /// <summary>The dialog listing the patient's current chart items.</summary>
    public interface IPatientCurrentItemsView
    {
        void BindMeds(List<CurrentMedView> meds);
        void BindAllergies(List<AllergyData> allergies);
        void BindProblems(List<DiagnosisData> diagnosys);
        void BindProcs(List<CurrentProcView> procs);
        void ShowNoItemsOnChartMessage();
    }
}
