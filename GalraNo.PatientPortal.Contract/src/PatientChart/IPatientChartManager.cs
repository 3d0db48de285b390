namespace GalraNo.PatientPortal.Contract.PatientChart
{
    using System;
    using System.ServiceModel;
    using GalraNo.iFX.Contract;

    /// <summary>
    /// Interface for patient chart manager service
    /// </summary>
    [ServiceContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public interface IPatientChartManager : IService, IDisposable
    {
        /// <summary>
        /// Gets person clinical data - Allergies, Family histories, Medications etc
        /// </summary>       
        /// <param name="personId">person's id to fetch his/her/dependent's clinical data</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>Person clinical data</returns>
        [OperationContract]
        PhrData GetPhrData(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person's visit data
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's visit history</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>visit data</returns>
        [OperationContract]
        PhrVisits[] GetVisits(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person's allergy history
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's allergy history</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>allergy history</returns>
        [OperationContract]
        PhrAllergy[] GetAllergies(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person admitted medication history
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's admitted medication history</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>admitted medication history</returns>
        [OperationContract]
        PhrMedication[] GetMedications(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person vital sign history
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's vital sign history</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>vital sign history</returns>
        [OperationContract]
        PhrVitalSign[] GetVitalSigns(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Get person advance directives
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's advance directives</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>advance directives history</returns>
        [OperationContract]
        PhrAdvanceDirective[] GetAdvanceDirectives(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person's family history
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's family history</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>family history</returns>
        [OperationContract]
        PhrFamilyHistory[] GetFamilyHistories(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person's medication instructions history
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's medication instructions</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>medication instructions history</returns>
        [OperationContract]
        PhrInstruction[] GetInstructions(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person's insurance history
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's insurance history</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>insurance history</returns>
        [OperationContract]
        PhrInsurance[] GetInsurances(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person's procedures history
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's procedure history</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>procedure history</returns>
        [OperationContract]
        PhrProcedure[] GetProcedures(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person's problem history
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's problem history</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>problem history</returns>
        [OperationContract]
        PhrProblem[] GetProblems(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person's social history
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's social history</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>social history</returns>
        [OperationContract]
        PhrSocialHistory[] GetSocialHistories(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Get person functional status
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's functional status</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>functional status</returns>
        [OperationContract]
        PhrFunctionalStatus[] GetFunctionalStatus(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Get person referral reasons
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's referral reasons</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>array of referral reasons</returns>
        [OperationContract]
        PhrReferralReason[] GetReferralReasons(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Get person Plan of care details
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's Plan of care</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>array of plan of care</returns>
        [OperationContract]
        PhrPlanOfCare[] GetPlanOfCareDetails(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Get person's demographic information
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's demographic info</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>demographic info data</returns>
        [OperationContract]
        PhrDemographicInfo GetPatientDemographicInfo(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person's immunization history
        /// </summary>
        /// <param name="personId">person's id to fetch his/her/dependent's immunization history</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>immunization history</returns>
        [OperationContract]
        PhrImmunization[] GetImmunizations(Guid personId, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets person's lab history
        /// </summary>
        /// <param name="personIds">person's ids to fetch his/her/dependent's lab history</param>
        /// <param name="practiceId">practice id to which person is associated</param>
        /// <param name="filter">all filter criteria</param>
        /// <returns>lab history</returns>
        [OperationContract]
        PhrLabResults GetLabs(Guid[] personIds, Guid practiceId, PhrFilterCriteria filter);

        /// <summary>
        /// Gets all the practices which has myChart online enabled and where
        /// the supplied person(s) has myChart unlocked status
        /// </summary>
        /// <param name="personIds">person id of the patient</param>
        /// <returns>arrays of practices</returns>
        [OperationContract]
        PhrUnlockedPractice[] GetPractices(Guid[] personIds);

        /// <summary>
        /// Finds the provider record based on role, orgnization name and last name
        /// </summary>
        /// <param name="record">Transmit health record object</param>
        /// <returns>List of matching provider records</returns>
        [OperationContract]
        PhrProvider[] SearchTransmitHealthRecord(TransmitHealthRecord record);

        /// <summary>
        /// Get pne byte stream from rservice for converting it to pdf byte stream
        /// which is returned by this method
        /// </summary>
        /// <param name="documentId">document id for which the pdf get is requested</param>
        /// <param name="auditEntry">Audit information</param>
        /// <returns>pdf's byte stream</returns>
        [OperationContract]
        byte[] GetPdfStream(Guid documentId, GalraNo.PatientPortal.Contract.Audit.AuditEntry auditEntry);

        /// <summary>
        /// Gets the available date of clinical item stored in ds
        /// </summary>
        /// <param name="personId">person id to get chart date data</param>
        /// <param name="practiceId">practice id to which patient is registered</param>
        /// <returns>array of chart date objects containing data source date(enable) and
        /// whether logged in user viewed the chart date yet (unread)</returns>
        [OperationContract]
        ChartDate[] GetChartDate(Guid personId, Guid practiceId);

        /// <summary>
        /// Gets all the practices which has myChart online enabled and where
        /// the supplied person(s) has myChart unlocked status
        /// </summary>
        /// <param name="personId">person id of the patient</param>
        /// <returns>arrays of practices</returns>
        [OperationContract]
        PhrUnlockedPractice[] GetPersonPractices(Guid personId);

        /// <summary>
        /// Submit transmit health record information
        /// </summary>
        /// <param name="record">transmit health record information</param>
        /// <returns>whether the submission has been successful or not</returns>
        [OperationContract]
        bool SubmitTransmitHealthRecord(ProviderHealthRecord record);

        /// <summary>
        /// Gets audit history
        /// </summary>
        /// <param name="personId">person id of which audit history to be fetched</param>
        /// <param name="practiceId">practice id of which audit history to be fetched</param>
        /// <returns>audit history</returns>
        [OperationContract]
        AuditHistory[] GetAuditHistory(Guid personId, Guid practiceId);

        /// <summary>
        /// Submit a new PHR request to aggregate the underlying specific clinical data
        /// for providers into myChart ccd object
        /// </summary>
        /// <param name="phrRequest">request object</param>
        /// <returns>whether this submission is successful</returns>
        [OperationContract]
        bool SubmitPhrRequest(PhrRequest phrRequest);

        /// <summary>
        /// Gets PHR request based on request id(myChart->GUAR(email), myChart->unlock, myChart->PHR aggregation) 
        /// </summary>
        /// <param name="requestId">request id to get request object</param>
        /// <returns>PHR request object</returns>
        [OperationContract]
        PhrRequest GetPhrRequest(Guid requestId);

        /// <summary>
        /// Checks Phr failed aggregaion
        /// </summary>
        /// <param name="personId">person id of the patient</param>
        /// <param name="practiceId">practice id of the patient</param>
        /// <returns>returns an integer whether aggregation or any
        /// clinical item is failed or not</returns>
        [OperationContract]
        int CheckPhrFailedAggregation(Guid personId, Guid practiceId);

        /// <summary>
        /// Gets raw ccd string object by passing personId, practiceId and requestId
        /// </summary>
        /// <param name="personId">person id of the patient</param>
        /// <param name="practiceId">practice id of the patient</param>
        /// <param name="requestId">request id of the patient</param>
        /// <returns>raw ccd string object</returns>
        [OperationContract]
        PhrCcdObj GetPatientRawCCD(Guid personId, Guid practiceId, Guid requestId);

        /// <summary>
        /// Gets the my chart details where dob has match, if not dob then first and last name with time stamp
        /// (OR) based on practice which has become primary practice for patient under myChart
        /// </summary>
        /// <param name="details">required filter information</param>
        /// <returns>my chart awarded first practice details</returns>
        [OperationContract]
        PhrDetails GetMyChartDetails(PhrDetails details);

        /// <summary>
        /// Parse the patient chart items and save it in patient personal tables
        /// </summary>
        /// <param name="chartItem">person chart item to be parsed</param>
        [OperationContract]
        void ParseAndSavePatientChartItem(PatientChartItem chartItem);

        /// <summary>
        /// Get chart data by document id
        /// </summary>
        /// <param name="documentId">document id to get back the chart data information</param>
        /// <returns>Phr CCD object</returns>
        [OperationContract]
        PhrCcdObj GetChartData(Guid documentId);
    }
}
