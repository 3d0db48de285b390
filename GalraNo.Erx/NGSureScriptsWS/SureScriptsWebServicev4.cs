using System.Data;
using System.Web.Services;
using System.Web.Services.Protocols;

namespace GalraNo.Erx.NGSureScriptsWS
{
    /// <summary>The pharmacy directory operations of the SureScripts web service (v4).</summary>
    public interface ISureScriptsWebServicev4
    {
        /// <summary>The directory's pharmacies within the radius of each zip code ("zip:radius" pairs).</summary>
        DataSet DownloadPharmaciesViaRadius(string ZipCodes, string SiteID, bool IncludeMailOrder);

        /// <summary>The directory's pharmacies that match the criteria given (empty criteria match any).</summary>
        DataSet SearchForPharmacy(string SiteID, string PharmacyName, string NCPDP, string PhoneNumber, string FaxNumber,
            string ZipCode, int Radius, string City, string State);
    }

    /// <summary>SOAP client of the SureScripts web service (v4).</summary>
    [WebServiceBinding(Name = "SureScriptsWebServicev4Soap", Namespace = "http://tempuri.org/")]
    public class SureScriptsWebServicev4 : SoapHttpClientProtocol, ISureScriptsWebServicev4
    {
        [SoapDocumentMethod("http://tempuri.org/DownloadPharmaciesViaRadius")]
        public DataSet DownloadPharmaciesViaRadius(string ZipCodes, string SiteID, bool IncludeMailOrder)
        {
            return (DataSet)Invoke("DownloadPharmaciesViaRadius", new object[] { ZipCodes, SiteID, IncludeMailOrder })[0];
        }

        [SoapDocumentMethod("http://tempuri.org/SearchForPharmacy")]
        public DataSet SearchForPharmacy(string SiteID, string PharmacyName, string NCPDP, string PhoneNumber, string FaxNumber,
            string ZipCode, int Radius, string City, string State)
        {
            return (DataSet)Invoke("SearchForPharmacy", new object[] { SiteID, PharmacyName, NCPDP, PhoneNumber, FaxNumber, ZipCode, Radius, City, State })[0];
        }

        /// <summary>The directory's pharmacy of the NCPDP id (in Data); true when the service answered.</summary>
        [SoapDocumentMethod("http://tempuri.org/GetPharmacyByNCPDP")]
        public bool GetPharmacyByNCPDP(string SiteID, ref DataSet Data, ref string NCPDP)
        {
            object[] results = Invoke("GetPharmacyByNCPDP", new object[] { SiteID, Data, NCPDP });
            Data = (DataSet)results[1];
            NCPDP = (string)results[2];
            return (bool)results[0];
        }

        /// <summary>Sends the messages of Data (one row each) and gets back their answers; the number of messages taken.</summary>
        [SoapDocumentMethod("http://tempuri.org/UploadData")]
        public int UploadData(string SiteID, ref DataSet Data)
        {
            object[] results = Invoke("UploadData", new object[] { SiteID, Data });
            Data = (DataSet)results[1];
            return (int)results[0];
        }
    }
}
