/*
 * Sends a query message to a vaccine web service and returns the reply text, adding the configured
 * identity key to each request. The credentials, URL and key come from the constructor or the
 * properties and are read on every Send.
 */
using Galrano.Rosetta.ImmunizationService.gov.nyc.a816_healthpsi;
using System.Net;

namespace Galrano.Rosetta.ImmunizationService.Classes
{
    public class WebServiceTransport : BaseTransport
    {
        private string m_identityKey;

        public WebServiceTransport()
        {
        }
        public WebServiceTransport(string uid, string pwd, string url, string identityKey)
        {
            UserID = uid;
            Password = pwd;
            Url = url;
            m_identityKey = identityKey;
        }
        public string IdentityKey
        {
            get { return m_identityKey; }
            set { m_identityKey = value; }
        }

        public override string Send(string message)
        {
            // A null or empty message, or a null response, returns null without an error. A new
            // VaccineService proxy with network credentials is built on every call.
            if (!string.IsNullOrEmpty(message))
            {
                VaccineService vs = new VaccineService();
                vs.Credentials = new NetworkCredential(UserID, Password);

                vs.Url = Url;
                
                QueryPatientImmRequest request = new QueryPatientImmRequest();
                request.vxqInMessage = new MessageWithIdentityKey();
                request.vxqInMessage.identityKey = m_identityKey;
                request.vxqInMessage.message = message;
                
                QueryPatientImmResponse response = vs.QueryPatientImmRecord(request);

                if (response != null)
                {
                    return response.vxqOutMessage.message;
                }
            }
            return null;
        }
    }
}
