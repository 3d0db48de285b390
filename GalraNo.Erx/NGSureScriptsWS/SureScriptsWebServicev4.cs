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
    }
}
