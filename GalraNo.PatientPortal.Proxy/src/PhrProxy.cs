/*
 * Client-side proxy for the PHR service: each IPhrManager member wraps its arguments in a lambda
 * passed to the base class's Invoke and returns what Invoke yields, with no checks or changes of
 * its own. Some members are explicit implementations, reachable only through an IPhrManager
 * reference, and the rest are public and can also be called on PhrProxy directly. Only the address
 * constructor calls OpenChannel, and CreateBinding widens the binary encoder's reader quotas.
 */
using System;
using System.ServiceModel.Channels;
using GalraNo.PatientPortal.Contract.Audit;
using GalraNo.PatientPortal.Contract.MasterData;
using GalraNo.PatientPortal.Contract.PHR;

namespace GalraNo.PatientPortal.Proxy
{
  public sealed class PhrProxy : PatientPortalProxyBase<IPhrManager>, IPhrManager
  {
    /// <summary>
    /// Unlike the address overload, this constructor calls nothing.
    /// </summary>
    public PhrProxy()
    {
    }

    /// <summary>
    /// Unlike DashboardProxy, this reads no ConnectionTimeout setting; only the address is passed
    /// to OpenChannel.
    /// </summary>
    public PhrProxy(string baseAddress)
    {
      this.OpenChannel(baseAddress);
    }

    /// <summary>
    /// Raises the string and array quotas on the binary encoder of the base class's CustomBinding.
    /// A binding without one is returned unchanged, with no error and no raised quota.
    /// </summary>
    protected override Binding CreateBinding()
    {
      var b = base.CreateBinding();
      // The cast runs only after the is check, so a non-custom binding yields null without
      // throwing. Find returns the first binary encoder or null, and any text encoder is left
      // alone.
      var encoder = b is CustomBinding ? ((CustomBinding)b).Elements.Find<BinaryMessageEncodingBindingElement>() : null;
      if (encoder != null)
      {
        // 104857600 bytes is 100 × 1024 × 1024, which is 100 MiB. This lets long strings such as
        // serialized CCD documents, and whole PDFs as byte arrays, be read without hitting the
        // default reader quotas.
        encoder.ReaderQuotas.MaxStringContentLength = (104857600);
        encoder.ReaderQuotas.MaxArrayLength = 104857600;
      }
      // Only the reader quotas change here; the transport's MaxReceivedMessageSize stays as the
      // base binding set it.
      return b;
    }

    #region IPhrManager Members

    /// <summary>
    /// This is an explicit implementation, so a caller holding a PhrProxy variable must cast to
    /// IPhrManager to reach it.
    /// </summary>
    Practice[] IPhrManager.GetPracticesByAct(Guid actId)
    {
      return this.Invoke(m => m.GetPracticesByAct(actId));
    }

    /// <summary>
    /// The null default for unlockedPractices applies only to calls made through a PhrProxy
    /// reference. Calls through IPhrManager use that interface's own declaration, and a null value
    /// is forwarded as is.
    /// </summary>
    public PhrPractice[] GetPhrPatient(Guid personId, Guid practiceId, Guid proxyId, Guid[] unlockedPractices=null)
    {
      return this.Invoke(m => m.GetPhrPatient(personId, practiceId, proxyId, unlockedPractices));
    }

    public PhrPractice[] GetPatientPhrForAllPractices(Guid personId, Guid proxyId)
    {
      return this.Invoke(m => m.GetPatientPhrForAllPractices(personId, proxyId));
    }

    /// <summary>
    /// The auditEntry object is sent to the service together with the document id; this proxy
    /// neither fills nor reads it.
    /// </summary>
    byte[] IPhrManager.GetPdfStream(Guid documentId, AuditEntry auditEntry)
    {
      return this.Invoke(m => m.GetPdfStream(documentId, auditEntry));
    }

    /// <summary>
    /// inline and source are plain strings forwarded unchanged; the proxy does no parsing or
    /// validation.
    /// </summary>
    public byte[] GetPdfStreamForDownload(Guid requestId, Guid documentId, string personName, Guid practiceId, string inline, string source)
    {
      return this.Invoke(m => m.GetPdfStreamForDownload(requestId, documentId, personName, practiceId, inline, source));
    }

    /// <summary>
    /// Takes the same arguments as GetPdfStreamForDownload but calls a different service operation.
    /// </summary>
    public byte[] GetCCDStreamForDownload(Guid requestId, Guid documentId, string personName, Guid practiceId, string inline, string source)
    {
      return this.Invoke(m => m.GetCCDStreamForDownload(requestId, documentId, personName, practiceId, inline, source));
    }

