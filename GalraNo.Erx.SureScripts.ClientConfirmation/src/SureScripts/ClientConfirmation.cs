using System.ComponentModel;
using System.Data;
using System.Web.Services;
using System.Web.Services.Protocols;

namespace GalraNo.Erx.SureScripts.ClientConfirmation.SureScripts
{
    /// <summary>
    /// Client of the e-prescribing network's site confirmation web service (SOAP, ClientConfirmation.asmx):
    /// look up a site by its key and Site ID, and register it. The address is the application setting
    /// ClientConfirmation_SureScripts_ClientConfirmation unless the caller sets Url.
    /// </summary>
    [DesignerCategory("code")]
    [WebServiceBinding(Name = "ClientConfirmationSoap", Namespace = "http://tempuri.org/")]
    public class ClientConfirmation : SoapHttpClientProtocol
    {
        public ClientConfirmation()
        {
            Url = global::GalraNo.Erx.SureScripts.ClientConfirmation.Properties.Settings.Default.ClientConfirmation_SureScripts_ClientConfirmation;
        }

        /// <summary>The site's registration: a table of one row (server_name, client_name, confirm_ind), or no table where the Site ID is unknown.</summary>
        [SoapDocumentMethod("http://tempuri.org/GetConfirmation", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/",
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public DataSet GetConfirmation(string key, string siteID)
        {
            object[] results = Invoke("GetConfirmation", new object[] { key, siteID });
            return (DataSet)results[0];
        }

        /// <summary>Registers the site under its name and server; true where the service accepts it.</summary>
        [SoapDocumentMethod("http://tempuri.org/CommitConfirmation", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/",
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public bool CommitConfirmation(string key, string siteID, string siteName, string serverName)
        {
            object[] results = Invoke("CommitConfirmation", new object[] { key, siteID, siteName, serverName });
            return (bool)results[0];
        }
    }
}
