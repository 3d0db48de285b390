// SOAP clients of the immunization registries' CDC interface (client_Service.submitSingleMessage): California's CAIR
// (igsstag) and New York City's registry (healthpsi), written from their callers CairImmunizationOrderService and
// NYCImmunizationOrderService; the generated web references are not in the repository.
using System.Web.Services;
using System.Web.Services.Protocols;

namespace GalraNo.Interfaces.WebServiceLayer.gov.ca.cdph.igsstag
{
    [WebServiceBinding(Name = "client_ServiceSoap12Binding", Namespace = "urn:cdc:iisb:2011")]
    public class client_Service : SoapHttpClientProtocol
    {
        public client_Service()
        {
            this.SoapVersion = SoapProtocolVersion.Soap12;
            this.Url = Properties.Settings.Default.GalraNo_Interfaces_WebServiceLayer_gov_ca_cdph_igsstag_client_Service;
        }

        [SoapDocumentMethod("urn:cdc:iisb:2011:submitSingleMessage", RequestNamespace = "urn:cdc:iisb:2011",
            ResponseNamespace = "urn:cdc:iisb:2011", Use = System.Web.Services.Description.SoapBindingUse.Literal,
            ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElement("return")]
        public string submitSingleMessage(string username, string password, string facilityID, string hl7Message)
        {
            object[] results = this.Invoke("submitSingleMessage", new object[] { username, password, facilityID, hl7Message });
            return (string)results[0];
        }
    }
}

namespace GalraNo.Interfaces.WebServiceLayer.gov.nyc.a816_healthpsi
{
    [WebServiceBinding(Name = "client_ServiceSoapBinding", Namespace = "urn:cdc:iisb:2011")]
    public class client_Service : SoapHttpClientProtocol
    {
        public client_Service()
        {
            this.Url = Properties.Settings.Default.GalraNo_Interfaces_WebServiceLayer_gov_nyc_a816_healthpsi_client_Service;
        }

        [SoapDocumentMethod("urn:cdc:iisb:2011:submitSingleMessage", RequestNamespace = "urn:cdc:iisb:2011",
            ResponseNamespace = "urn:cdc:iisb:2011", Use = System.Web.Services.Description.SoapBindingUse.Literal,
            ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElement("return")]
        public string submitSingleMessage(string username, string password, string facilityID, string hl7Message)
        {
            object[] results = this.Invoke("submitSingleMessage", new object[] { username, password, facilityID, hl7Message });
            return (string)results[0];
        }
    }
}
