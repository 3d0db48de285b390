using System;
using System.Collections.Generic;

namespace GalraNo.EMR.Data.Diagnosis
{
    /// <summary>A patient's ICD diagnosis (patient_diagnosis).</summary>
    public partial interface IDiagnosisData
    {
        Guid Id { get; set; }
        string PersonId { get; set; }
        string EnterpriseId { get; set; }
        string PracticeId { get; set; }
        Guid ProviderId { get; set; }
        Guid LocationId { get; set; }
        string EncId { get; set; }
        string Icd9cmCodeId { get; set; }
        string DiagnosisCodeId { get; set; }
        Guid DiagnosisCodeLibId { get; set; }
        string Description { get; set; }
        string UserDescription { get; set; }
        string Note { get; set; }
        string DateDiagnosed { get; set; }
        string DateOnsetSympt { get; set; }
        string DateResolved { get; set; }
        string ChronicIndicator { get; set; }
        int DxPriority { get; set; }
        Guid StatusId { get; set; }
        Guid SeverityId { get; set; }
        string RecordedElsewhereIndicator { get; set; }
        string RecordedElsewhereSource { get; set; }
        string NgHccId { get; set; }
        string NgRxHccId { get; set; }
        DateTime EncTimestamp { get; set; }
        int EncTimestampTimeZone { get; set; }
        string HccId { get; set; }
        string HccDescription { get; set; }
        double HccInstCoefficient { get; set; }
        double HccCommCoefficient { get; set; }
        string RxHccId { get; set; }
        string RxHccDescription { get; set; }
        double RxHccInstCoefficient { get; set; }
        double RxHccLiCoefficient { get; set; }
        double RxHccLiGerCoefficient { get; set; }
        double RxHccNliCoefficient { get; set; }
        double RxHccNliGerCoefficient { get; set; }
        string OldUniqId { get; set; }
        int CreatedBy { get; set; }
        DateTime CreateTimestamp { get; set; }
        int CreateTimestampTimeZone { get; set; }
        int ModifiedBy { get; set; }
        DateTime ModifyTimestamp { get; set; }
        int ModifyTimestampTimeZone { get; set; }
    }

