/*
 * Declares the personal health record contracts. IPhrManager is the WCF service contract for
 * practice and patient record lookups, PDF and CCD downloads, transmitting records to providers,
 * CCD intake from outside sources, CCD and lab aggregation, and document retrieval. IPhrDataAccess
 * holds the data calls, with several CCD getters typed as object. PhrRequestStatus gives the
 * numeric states of a record request. Most record operations are keyed on a person and a practice,
 * and many also take a proxyId.
 */
using System;
using System.Runtime.Serialization;
using System.ServiceModel;
using GalraNo.iFX.Contract;
using GalraNo.PatientPortal.Contract.Medication;
using GalraNo.PatientPortal.Contract.NotificationPreferences;
using GalraNo.PatientPortal.Contract.Patient;
using GalraNo.PatientPortal.Contract.MasterData;

namespace GalraNo.PatientPortal.Contract.PHR
{
    [ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public interface IPhrManager : IService
    {
        [OperationContract]
        GalraNo.PatientPortal.Contract.MasterData.Practice[] GetPracticesByAct(Guid actId);

        /// <summary>
        /// The null default for unlockedPractices is a compile-time value in C#. It helps only
        /// callers compiled against this interface, and implementations receive null whenever it is
        /// omitted.
        /// </summary>
        [OperationContract]
        PhrPractice[] GetPhrPatient(Guid personId,  Guid practiceId, Guid proxyId, Guid[] unlockedPractices = null);

        [OperationContract]
        PhrPractice[] GetPatientPhrForAllPractices(Guid personId, Guid proxyId);

        [OperationContract]
        PhrPractice GetPhrPatientDetail(Guid personId, Guid proxyId, Guid requestId);

        [OperationContract]
        PhrPractice[] GetPhrPatientSelected(Guid personId, Guid proxyId, Guid requestId, Guid selectedPersonId);

        /// <summary>
        /// The caller supplies the audit entry together with the document id.
        /// </summary>
        [OperationContract]
        byte[] GetPdfStream(Guid documentId,GalraNo.PatientPortal.Contract.Audit.AuditEntry auditEntry);
        
        /// <summary>
        /// The inline and source arguments are free strings, not flags, so their accepted values
        /// are defined by the implementation.
        /// </summary>
        [OperationContract]
        byte[] GetPdfStreamForDownload(Guid requestId,Guid documentId,string personName,Guid practiceId, string inline, string source);

        /// <summary>
        /// Has the same parameter list as GetPdfStreamForDownload but returns the CCD bytes instead
        /// of a PDF.
        /// </summary>
        [OperationContract]
        byte[] GetCCDStreamForDownload(Guid requestId,Guid documentId,string personName,Guid practiceId, string inline, string source);

        [OperationContract]
        CcdDataPointHtml[] GetDataPointHtml(Guid requestId);

        [OperationContract]
        PhrProvider[] SearchTransmitHealthRecord(TransmitHealthRecord record);

        /// <summary>
        /// This call and SubmitDirectTransmitHealthRecord report only success as a bool.
        /// SubmitTransmitHealthRecordData returns a PhrResponseResult for callers that need more
        /// than pass or fail.
        /// </summary>
        [OperationContract]
        bool SubmitTransmitHealthRecord(ProviderHealthRecord record);

        [OperationContract]
        PhrResponseResult SubmitTransmitHealthRecordData(ProviderHealthRecord record);

        [OperationContract]
        bool SubmitDirectTransmitHealthRecord(ProviderHealthRecord record);

        [OperationContract]
        AuditHistory[] GetAuditHistory(Guid personId, Guid nxPracticeId);

        [OperationContract]
        bool SubmitPhrRequest(PhrCreateRequest phrRequest);
        
        [OperationContract]
        PhrPractice[] CreatePhrRequest(Guid personId,Guid proxyId);

        [OperationContract]
        PhrResponseResult InsertCcd(CcdResponse ccdResponse);

        /// <summary>
        /// Site and patient ids arrive as strings with the raw document bytes. The holding-tank
        /// variant below adds a log row id and the time the document was received.
        /// </summary>
        [OperationContract]
        bool PostCCDAFromHIE(string ClientSiteId,string ClientPatientId,byte[] contents);

        [OperationContract]
        bool PostCCDAFromHIEholdingtank(string ClientSiteId, string ClientPatientId, byte[] contents, string sLogRowID, DateTime dtReceived);
        
        [OperationContract]
        PhrPracticeBase[] GetPractices(Guid personId);

        [OperationContract]
        PhrPatient[] GetPhrPatients(Guid practiceId, Guid personId); //Gets PhrPatients based on PracticeId and PersonId

        [OperationContract]
        CcdDataPoint[] GetPhrDataForPatient(Guid phrRequestId);
        
        [OperationContract]
        bool GetPhrPatientWriteAccess(Guid phrRequestId, Guid personId);  

        /// <summary>
        /// Argument order matters: the first array is the destination and the second is merged in.
        /// The signature matches IPhrEngine.CcdAggregate.
        /// </summary>
        [OperationContract]
        byte[] CcdAggregate(byte[] destinationCcd, byte[] toAggregateCcd);

        [OperationContract]
        PhrPractice[] GetPhrPatientPractice(Guid personId, Guid proxyId);

        [OperationContract]
        LabResultsAll[] GetAllLabResults(Guid personId);

        /// <summary>
        /// The four update calls share the byte array, person and practice parameters. The New
        /// variants add a request id, and partial and bulk differ only by name.
        /// </summary>
        [OperationContract]
        Boolean UpdatePartialCcd(Byte[] partialCcd, Guid personId, Guid practiceId);

        [OperationContract]
        Boolean UpdateBulkCcdNew(Byte[] ccd, Guid personId, Guid practiceId, Guid request);

        [OperationContract]
        Boolean UpdatePartialCcdNew(Byte[] partialCcd, Guid personId, Guid practiceId, Guid request);

        [OperationContract]
        Boolean UpdateBulkCcd(Byte[] ccd, Guid personId, Guid practiceId);

        /// <summary>
        /// Same as GetPhrPatient but also takes a user name.
        /// </summary>
        [OperationContract]
        PhrPractice[] GetPhrPatientAggregated(Guid personId, Guid practiceId, string userName, Guid proxyId, Guid[] unlockedPractices = null); //Method to Retreive Aggregated Data

        [OperationContract]
        PhrPractice[] GetPracticeAndChart(Guid personId);

        [OperationContract]
        ChartDate[] GetChartDate(Guid personId, Guid practiceId);

        [OperationContract]
        PhrPractice[] GetPhrPatientDocument(Guid requestId, Guid personId, Guid proxyId, string personName);
        
        [OperationContract]
        PhrDocument[] GetPhrDocumentsByPracticePerson(Guid practiceId, Guid personId);
        
        [OperationContract]
        PhrDocument GetPhrDocument(Guid phrDocumentId);
        
        [OperationContract]
        PHRRequest GetPhrRequest(Guid requestId);
        
        [OperationContract]
        PhrLabResults GetLabResults(Guid personId);
        
        [OperationContract]
        PhrFailedLabResults[] GetFailedResults(Guid personId);
        
        [OperationContract]
        PhrCcdObj GetPatientRawCCD(Guid personId, Guid practiceId, Guid requestId);
        
        [OperationContract]
        PhrPractice[] GetPhrPractice(Guid personId);
        
        [OperationContract]
        PhrCcdObj GetPhrRequestCcd(Guid documentId);

        /// <summary>
        /// Returns an int rather than a bool, and its meaning is set by the implementation.
        /// </summary>
        [OperationContract]
        int CheckPhrFailedAggregation(Guid personId,Guid practiceId);

        /// <summary>
        /// Despite its name, returns a whole CcdaLogData record rather than a Guid.
        /// </summary>
        [OperationContract]
        CcdaLogData GetPracticeIdFromClientSiteId(string clientId);

        [OperationContract]
        bool InserCCDADataIntoLog(CcdaLogData ccdaLogData);

    }

    /// <summary>
    /// Values are explicit (0 to 4) so stored integers keep their meaning. Pending, at 0, is also
    /// what an unset field holds.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum PhrRequestStatus
    {
        [EnumMember]
        Pending=0,
        [EnumMember]
        Completed=1,
        [EnumMember]
        Failed=2,
        [EnumMember]
        CCDManual = 3,
        [EnumMember]
        CCDPartial = 4
    }
    /// <summary>
    /// Not a service contract and not derived from IService.
    /// </summary>
    public interface IPhrDataAccess
    {
        PhrPractice[] GetPhrPatient(Guid personId,  Guid proxyId);
        /// <summary>
        /// This and the other object-typed CCD getters (GetPhrCcdAggregated,
        /// GetPhrCcdAggregatedOnly, GetAggrCcd, GetPhrRequestCcd) leave the runtime type to the
        /// implementation, so callers must cast to what it returns.
        /// </summary>
        object GetCcd(Guid requestId);
        AuditHistory[] GetAuditHistory(Guid personId, Guid nxPracticeId);
        void PhrTransferAudit(TransferAudit transferAudit);
        string CheckForClientVersion(Guid nxPracticeId);
        bool SubmitPhrRequest(PhrCreateRequest phrRequest);
        bool ExportPhrRequest(ExportRequest exportRequest);
        bool SubmitPhrRequestAudit(PhrRequestAudit audit);
        PhrResponseResult InsertCcdRequest(CcdResponse ccdResponse);
        PhrResponseResult InsertCcdDocument(CcdResponse ccdResponse);
        bool InserCCDALogData(CcdaLogData ccdaLogData);
        bool updateCCDALogData(string sRowID, string sMessage);
        /// <summary>
        /// Like updateCCDALogData, but takes a second log row id before the message.
        /// </summary>
        bool updateCCDAHTLogData(string sRowID,string slogRowID,string sMessage);
        CcdaLogData GetPracticeIdFromClientSiteId(string clientId);
        PhrPracticeBase[] GetPractices(Guid personId);
        PhrPatient[] GetPhrPatients(Guid practiceId, Guid personId); //Gets PhrPatients based on PracticeId and PersonId
        bool GetPhrPatientWriteAccess(Guid phrRequestId, Guid personId);
        MedicationItem[] GetPatientMedicationDetails(string ndcId, Guid practiceId, Guid personId);
        LabResultsAll[] GetAllLabResults(Guid personId);
        PhrPractice[] GetPhrPractice(Guid personId);
        object GetPhrCcdAggregated(Guid personId, Guid practiceId);
        object GetPhrCcdAggregatedOnly(Guid personId, Guid practiceId);
        bool SaveAggregatedCcd(byte[] aggregatedCcd, Guid personId, Guid practiceId);
        bool SaveFailedLab(byte[] labCCD, string errorMessage, Guid personId, Guid practiceId, Guid requestId);
        /// <summary>
        /// SaveAggregatedLabsBulk and SaveAggregatedLabs take the same parameters and return void,
        /// so a failure can surface only as an exception.
        /// </summary>
        void SaveAggregatedLabsBulk(LabResultsAll[] aggregatedLabs, Guid proxyId);
        PhrPractice[] GetSelfAndDependentCcd(Guid personId);
        void SaveAggregatedLabs(LabResultsAll[] aggreagatedLabs, Guid proxyId);
        ChartDate[] GetChartDate(Guid personId, Guid practiceId);
        object GetAggrCcd(Guid documentId);
        PhrPractice GetCcdForRequest(Guid requestId);
        object GetPhrRequestCcd(Guid documentId);
        PhrDocument[] GetPhrDocumentsByPracticePerson(Guid practiceId, Guid personId);
        PhrDocument GetPhrDocument(Guid phrDocumentId);
        /// <summary>
        /// These two checks line up by name with the InvalidPhrDocumentForSite and
        /// InvalidPhrDocument results in ValidationResult.
        /// </summary>
        bool ValidateSitePhrDocument(Guid siteId, Guid phrDocumentId);
        bool ValidatePhrDocument(Guid phrDocumentId);
        /// <summary>
        /// Overloads GetPhrPatients by argument count only. Both versions take Guids, so passing a
        /// practice id where a request id belongs compiles without error.
        /// </summary>
        PhrPatient[] GetPhrPatients(Guid requestId);
        PHRRequest GetPhrRequest(Guid requestId);
        PhrPractice GetCCDByPersonAndPracticeId(Guid personId, Guid practiceId);
        PhrFailedLabResults[] GetFailedLabResults(Guid personId);
        PhrCcdObj GetPatientRawCCD(Guid personId, Guid practiceId, Guid requestId);
        int CheckPhrFailedAggregation(Guid personId, Guid practiceId);
    }
}
