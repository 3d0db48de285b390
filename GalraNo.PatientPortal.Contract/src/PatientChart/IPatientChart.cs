/*
 * Declares the patient chart contracts. IPatientChartDataAccess returns chart sections such as
 * visits, allergies, medications and labs for a person at a practice, each narrowed by a
 * PhrFilterCriteria, along with request, audit and raw CCD calls. IPatientChartEngine renders PDFs
 * and lab HTML, handles transmission to providers, and parses a PatientChartItem into PhrData.
 * SavePatientChartToDB takes that PhrData with its item, and LogPatientChartParseFailures takes
 * the item with an error status and message.
 */
using System;
using GalraNo.PatientPortal.Contract.PHR;
using GalraNo.PatientPortal.Contract.PatientChart.ChartRenderer;
using GalraNo.PatientPortal.Contract.MasterData;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    public interface IPatientChartDataAccess
    {
        /// <summary>
        /// Returns one PhrData, while the getters below return one section each; all of them take
        /// the same person, practice and filter.
        /// </summary>
        PhrData GetPhrData(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrVisits[] GetVisits(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrAllergy[] GetAllergies(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrMedication[] GetMedications(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrVitalSign[] GetVitalSigns(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrAdvanceDirective[] GetAdvanceDirectives(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrFamilyHistory[] GetFamilyHistories(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrInstruction[] GetInstructions(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrInsurance[] GetInsurances(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrProcedure[] GetProcedures(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrProblem[] GetProblems(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrSocialHistory[] GetSocialHistories(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrFunctionalStatus[] GetFunctionalStatus(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrReferralReason[] GetReferralReasons(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrPlanOfCare[] GetPlanOfCareDetails(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrDemographicInfo GetPatientDemographicInfo(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        PhrImmunization[] GetImmunizations(Guid personId, Guid practiceId, PhrFilterCriteria filter);
        /// <summary>
        /// Takes an array of person ids instead of a single person, like GetFailedLabResults below.
        /// </summary>
        PhrLab[] GetLabs(Guid[] personIds, Guid practiceId, PhrFilterCriteria filter);
        /// <summary>
        /// Overloaded by parameter type: an array of person ids here, a single person id further
        /// down.
        /// </summary>
        PhrUnlockedPractice[] GetPractices(Guid[] personIds);
        object GetPhrRequestCcd(Guid documentId);
        ChartDate[] GetChartDate(Guid personId, Guid practiceId);
        PhrUnlockedPractice[] GetPractices(Guid personId);
        PhrPatient[] GetPersons(Guid requestId);
        bool SubmitPhrRequestAudit(PhrRequestAudit audit);
        string CheckForClientVersion(Guid nxPracticeId);
        AuditHistory[] GetAuditHistory(Guid personId, Guid practiceId);
        /// <summary>
        /// Uses PhrRequest, which in case-sensitive C# is a different type from the PHRRequest
        /// returned by IPhrDataAccess.GetPhrRequest.
        /// </summary>
        bool SubmitPhrRequest(PhrRequest phrRequest);
        PhrRequest GetPhrRequest(Guid requestId);
        /// <summary>
        /// The requested date is returned as a string, not a DateTime.
        /// </summary>
        string GetPhrRequestedDate(Guid requestId);
        void SavePatientChartToDB(PhrData chartData, PatientChartItem chartItem);
        /// <summary>
        /// Receives the chart item, the raw lab bytes, and an int status whose meaning is set by
        /// the implementation.
        /// </summary>
        void LogPatientChartParseFailures(PatientChartItem chartItem, byte[] labsData, int errorStatus, string errorMessage); 
        int CheckPhrFailedAggregation(Guid personId, Guid practiceId);
        PhrFailedLabResults[] GetFailedLabResults(Guid[] personIds);
        PhrCcdObj GetPatientRawCCD(Guid personId, Guid practiceId, Guid requestId);
        object GetChartData(Guid documentId);
    }

    public interface IPatientChartEngine
    {
        byte[] GetPdfStream(PhrCcdObj ccdObject); //To get Pdf Stream for PHR

        PhrResponseResult SubmitTransmitHealthRecordData(ProviderHealthRecord record);

        PhrProvider[] SearchTransmitHealthRecord(TransmitHealthRecord record);

        bool SubmitTransmitHealthRecord(ProviderHealthRecord record);

        bool SubmitDirectTransmitHealthRecord(ProviderHealthRecord record);

        byte[] RemoveIllegalCharacters(byte[] ccdStream);

        String AggregationErrors { get; set; }

        /// <summary>
        /// Produces the PhrData that SavePatientChartToDB on the data-access interface accepts
        /// together with the same chart item.
        /// </summary>
        PhrData ParsePatientChart(PatientChartItem chartItem);

        object GetXmlXslTransformation(object ccdObject);

        byte[] GetLabsHtml(byte[] ccd);
    }
}
