// Web-reference proxies of the SureScripts and Pharmacy Direct web services, written from the
// plug-ins' calls (the generated Reference.cs files are not in the repository). Their URLs come
// from the plug-in settings; the tests and the stand-in point them at 127.0.0.1.
using System.Data;
using System.Web.Services;
using System.Web.Services.Protocols;

namespace SureScriptsERX.SureScripts
{
    [WebServiceBinding(Name = "SureScriptsWebServicev4Soap", Namespace = "http://tempuri.org/")]
    public class SureScriptsWebServicev4 : SoapHttpClientProtocol
    {
        public SureScriptsWebServicev4()
        {
            Url = global::SureScriptsERX.Properties.Settings.Default.SureScriptsERX_SureScripts_SureScriptsWebServicev4;
        }

        [SoapDocumentMethod("http://tempuri.org/DownloadData")]
        public int DownloadData(string SiteID, ref DataSet Data)
        {
            object[] results = Invoke("DownloadData", new object[] { SiteID, Data });
            Data = (DataSet)results[1];
            return (int)results[0];
        }

        [SoapDocumentMethod("http://tempuri.org/UploadData")]
        public int UploadData(string SiteID, ref DataSet Data)
        {
            object[] results = Invoke("UploadData", new object[] { SiteID, Data });
            Data = (DataSet)results[1];
            return (int)results[0];
        }

        [SoapDocumentMethod("http://tempuri.org/UpdateStatus")]
        public bool UpdateStatus(string SiteID, string MessageID, string Status)
        {
            return (bool)Invoke("UpdateStatus", new object[] { SiteID, MessageID, Status })[0];
        }

        [SoapDocumentMethod("http://tempuri.org/GetPharmacyDownload")]
        public DataTable GetPharmacyDownload(string SiteID, string ZipCodes, string NCPDPIds)
        {
            return (DataTable)Invoke("GetPharmacyDownload", new object[] { SiteID, ZipCodes, NCPDPIds })[0];
        }

        [SoapDocumentMethod("http://tempuri.org/GetPharmacyByNCPDP")]
        public bool GetPharmacyByNCPDP(string SiteID, ref DataSet Results, ref string NCPDPID)
        {
            object[] results = Invoke("GetPharmacyByNCPDP", new object[] { SiteID, Results, NCPDPID });
            Results = (DataSet)results[1];
            NCPDPID = (string)results[2];
            return (bool)results[0];
        }
    }
}

namespace SureScriptsERX.PharmacyDirect
{
    [WebServiceBinding(Name = "erxhandlerSoap", Namespace = "http://tempuri.org/")]
    public class erxhandler : SoapHttpClientProtocol
    {
        public erxhandler()
        {
            Url = global::SureScriptsERX.Properties.Settings.Default.SureScriptsERX_PharmacyDirect_erxhandler;
        }

        [SoapDocumentMethod("http://tempuri.org/DownloadData")]
        public DataTable DownloadData(string SiteID)
        {
            return (DataTable)Invoke("DownloadData", new object[] { SiteID })[0];
        }

        [SoapDocumentMethod("http://tempuri.org/UploadData")]
        public DataTable UploadData(string SiteID, DataTable Messages)
        {
            return (DataTable)Invoke("UploadData", new object[] { SiteID, Messages })[0];
        }

        [SoapDocumentMethod("http://tempuri.org/UpdateStatus")]
        public bool UpdateStatus(string SiteID, DataTable Messages)
        {
            return (bool)Invoke("UpdateStatus", new object[] { SiteID, Messages })[0];
        }
    }
}