    public CcdDataPointHtml[] GetDataPointHtml(Guid requestId)
    {
      return this.Invoke(m => m.GetDataPointHtml(requestId));
    }

    public PhrProvider[] SearchTransmitHealthRecord(TransmitHealthRecord record)
    {
      return this.Invoke(m => m.SearchTransmitHealthRecord(record));
    }

    public AuditHistory[] GetAuditHistory(Guid personId, Guid nxPracticeId)
    {
      return this.Invoke(m => m.GetAuditHistory(personId, nxPracticeId));
    }

    /// <summary>
    /// The bool comes straight back from Invoke, and the proxy does not map it.
    /// </summary>
    public bool SubmitTransmitHealthRecord(ProviderHealthRecord record)
    {
      return this.Invoke(m => m.SubmitTransmitHealthRecord(record));
    }

    public PhrResponseResult SubmitTransmitHealthRecordData(ProviderHealthRecord record)
    {
      return this.Invoke(m => m.SubmitTransmitHealthRecordData(record));
    }

    public bool SubmitDirectTransmitHealthRecord(ProviderHealthRecord record)
    {
      return this.Invoke(m => m.SubmitDirectTransmitHealthRecord(record));
    }

    public bool SubmitPhrRequest(PhrCreateRequest phrRequest)
    {
      return this.Invoke(m => m.SubmitPhrRequest(phrRequest));
    }
    
    public PhrPractice[] CreatePhrRequest(Guid personId, Guid proxyId)
    {
      return this.Invoke(m => m.CreatePhrRequest(personId, proxyId));
    }

    public PhrPractice GetPhrPatientDetail(Guid personId, Guid proxyId, Guid requestId)
    {
      return this.Invoke(m => m.GetPhrPatientDetail(personId, proxyId, requestId));
    }

    public PhrPractice[] GetPhrPatientSelected(Guid personId, Guid proxyId, Guid requestId, Guid selectedPersonId)
    {
      return this.Invoke(m => m.GetPhrPatientSelected(personId, proxyId, requestId, selectedPersonId));
    }

    /// <summary>
    /// The CcdResponse object is sent whole, and the returned PhrResponseResult is not inspected
    /// here.
    /// </summary>
    public PhrResponseResult InsertCcd(CcdResponse ccdResponse)
    {
      return this.Invoke(m => m.InsertCcd(ccdResponse));
    }

    PhrPracticeBase[] IPhrManager.GetPractices(Guid personId)
    {
      return this.Invoke(m => m.GetPractices(personId));
    }

    PhrPatient[] IPhrManager.GetPhrPatients(Guid practiceId, Guid personId)
    {
      return this.Invoke(m => m.GetPhrPatients(practiceId, personId));
    }

    CcdDataPoint[] IPhrManager.GetPhrDataForPatient(Guid phrRequestId)
    {
      return this.Invoke(m => m.GetPhrDataForPatient(phrRequestId));
    }

    bool IPhrManager.GetPhrPatientWriteAccess(Guid phrRequestId, Guid personId)
    {
      return this.Invoke(m => m.GetPhrPatientWriteAccess(phrRequestId, personId));
    }

    PhrPractice[] IPhrManager.GetPhrPatientPractice(Guid personId, Guid proxyId)
    {
      return this.Invoke(m => m.GetPhrPatientPractice(personId, proxyId));
    }

    /// <summary>
    /// The returned byte[] is read by the client under the MaxArrayLength raised in CreateBinding.
    /// The two input arrays are sent, not read, so that reader quota does not limit them.
    /// </summary>
    public byte[] CcdAggregate(byte[] destinationCcd, byte[] toAggregateCcd)
    {
      return this.Invoke(m => m.CcdAggregate(destinationCcd, toAggregateCcd));
    }

    public LabResultsAll[] GetAllLabResults(Guid personId)
    {
      return this.Invoke(m => m.GetAllLabResults(personId));
    }

    public PhrFailedLabResults[] GetFailedResults(Guid personId)
    {
      return this.Invoke(m => m.GetFailedResults(personId));
    }
    public bool UpdatePartialCcd(byte[] partialCcd, Guid personId, Guid practiceId)
    {
      return this.Invoke(m => m.UpdatePartialCcd(partialCcd, personId, practiceId));
    }    
    public bool UpdateBulkCcd(byte[] ccd, Guid personId, Guid practiceId)
    {
      return this.Invoke(m => m.UpdateBulkCcd(ccd, personId, practiceId));
    }

