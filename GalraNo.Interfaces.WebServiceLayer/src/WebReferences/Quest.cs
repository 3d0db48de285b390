// SOAP clients of the Quest Care360 hub's order service and results service, written from their callers
// QuestOrderService and QuestResultsService; the generated web references are not in the repository.
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace GalraNo.Interfaces.WebServiceLayer.QuestOrderServiceProvider
{
    [WebServiceBinding(Name = "OrderServiceSoapBinding", Namespace = "urn:care360:orders")]
    public class OrderService : SoapHttpClientProtocol
    {
        public OrderService()
        {
            this.Url = Properties.Settings.Default.WebServiceLayer_com_care360_hub_cert_OrderService;
        }

        [SoapDocumentMethod("", RequestNamespace = "urn:care360:orders", ResponseNamespace = "urn:care360:orders",
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("result")]
        public OrderResponse submitOrder(Order order)
        {
            object[] results = this.Invoke("submitOrder", new object[] { order });
            return (OrderResponse)results[0];
        }
    }

    [XmlType(Namespace = "urn:care360:orders")]
    public class Order
    {
        [XmlElement(DataType = "base64Binary")]
        public byte[] hl7Order;
    }

    [XmlType(Namespace = "urn:care360:orders")]
    public class OrderResponse
    {
        public string status;
        public string responseMsg;
        [XmlElement("validationErrors")]
        public string[] validationErrors;
    }
}

namespace GalraNo.Interfaces.WebServiceLayer.QuestResultsServiceProvider
{
    [WebServiceBinding(Name = "ResultsServiceSoapBinding", Namespace = "urn:care360:results")]
    public class ResultsService : SoapHttpClientProtocol
    {
        public ResultsService()
        {
            this.Url = Properties.Settings.Default.WebServiceLayer_QuestResultsService_ResultsService;
        }

        [SoapDocumentMethod("", RequestNamespace = "urn:care360:results", ResponseNamespace = "urn:care360:results",
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("result")]
        public HL7ResultsResponse getHL7Results(ResultsRequest resultsRequest)
        {
            object[] results = this.Invoke("getHL7Results", new object[] { resultsRequest });
            return (HL7ResultsResponse)results[0];
        }

        [SoapDocumentMethod("", RequestNamespace = "urn:care360:results", ResponseNamespace = "urn:care360:results",
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("result")]
        public HL7ResultsResponse getMoreHL7Results(string requestId)
        {
            object[] results = this.Invoke("getMoreHL7Results", new object[] { requestId });
            return (HL7ResultsResponse)results[0];
        }

        [SoapDocumentMethod("", RequestNamespace = "urn:care360:results", ResponseNamespace = "urn:care360:results",
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public void acknowledgeHL7Results(string requestId, [XmlElement("ackMessages")] HL7Message[] ackMessages)
        {
            this.Invoke("acknowledgeHL7Results", new object[] { requestId, ackMessages });
        }
    }

    [XmlType(Namespace = "urn:care360:results")]
    public class ResultsRequest
    {
        public int maxMessages;
        public bool retrieveObsoleteResults;
    }

    [XmlType(Namespace = "urn:care360:results")]
    public class HL7ResultsResponse
    {
        [XmlElement("HL7Messages")]
        public HL7Message[] HL7Messages;
        public string requestId;
        public bool? isMore;
    }

    [XmlType(Namespace = "urn:care360:results")]
    public class HL7Message
    {
        [XmlElement(DataType = "base64Binary")]
        public byte[] message;
    }
}
