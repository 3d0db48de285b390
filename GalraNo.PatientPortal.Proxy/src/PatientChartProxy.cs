using System;
using GalraNo.iFX.Contract;
using GalraNo.PatientPortal.Contract.PatientChart;
using GalraNo.PatientPortal.Contract.Audit;
using System.ServiceModel.Channels;
using System.ServiceModel;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// Contains all service end points to Patient Chart.
    /// </summary>
    public sealed class PatientChartProxy : PatientPortalProxyBase<IPatientChartManager>, IPatientChartManager, IService
    {
        #region Instantiation

        /// <summary>
        /// Initializes a new instance of the <see cref="PatientChartProxy"/> class.
        /// </summary>
        public PatientChartProxy() { }

        /// <summary>
        /// Initializes a new instance of the <see cref="PatientChartProxy"/> class.
        /// </summary>
        /// <param name="baseAddress">The proxy base address.</param>
        public PatientChartProxy(string baseAddress)
        {
            // Opening the channel goes through CreateBinding, so the enlarged reader quota below
            // applies to channels opened here.
            this.OpenChannel(baseAddress);
        }

        #endregion
        /// <summary>
        /// Chart responses can carry large text, such as CCD documents, and whole PDFs. The default
        /// reader quotas would fault on those when they are read.
        /// </summary>
        protected override Binding CreateBinding()
        {
            // Starts from the base binding so that its other settings, such as security and
            // timeouts, are kept and only the string and array quotas change.
            Binding binding = base.CreateBinding();
            // The quotas are raised on the binary encoder of the base class's CustomBinding. A
            // binding without one is returned with its default reader quotas, so large strings and
            // PDFs may still fail on it.
            if (binding is CustomBinding && (binding as CustomBinding).Elements.Find<BinaryMessageEncodingBindingElement>() != null)
            {
                (binding as CustomBinding).Elements.Find<BinaryMessageEncodingBindingElement>().ReaderQuotas.MaxStringContentLength = 104857600;
                (binding as CustomBinding).Elements.Find<BinaryMessageEncodingBindingElement>().ReaderQuotas.MaxArrayLength = 104857600;
            }

            // 104857600 is 100 * 1024 * 1024, so string content and byte arrays such as a PDF up
            // to 100 MB are accepted when reading.
            return binding;
        }

        #region IPatientChartManager Members
        /// <summary>
        /// Gets the advance directives.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Advance Directives</returns>
        PhrAdvanceDirective[] IPatientChartManager.GetAdvanceDirectives(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            // Every chart getter sends person, practice and filter in this order. Swapping the two
            // Guids would compile but query the wrong record.
            return this.Invoke<PhrAdvanceDirective[]>("GetAdvanceDirectives", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the family histories.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Family Histories</returns>
        PhrFamilyHistory[] IPatientChartManager.GetFamilyHistories(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrFamilyHistory[]>("GetFamilyHistories", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the instructions.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Instructions</returns>
        PhrInstruction[] IPatientChartManager.GetInstructions(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrInstruction[]>("GetInstructions", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the insurances.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Insurances</returns>
        PhrInsurance[] IPatientChartManager.GetInsurances(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrInsurance[]>("GetInsurances", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the procedures.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Procedures</returns>
        PhrProcedure[] IPatientChartManager.GetProcedures(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrProcedure[]>("GetProcedures", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the problems.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Problems</returns>
        PhrProblem[] IPatientChartManager.GetProblems(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrProblem[]>("GetProblems", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the social histories.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Social Histories</returns>
        PhrSocialHistory[] IPatientChartManager.GetSocialHistories(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrSocialHistory[]>("GetSocialHistories", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the functional status.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>FunctionalStatus</returns>
        PhrFunctionalStatus[] IPatientChartManager.GetFunctionalStatus(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrFunctionalStatus[]>("GetFunctionalStatus", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the referral details.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Referral Details</returns>
        PhrReferralReason[] IPatientChartManager.GetReferralReasons(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrReferralReason[]>("GetReferralReasons", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the plan of care details.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>PlanOfCare Details</returns>
        PhrPlanOfCare[] IPatientChartManager.GetPlanOfCareDetails(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrPlanOfCare[]>("GetPlanOfCareDetails", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the patient demographic info.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Patient Demographic Info</returns>
        PhrDemographicInfo IPatientChartManager.GetPatientDemographicInfo(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrDemographicInfo>("GetPatientDemographicInfo", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the immunizations.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Immunizations</returns>
        PhrImmunization[] IPatientChartManager.GetImmunizations(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrImmunization[]>("GetImmunizations", personId, practiceId, filter);
        }
        
        /// <summary>
        /// Gets the allergies.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Allergies</returns>
        PhrAllergy[] IPatientChartManager.GetAllergies(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrAllergy[]>("GetAllergies", personId, practiceId, filter);
        }
        
        /// <summary>
        /// Gets the visits.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Visits</returns>
        PhrVisits[] IPatientChartManager.GetVisits(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrVisits[]>("GetVisits", personId, practiceId,filter);
        }   
        
        /// <summary>
        /// Gets the medications.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Medications</returns>
        PhrMedication[] IPatientChartManager.GetMedications(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrMedication[]>("GetMedications", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the vital signs.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>Vital Signs</returns>
        PhrVitalSign[] IPatientChartManager.GetVitalSigns(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            return this.Invoke<PhrVitalSign[]>("GetVitalSigns", personId, practiceId, filter);
        }

        /// <summary>
        /// Gets the PHR data.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>PhrData</returns>
        PhrData IPatientChartManager.GetPhrData(Guid personId, Guid practiceId, PhrFilterCriteria filter)
        {
            // Returns the aggregate chart object in one call, which is likely to produce the
            // largest string payloads handled under the raised quota.
            return this.Invoke<PhrData>("GetPhrData", personId, practiceId, filter);
        }
        
        /// <summary>
        /// Gets the practices.
        /// </summary>
        /// <param name="personIds">The person ids.</param>
        /// <returns>Practices</returns>
        PhrUnlockedPractice[] IPatientChartManager.GetPractices(Guid[] personIds)
        {
            // A Guid array is passed as one argument, because value-type arrays do not convert to
            // object[].
            return this.Invoke<PhrUnlockedPractice[]>("GetPractices", personIds);
        }

        /// <summary>
        /// Gets the labs.
        /// </summary>
        /// <param name="personIds">The person ids.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="filter">The filter.</param>
        /// <returns>PhrLabResults</returns>
        PhrLabResults IPatientChartManager.GetLabs(Guid[] personIds, Guid practiceId, PhrFilterCriteria filter)
        {
            // Labs are fetched for several persons at once, unlike the single-person getters
            // above.
            return this.Invoke<PhrLabResults>("GetLabs", personIds, practiceId, filter);
        }

        /// <summary>
        /// Searches the transmit health record.
        /// </summary>
        /// <param name="record">The record.</param>
        /// <returns>PhrProvider</returns>
        PhrProvider[] IPatientChartManager.SearchTransmitHealthRecord(TransmitHealthRecord record)
        {
            // The record is wrapped so that Invoke always receives exactly one argument, even when
            // the record is null.
            return this.Invoke<PhrProvider[]>("SearchTransmitHealthRecord", new object[] { record });
        }

        /// <summary>
        /// Gets the PDF stream.
        /// </summary>
        /// <param name="documentId">The document id.</param>
        /// <param name="auditHistory">The audit entry.</param>
        /// <returns>Bytes</returns>
        byte[] IPatientChartManager.GetPdfStream(Guid documentId, AuditEntry auditHistory)
        {
            // The PDF comes back as a byte array, which the string quota does not cover. The audit
            // entry travels with the request in the same call.
            return this.Invoke<byte[]>("GetPdfStream", new object[] {documentId, auditHistory});
        }

        /// <summary>
        /// Gets the chart date.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <returns>Chart Date</returns>
        ChartDate[] IPatientChartManager.GetChartDate(Guid personId, Guid practiceId)
        {
            return this.Invoke<ChartDate[]>("GetChartDate", personId, practiceId);
        }

        /// <summary>
        /// Gets the person practices.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <returns>Practices</returns>
        PhrUnlockedPractice[] IPatientChartManager.GetPersonPractices(Guid personId)
        {
            return this.Invoke<PhrUnlockedPractice[]>("GetPersonPractices", personId);
        }
        
        /// <summary>
        /// Submits the transmit health record.
        /// </summary>
        /// <param name="record">The record.</param>
        /// <returns>Submit Status</returns>
        bool IPatientChartManager.SubmitTransmitHealthRecord(ProviderHealthRecord record)
        {
            // Returns the submit status reported by the service. A false result is passed back to
            // the caller rather than thrown.
            return this.Invoke<bool>("SubmitTransmitHealthRecord", new object[] { record });
        }

        /// <summary>
        /// Gets the audit history.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <returns>Audit History</returns>
        AuditHistory[] IPatientChartManager.GetAuditHistory(Guid personId, Guid practiceId)
        {
            // Both Guids are wrapped explicitly. The effect is the same as passing them as params.
            return this.Invoke<AuditHistory[]>("GetAuditHistory", new object[] { personId, practiceId });
        }

        /// <summary>
        /// Submits the phr request.
        /// </summary>
        /// <param name="phrRequest">The PHR request.</param>
        /// <returns>Submit Status</returns>
        bool IPatientChartManager.SubmitPhrRequest(PhrRequest phrRequest)
        {
            return this.Invoke<bool>("SubmitPhrRequest", new object[] { phrRequest });
        }

        /// <summary>
        /// Gets the PHR request.
        /// </summary>
        /// <param name="requestId">The request id identifier.</param>
        /// <returns>Phr Request</returns>
        PhrRequest IPatientChartManager.GetPhrRequest(Guid requestId)
        {
            return this.Invoke<PhrRequest>("GetPhrRequest", new object[] { requestId });
        }

        /// <summary>
        /// Parses the and save patient chart item.
        /// </summary>
        /// <param name="chartItem">The chart item.</param>
        void IPatientChartManager.ParseAndSavePatientChartItem(PatientChartItem chartItem)
        {
            // This has no return value, so failures surface only as exceptions raised by Invoke.
            this.Invoke("ParseAndSavePatientChartItem", chartItem);
        }

        /// <summary>
        /// Checks the PHR failed aggregation.
        /// </summary>
        /// <param name="personId">The person identifier.</param>
        /// <param name="practiceId">The practice identifier.</param>
        /// <returns>Total Failed Chart Aggregation</returns>
        int IPatientChartManager.CheckPhrFailedAggregation(Guid personId, Guid practiceId)
        {
            // Returns the count of failed chart aggregations as reported by the service. Zero is
            // the value to check for no failures.
            return this.Invoke<int>("CheckPhrFailedAggregation", personId, practiceId);
        }

        /// <summary>
        /// Gets the patient raw CCD.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="requestId">The request id.</param>
        /// <returns>Raw CCD</returns>
        PhrCcdObj IPatientChartManager.GetPatientRawCCD(Guid personId, Guid practiceId, Guid requestId)
        {
            // The raw CCD is text and may be large, which is what the raised string quota is sized
            // for.
            return this.Invoke<PhrCcdObj>("GetPatientRawCCD", new object[] { personId, practiceId, requestId });
        }

        /// <summary>
        /// Gets the my chart details.
        /// </summary>
        /// <param name="details">The details.</param>
        /// <returns>Patient Details</returns>
        PhrDetails IPatientChartManager.GetMyChartDetails(PhrDetails details)
        {
            // Sends a PhrDetails and receives a new one back. The argument is not updated in
            // place, so callers must use the returned object.
            return this.Invoke<PhrDetails>("GetMyChartDetails", new object[] { details });
        }

        /// <summary>
        /// Gets the chart data.
        /// </summary>
        /// <param name="documentId">The document id.</param>
        /// <returns>Chart Data</returns>
        PhrCcdObj IPatientChartManager.GetChartData(Guid documentId)
        {
            return this.Invoke<PhrCcdObj>("GetChartData", new object[] { documentId });
        }
        #endregion

        #region IService Members

        /// <summary>
        /// Releases resources managed by this client.
        /// </summary>
        void IService.Dispose()
        {
        }
        #endregion        
    }
}
