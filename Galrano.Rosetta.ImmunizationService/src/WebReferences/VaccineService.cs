// The SOAP client of the New York City immunization registry's VaccineService (QueryPatientImmRecord), written from
// its one caller, WebServiceTransport: the generated web reference is not in the repository.
namespace Galrano.Rosetta.ImmunizationService.gov.nyc.a816_healthpsi
{
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;

    [WebServiceBinding(Name = "VaccineServiceSoapBinding", Namespace = "urn:healthpsi:vaccine")]
    public class VaccineService : SoapHttpClientProtocol
    {
        /// <summary>The caller sets Url (the registry's address from the agent settings) before the call.</summary>
        public VaccineService()
        {
        }

        [SoapDocumentMethod("", Use = System.Web.Services.Description.SoapBindingUse.Literal,
            ParameterStyle = SoapParameterStyle.Bare)]
        [return: XmlElement("QueryPatientImmResponse", Namespace = "urn:healthpsi:vaccine")]
        public QueryPatientImmResponse QueryPatientImmRecord(
            [XmlElement("QueryPatientImmRequest", Namespace = "urn:healthpsi:vaccine")] QueryPatientImmRequest request)
        {
            object[] results = this.Invoke("QueryPatientImmRecord", new object[] { request });
            return (QueryPatientImmResponse)results[0];
        }
    }

    [XmlType(Namespace = "urn:healthpsi:vaccine")]
    public class QueryPatientImmRequest
    {
        public MessageWithIdentityKey vxqInMessage;
    }

    [XmlType(Namespace = "urn:healthpsi:vaccine")]
    public class QueryPatientImmResponse
    {
        public MessageWithIdentityKey vxqOutMessage;
    }

    [XmlType(Namespace = "urn:healthpsi:vaccine")]
    public class MessageWithIdentityKey
    {
        public string identityKey;
        public string message;
    }
}
