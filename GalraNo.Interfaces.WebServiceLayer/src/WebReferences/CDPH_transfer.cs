// SOAP client of the California Department of Public Health's transfer service (CDPH_transfer.submitMessage), that
// the cancer registry reports go through, written from its caller CACancerRegistryService; the generated web
// reference is not in the repository.
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace GalraNo.Interfaces.WebServiceLayer.gov.ca.cdph.hiegateway
{
    [WebServiceBinding(Name = "CDPH_transferSoap12Binding", Namespace = "urn:cdph:transfer")]
    public class CDPH_transfer : SoapHttpClientProtocol
    {
        public CDPH_transfer()
        {
            this.SoapVersion = SoapProtocolVersion.Soap12;
            this.Url = Properties.Settings.Default.GalraNo_Interfaces_WebServiceLayer_gov_ca_cdph_hiegateway_CDPH_transfer;
        }

        /// <summary>Sends one report; returns the registry's answer and its error text in <paramref name="error"/>.</summary>
        [SoapDocumentMethod("urn:cdph:transfer:submitMessage", RequestNamespace = "urn:cdph:transfer",
            ResponseNamespace = "urn:cdph:transfer", Use = System.Web.Services.Description.SoapBindingUse.Literal,
            ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("return")]
        public string submitMessage(string username, string password, string senderId, int messageType,
            string programEnvironment, string action, string message, out string error)
        {
            object[] results = this.Invoke("submitMessage",
                new object[] { username, password, senderId, messageType, programEnvironment, action, message });
            error = (string)results[1];
            return (string)results[0];
        }
    }
}
