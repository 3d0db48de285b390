namespace Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2 {
    using System;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using Dorrezo.Sdk.Runtime.Services.Net;

    /// <summary>
    /// Client of the connector's messaging service: sends messages, fetches them by id, lists the
    /// waiting ones and acknowledges them, under a session token.
    /// </summary>
    [System.Web.Services.WebServiceBindingAttribute(Name="MessagingServiceSOAP", Namespace=MessagingService.Ns)]
    public class MessagingService : ExtendedWebServicesClientProtocol {

        internal const string Ns = "http://www.ixrevia.com/schema/hcca/ssc/messaging/v2";

        public MessagingService() {
            this.Url = "http://localhost/";
        }

        [SoapDocumentMethodAttribute(Ns + "/SendMessage", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Bare)]
        [return: XmlElementAttribute("SendMessageResponse", Namespace=Ns)]
        public SendMessageResponse SendMessage([XmlElementAttribute("SendMessage", Namespace=Ns)] SendMessage SendMessage1) {
            object[] results = this.Invoke("SendMessage", new object[] {SendMessage1});
            return ((SendMessageResponse)(results[0]));
        }

        [SoapDocumentMethodAttribute(Ns + "/GetMessage", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Bare)]
        [return: XmlElementAttribute("GetMessageResponse", Namespace=Ns)]
        public GetMessageResponse GetMessage([XmlElementAttribute("GetMessage", Namespace=Ns)] GetMessage GetMessage1) {
            object[] results = this.Invoke("GetMessage", new object[] {GetMessage1});
            return ((GetMessageResponse)(results[0]));
        }

        [SoapDocumentMethodAttribute(Ns + "/GetAvailableMessages", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Bare)]
        [return: XmlArrayItemAttribute("messageInfo", IsNullable=false)]
        [return: XmlArrayAttribute("GetAvailableMessagesResponse", Namespace=Ns)]
        public MessageInfo[] GetAvailableMessages([XmlElementAttribute("GetAvailableMessages", Namespace=Ns)] GetAvailableMessages GetAvailableMessages1) {
            object[] results = this.Invoke("GetAvailableMessages", new object[] {GetAvailableMessages1});
            return ((MessageInfo[])(results[0]));
        }

        [SoapDocumentMethodAttribute(Ns + "/Acknowledge", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Bare)]
        public void Acknowledge([XmlElementAttribute("Acknowledge", Namespace=Ns)] Acknowledge Acknowledge1) {
            this.Invoke("Acknowledge", new object[] {Acknowledge1});
        }
    }

    [Serializable]
    [XmlTypeAttribute(AnonymousType=true)]
    public partial class SendMessage {
        public string sessionToken { get; set; }

        [XmlElementAttribute(DataType="base64Binary")]
        public byte[] message { get; set; }
    }

    [Serializable]
    [XmlTypeAttribute(AnonymousType=true)]
    public partial class SendMessageResponse {
        [XmlElementAttribute(DataType="base64Binary")]
        public byte[] responseMessage { get; set; }
    }

    [Serializable]
    [XmlTypeAttribute(AnonymousType=true)]
    public partial class GetMessage {
        public string sessionToken { get; set; }

        public string messageId { get; set; }
    }

    [Serializable]
    [XmlTypeAttribute(AnonymousType=true)]
    public partial class GetMessageResponse {
        [XmlElementAttribute(DataType="base64Binary")]
        public byte[] message { get; set; }
    }

    [Serializable]
    [XmlTypeAttribute(AnonymousType=true)]
    public partial class GetAvailableMessages {
        public string sessionToken { get; set; }

        public MessageType messageType { get; set; }

        [XmlIgnoreAttribute()]
        public bool messageTypeSpecified { get; set; }
    }

    [Serializable]
    [XmlTypeAttribute(Namespace=MessagingService.Ns)]
    public partial class MessageInfo {
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string messageId { get; set; }

        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public DateTime sentTime { get; set; }

        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public MessageDeliveryStatus messageDeliveryStatus { get; set; }
    }

    [Serializable]
    [XmlTypeAttribute(AnonymousType=true)]
    public partial class Acknowledge {
        public string sessionToken { get; set; }

        public string messageId { get; set; }

        public AcknowledgeStatus acknowledgeStatus { get; set; }

        public string description { get; set; }
    }
}
