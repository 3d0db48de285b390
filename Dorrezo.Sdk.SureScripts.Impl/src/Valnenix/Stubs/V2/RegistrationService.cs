namespace Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2 {
    using System;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using Dorrezo.Sdk.Runtime.Services.Net;

    /// <summary>
    /// Client of the connector's registration service: opens a session for an application (and
    /// the address its event listener is reached at) and closes it.
    /// </summary>
    [System.Web.Services.WebServiceBindingAttribute(Name="RegistrationServiceSOAP", Namespace=RegistrationService.Ns)]
    public class RegistrationService : ExtendedWebServicesClientProtocol {

        internal const string Ns = "http://www.ixrevia.com/schema/hcca/ssc/registration/v2";

        public RegistrationService() {
            this.Url = "http://localhost/";
        }

        [SoapDocumentMethodAttribute(Ns + "/OpenSession", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Bare)]
        [return: XmlElementAttribute("OpenSessionResponse", Namespace=Ns)]
        public OpenSessionResponse OpenSession([XmlElementAttribute("OpenSession", Namespace=Ns)] OpenSession OpenSession1) {
            object[] results = this.Invoke("OpenSession", new object[] {OpenSession1});
            return ((OpenSessionResponse)(results[0]));
        }

        [SoapDocumentMethodAttribute(Ns + "/CloseSession", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Bare)]
        public void CloseSession([XmlElementAttribute("CloseSession", Namespace=Ns)] CloseSession CloseSession1) {
            this.Invoke("CloseSession", new object[] {CloseSession1});
        }
    }

    [Serializable]
    [XmlTypeAttribute(AnonymousType=true)]
    public partial class OpenSession {
        public ApplicationInfo application { get; set; }

        public string workplaceId { get; set; }

        public string ipAddress { get; set; }

        public ushort port { get; set; }
    }

    [Serializable]
    [XmlTypeAttribute(AnonymousType=true)]
    public partial class OpenSessionResponse {
        public SessionAcceptResult acceptSession { get; set; }

        public string sessionToken { get; set; }

        public string ipAddress { get; set; }
    }

    [Serializable]
    [XmlTypeAttribute(Namespace=RegistrationService.Ns)]
    public partial class ApplicationInfo {
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string name { get; set; }

        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string vendor { get; set; }

        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string version { get; set; }

        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public SdkInfo sdk { get; set; }
    }

    [Serializable]
    [XmlTypeAttribute(Namespace=RegistrationService.Ns)]
    public partial class SdkInfo {
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string edition { get; set; }

        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string version { get; set; }

        [XmlElementAttribute("component", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public SdkComponent[] component { get; set; }
    }

    [Serializable]
    [XmlTypeAttribute(Namespace=RegistrationService.Ns)]
    public partial class SdkComponent {
        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string name { get; set; }

        [XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string version { get; set; }
    }

    [Serializable]
    [XmlTypeAttribute(AnonymousType=true)]
    public partial class CloseSession {
        public string sessionToken { get; set; }
    }
}