    public partial class DiagnosisData : IDiagnosisData
    {
        public Guid Id { get; set; }
        public string PersonId { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public Guid ProviderId { get; set; }
        public Guid LocationId { get; set; }
        public string EncId { get; set; }
        public string Icd9cmCodeId { get; set; }
        public string DiagnosisCodeId { get; set; }
        public Guid DiagnosisCodeLibId { get; set; }
        public string Description { get; set; }
        public string UserDescription { get; set; }
        public string Note { get; set; }
        public string DateDiagnosed { get; set; }
        public string DateOnsetSympt { get; set; }
        public string DateResolved { get; set; }
        public string ChronicIndicator { get; set; }
        public int DxPriority { get; set; }
        public Guid StatusId { get; set; }
        public Guid SeverityId { get; set; }
        public string RecordedElsewhereIndicator { get; set; }
        public string RecordedElsewhereSource { get; set; }
        public string NgHccId { get; set; }
        public string NgRxHccId { get; set; }
        public DateTime EncTimestamp { get; set; }
        public int EncTimestampTimeZone { get; set; }
        public string HccId { get; set; }
        public string HccDescription { get; set; }
        public double HccInstCoefficient { get; set; }
        public double HccCommCoefficient { get; set; }
        public string RxHccId { get; set; }
        public string RxHccDescription { get; set; }
        public double RxHccInstCoefficient { get; set; }
        public double RxHccLiCoefficient { get; set; }
        public double RxHccLiGerCoefficient { get; set; }
        public double RxHccNliCoefficient { get; set; }
        public double RxHccNliGerCoefficient { get; set; }
        public string OldUniqId { get; set; }
        public int CreatedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreateTimestampTimeZone { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifyTimestampTimeZone { get; set; }
    }

    /// <summary>A patient's SNOMED problem (patient_problems).</summary>
    public interface ISnomedData
    {
        Guid Id { get; set; }
        string PersonId { get; set; }
        string EnterpriseId { get; set; }
        string PracticeId { get; set; }
        Guid ProviderId { get; set; }
        Guid LocationId { get; set; }
        string ConceptId { get; set; }
        string Description { get; set; }
        string FullySpecifiedName { get; set; }
        string DateOnset { get; set; }
        string DateResolved { get; set; }
        string LastAddressed { get; set; }
        string ChronicIndicator { get; set; }
        string SecondaryConditionIndicator { get; set; }
        Guid ClinicalStatusId { get; set; }
        string ProblemStatusId { get; set; }
        string SideId { get; set; }
        string Site { get; set; }
        string RecordedElsewhereIndicator { get; set; }
        string RecordedElsewhereSource { get; set; }
        int? ResolvedBy { get; set; }
        string ResolvedReason { get; set; }
        string DeleteIndicator { get; set; }
        int CreatedBy { get; set; }
        DateTime CreateTimestamp { get; set; }
        int CreateTimestampTimeZone { get; set; }
        int ModifiedBy { get; set; }
        DateTime ModifyTimestamp { get; set; }
        int ModifyTimestampTimeZone { get; set; }
    }

    public class SnomedData : ISnomedData
    {
        public Guid Id { get; set; }
        public string PersonId { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public Guid ProviderId { get; set; }
        public Guid LocationId { get; set; }
        public string ConceptId { get; set; }
        public string Description { get; set; }
        public string FullySpecifiedName { get; set; }
        public string DateOnset { get; set; }
        public string DateResolved { get; set; }
        public string LastAddressed { get; set; }
        public string ChronicIndicator { get; set; }
        public string SecondaryConditionIndicator { get; set; }
        public Guid ClinicalStatusId { get; set; }
        public string ProblemStatusId { get; set; }
        public string SideId { get; set; }
        public string Site { get; set; }
        public string RecordedElsewhereIndicator { get; set; }
        public string RecordedElsewhereSource { get; set; }
        public int? ResolvedBy { get; set; }
        public string ResolvedReason { get; set; }
        public string DeleteIndicator { get; set; }
        public int CreatedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreateTimestampTimeZone { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifyTimestampTimeZone { get; set; }
    }

    /// <summary>A note on a SNOMED problem.</summary>
    public interface IProblemNoteData
    {
        string NoteId { get; set; }
        string ProblemId { get; set; }
        string Note { get; set; }
        int CreatedBy { get; set; }
        DateTime CreateTimestamp { get; set; }
    }

    /// <summary>ICD diagnoses of the patient (patient_diagnosis) and their code lists.</summary>
    public interface IDiagnosisDataAccess : IDisposable
    {
        int AddDiagnosis(IDiagnosisData diagnosis);
        int DeletePatientDiagnosis(IDiagnosisData diagnosis);
        int UpdatePatientDiagnosis(IDiagnosisData diagnosis);
        void GetDiagnosisDetails(ref IDiagnosisData data);
        List<IDiagnosisData> LoadPatientDiagnoses(string personId, string enterpriseId, bool enterpriseChart, string practiceId);
        Dictionary<string, string> GetDiagnosisStatuses();
        Dictionary<string, string> GetDiagnosisSeverities();
        string GetStatusById(string id);
        string GetSeverityById(string id);
        bool GetNoActiveProblemsInPatient(string personId, string practiceId, bool isEnterpriseChart);
        int SetNoActiveProblemsInPatient(string personId, string practiceId, string userId, string flag);
        string GetNgHccId(string icdCode, DateTime encounterDate);
        string GetNgRxHccId(string icdCode, DateTime encounterDate);
        string GetPracticeName(string practiceId);
    }

    /// <summary>SNOMED problems of the patient (patient_problems), their history and notes.</summary>
    public interface ISnomedDataAccess : IDisposable
    {
        int AddSnomedConcept(ISnomedData concept);
        int DeleteSnomedConcept(ISnomedData concept);
        int ResolveSnomedConcept(Guid snomedDataId, int userId, string reason);
        int UpdateSnomedConcept(ISnomedData concept);
        int RemapSnomedConcept(ISnomedData concept);
        int UpdateSnomedConceptFromExportTool(ISnomedData concept);
        void GetSnomedConceptDetails(ref ISnomedData data);
        List<ISnomedData> LoadPatientProblems(string personId, int userId, string enterpriseId, bool enterpriseChart, string practiceId);
        List<ISnomedData> LoadProblemHistory(string problemId);
        List<IProblemNoteData> GetProblemNotes(string problemId);
        string AddProblemNote(string problemId, string note, int userId, int timezoneRefId);
        int UpdateProblemNote(string noteId, string note, int userId, int timezoneRefId);
        int DeleteProblemNote(string noteId, int userId, int timezoneRefId);
        Dictionary<string, string> GetSnomedStatuses();
        string GetStatusById(string id);
        string GetStatusIdFromText(string statusText);
        bool GetNoActiveProblemsInPatient(string personId, string practiceId, bool isEnterpriseChart);
        int SetNoActiveProblemsInPatient(string personId, string practiceId, string userId, string flag);
        int AddSnomedConceptToTracked(ISnomedData concept, int userId);
        int DeleteSnomedConceptFromTracked(ISnomedData concept, int userId);
    }

    /// <summary>An encounter as the problem list shows it.</summary>
    public interface IEncounterData
    {
        string EncId { get; set; }
        DateTime EncounterDate { get; set; }
        bool Lock { get; set; }
    }

    /// <summary>A patient as the problem list shows it.</summary>
    public interface IPatientData
    {
        string PersonId { get; set; }
        string FirstName { get; set; }
        string LastName { get; set; }
    }

    /// <summary>Encounter, patient, provider and location look-ups of the problem list.</summary>
    public interface IProblemModuleDataAccess : IDisposable
    {
        IEncounterData GetEncounterData(string encId);
        IPatientData GetPatientData(string patientId);
        Dictionary<Guid, string> GetProviders(string enterpriseId, string practiceId, bool unlimitedDB, bool providerLocationXref);
        Dictionary<Guid, string> GetLocations(string practiceId);
    }
}