    /// <summary>
    /// UpdateBulkCcdNew and UpdatePartialCcdNew differ from UpdateBulkCcd and UpdatePartialCcd only
    /// by the extra request Guid, which is forwarded as the last argument.
    /// </summary>
    public bool UpdateBulkCcdNew(byte[] ccd, Guid personId, Guid practiceId, Guid request)
    {
      return this.Invoke(m => m.UpdateBulkCcdNew(ccd, personId, practiceId, request));
    }
    
    public bool UpdatePartialCcdNew(byte[] partialCcd, Guid personId, Guid practiceId, Guid request)
    {
      return this.Invoke(m => m.UpdatePartialCcdNew(partialCcd, personId, practiceId, request));
    }

    /// <summary>
    /// The same optional-parameter rule as GetPhrPatient applies: the null default is used only
    /// when the call is made on a PhrProxy reference.
    /// </summary>
    public PhrPractice[] GetPhrPatientAggregated(Guid personId, Guid practiceId, string userName, Guid proxyId, Guid[] unlockedPractices=null)
    {
      return this.Invoke(m => m.GetPhrPatientAggregated(personId, practiceId, userName, proxyId, unlockedPractices));
    }

    public PhrPractice[] GetPracticeAndChart(Guid personId)
    {
      return this.Invoke(m => m.GetPracticeAndChart(personId));
    }

    public ChartDate[] GetChartDate(Guid personId, Guid practiceId)
    {
      return this.Invoke(m => m.GetChartDate(personId, practiceId));
    }

    public PhrPractice[] GetPhrPatientDocument(Guid requestId, Guid personId, Guid proxyId, string personName)
    {
      return this.Invoke(m => m.GetPhrPatientDocument(requestId, personId, proxyId, personName));
    }

    PhrDocument[] IPhrManager.GetPhrDocumentsByPracticePerson(Guid practiceId, Guid personId)
    {
      return this.Invoke(m => m.GetPhrDocumentsByPracticePerson(practiceId, personId));
    }

    PhrDocument IPhrManager.GetPhrDocument(Guid phrDocumentId)
    {
      return this.Invoke(m => m.GetPhrDocument(phrDocumentId));
    }

    PHRRequest IPhrManager.GetPhrRequest(Guid requestId)
    {
      return this.Invoke(m => m.GetPhrRequest(requestId));
    }

    public bool PostCCDAFromHIE(string ClientSiteId, string ClientPatientId, byte[] contents)
    {
      return this.Invoke(m => m.PostCCDAFromHIE(ClientSiteId, ClientPatientId, contents));
    }

    /// <summary>
    /// sLogRowID and dtReceived are added to the PostCCDAFromHIE arguments and forwarded in that
    /// order.
    /// </summary>
    public bool PostCCDAFromHIEholdingtank(string ClientSiteId, string ClientPatientId, byte[] contents, string sLogRowID,DateTime dtReceived)
    {
      return this.Invoke(m => m.PostCCDAFromHIEholdingtank(ClientSiteId, ClientPatientId, contents, sLogRowID,dtReceived));
    }


    /// <summary>
    /// The lookup uses the client id string as passed in, so an empty or null id is sent as is.
    /// </summary>
    public CcdaLogData GetPracticeIdFromClientSiteId(string clientId)
    {
      return this.Invoke(m => m.GetPracticeIdFromClientSiteId(clientId));
    }

    public bool InserCCDADataIntoLog(CcdaLogData ccdaLogData)
    {
      return this.Invoke(m => m.InserCCDADataIntoLog(ccdaLogData));
    }
        
    PhrLabResults IPhrManager.GetLabResults(Guid personId)
    {
      return this.Invoke(m => ((IPhrManager)m).GetLabResults(personId));
    }

    PhrCcdObj IPhrManager.GetPatientRawCCD(Guid personId, Guid practiceId, Guid requestId)
    {
      return this.Invoke(m => ((IPhrManager)m).GetPatientRawCCD(personId, practiceId, requestId));
    }

    PhrCcdObj IPhrManager.GetPhrRequestCcd(Guid documentId)
    {
      return this.Invoke(m => ((IPhrManager)m).GetPhrRequestCcd(documentId));
    }

    PhrPractice[] IPhrManager.GetPhrPractice(Guid personId)
    {
      return this.Invoke(m => ((IPhrManager)m).GetPhrPractice(personId));
    }

    /// <summary>
    /// The int comes straight from the service, and the proxy gives it no meaning.
    /// </summary>
    int IPhrManager.CheckPhrFailedAggregation(Guid personId, Guid practiceId)
    {
      return this.Invoke(m => ((IPhrManager)m).CheckPhrFailedAggregation(personId, practiceId));
    }

    #endregion
  }
}
