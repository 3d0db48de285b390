// The web reference of the portal server's messaging service (Caduceus.asmx) that the transport layers
// call: a SOAP client proxy with the service's operations, written from the calls in GaldaRelTransportLayer
// and CompressionTransportLayer. Its address is the CommServiceObjs setting NextMDServer.
using System;
using System.Web.Services;
using System.Web.Services.Protocols;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.CommServiceObjs.GaldaRelServerWse
{
    /// <summary>The portal server's answer to a posted message.</summary>
    [Serializable]
    [System.Xml.Serialization.XmlType(Namespace = GaldaRelServer.ServiceNamespace)]
    public class GaldaRelMessageResult : iGaldaRelMessageResult
    {
        public GaldaRelMessageResult()
        {
            ID = string.Empty;
            Message = string.Empty;
            Status = string.Empty;
            TimeStamp = DateTime.Now.ToString();
        }

        public GaldaRelMessageResult(string status, string message, bool wasSuccessful)
            : this()
        {
            Status = status;
            Message = message;
            WasSuccessful = wasSuccessful;
        }

        public string ID { get; set; }

        public string Message { get; set; }

        public string Status { get; set; }

        public string TimeStamp { get; set; }

        public bool WasSuccessful { get; set; }
    }

    [WebServiceBinding(Name = "GaldaRelServerSoap", Namespace = ServiceNamespace)]
    public class GaldaRelServer : SoapHttpClientProtocol
    {
        public const string ServiceNamespace = "http://tempuri.org/";

        public GaldaRelServer()
        {
            Url = GalraNo.NextMD.CommServiceObjs.Properties.Settings.Default.GalraNo_NextMD_CommServiceObjs_localhost_NextMDServer;
        }

        [SoapDocumentMethod(ServiceNamespace + "ClientPing", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public string ClientPing()
        {
            return (string)Invoke("ClientPing", new object[0])[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "PostGaldaRelMessage", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public GaldaRelMessageResult PostGaldaRelMessage(string message, string dbProfile)
        {
            return (GaldaRelMessageResult)Invoke("PostGaldaRelMessage", new object[] { message, dbProfile })[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "PostGaldaRelMessageV2", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public GaldaRelMessageResult PostGaldaRelMessageV2(string message, string messageType, string dbProfile)
        {
            return (GaldaRelMessageResult)Invoke("PostGaldaRelMessageV2", new object[] { message, messageType, dbProfile })[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "FetchGaldaRelMessage", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public string FetchGaldaRelMessage(string enterpriseId, string dbProfile)
        {
            return (string)Invoke("FetchGaldaRelMessage", new object[] { enterpriseId, dbProfile })[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "FetchGaldaRelMessageV2", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public string FetchGaldaRelMessageV2(string enterpriseId, string dbProfile)
        {
            return (string)Invoke("FetchGaldaRelMessageV2", new object[] { enterpriseId, dbProfile })[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "FetchGaldaRelMessageV3", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public string FetchGaldaRelMessageV3(string enterpriseId, string dbProfile, int maxRecords)
        {
            return (string)Invoke("FetchGaldaRelMessageV3", new object[] { enterpriseId, dbProfile, maxRecords })[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "PostProcessMessage", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public bool PostProcessMessage(string messageId, string dbProfile, bool wasSuccessful, string message)
        {
            return (bool)Invoke("PostProcessMessage", new object[] { messageId, dbProfile, wasSuccessful, message })[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "PostProcessMessageV2", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public bool PostProcessMessageV2(string messageId, string dbProfile, string messageType, bool wasSuccessful, string message)
        {
            return (bool)Invoke("PostProcessMessageV2", new object[] { messageId, dbProfile, messageType, wasSuccessful, message })[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "PostProcessMessageV3", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public bool PostProcessMessageV3(string messages, string dbProfile)
        {
            return (bool)Invoke("PostProcessMessageV3", new object[] { messages, dbProfile })[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "CheckUserNameAvailable", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public bool CheckUserNameAvailable(string userName, string dbProfile)
        {
            return (bool)Invoke("CheckUserNameAvailable", new object[] { userName, dbProfile })[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "RequestCerficate", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public string RequestCerficate(string dbProfile, string contactInfo)
        {
            return (string)Invoke("RequestCerficate", new object[] { dbProfile, contactInfo })[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "IsEnrolled", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public bool IsEnrolled(string personId)
        {
            return (bool)Invoke("IsEnrolled", new object[] { personId })[0];
        }

        [SoapDocumentMethod(ServiceNamespace + "PostDocument", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public void PostDocument(string nxPracticeId, string personId, string docName, string docType, byte[] fileData)
        {
            Invoke("PostDocument", new object[] { nxPracticeId, personId, docName, docType, fileData });
        }

        [SoapDocumentMethod(ServiceNamespace + "SaveContactInfo", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public void SaveContactInfo(string dbProfile, string contactInfo)
        {
            Invoke("SaveContactInfo", new object[] { dbProfile, contactInfo });
        }

        [SoapDocumentMethod(ServiceNamespace + "SaveSettings", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public void SaveSettings(string dbProfile, string settings)
        {
            Invoke("SaveSettings", new object[] { dbProfile, settings });
        }

        [SoapDocumentMethod(ServiceNamespace + "FetchSettings", RequestNamespace = ServiceNamespace, ResponseNamespace = ServiceNamespace)]
        public string FetchSettings(string dbProfile, string searchCriteria)
        {
            return (string)Invoke("FetchSettings", new object[] { dbProfile, searchCriteria })[0];
        }
    }
}
