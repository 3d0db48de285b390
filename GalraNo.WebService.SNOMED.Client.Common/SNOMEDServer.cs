using System.ComponentModel;
using System.Configuration;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace GalraNo.WebService.SNOMED.Client.SNOMEDServer
{
    /// <summary>
    /// Web service proxy of the SNOMED server (SNOMEDServer.asmx). Its address: appSettings key
    /// GalraNo.WebService.SNOMED.Client.SNOMEDServer, else this machine.
    /// </summary>
    [DesignerCategory("code")]
    [WebServiceBinding(Name = "SNOMEDServerSoap", Namespace = SNOMEDServer.C_NAMESPACE)]
    public class SNOMEDServer : SoapHttpClientProtocol
    {
        internal const string C_NAMESPACE = "http://GalraNoSoftware/NGServer/";

        private const string C_URL_SETTING = "GalraNo.WebService.SNOMED.Client.SNOMEDServer";

        public SNOMEDServer()
        {
            string url = ConfigurationManager.AppSettings[C_URL_SETTING];
            // Under Mono, once the web service client or System.Web has loaded the web configuration, the program's own
            // appSettings no longer show through AppSettings: the program's configuration file is then read directly.
            if (string.IsNullOrEmpty(url))
            {
                KeyValueConfigurationElement setting = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None).AppSettings.Settings[C_URL_SETTING];
                if (setting != null)
                    url = setting.Value;
            }
            Url = string.IsNullOrEmpty(url) ? "http://127.0.0.1/SNOMEDServer.asmx" : url;
        }

        [SoapDocumentMethod(C_NAMESPACE + "GetAllAvailableNamespaces", RequestNamespace = C_NAMESPACE, ResponseNamespace = C_NAMESPACE)]
        public string[][] GetAllAvailableNamespaces()
        {
            return (string[][])Invoke("GetAllAvailableNamespaces", new object[0])[0];
        }

        [SoapDocumentMethod(C_NAMESPACE + "GetAllAvailablePropertyTypes", RequestNamespace = C_NAMESPACE, ResponseNamespace = C_NAMESPACE)]
        public string[][] GetAllAvailablePropertyTypes()
        {
            return (string[][])Invoke("GetAllAvailablePropertyTypes", new object[0])[0];
        }

        [SoapDocumentMethod(C_NAMESPACE + "ConceptSearch", RequestNamespace = C_NAMESPACE, ResponseNamespace = C_NAMESPACE)]
        public string[][] ConceptSearch(string term, int namespaceId, string propertyType, int maximumResults, bool exactMatch)
        {
            return (string[][])Invoke("ConceptSearch", new object[] { term, namespaceId, propertyType, maximumResults, exactMatch })[0];
        }

        [SoapDocumentMethod(C_NAMESPACE + "GetConceptInfo", RequestNamespace = C_NAMESPACE, ResponseNamespace = C_NAMESPACE)]
        public DTSConcept GetConceptInfo(int conceptId, int namespaceId)
        {
            return (DTSConcept)Invoke("GetConceptInfo", new object[] { conceptId, namespaceId })[0];
        }
    }

    /// <summary>A concept as the SNOMED server sends it.</summary>
    [XmlType(Namespace = SNOMEDServer.C_NAMESPACE)]
    public class DTSConcept
    {
        public int Id;
        public int NamespaceId;
        public string Namespace;
        public string Code;
        public string Name;
        public string PreferredTerm;
        public string[][] Synonyms;
        public string[][] Properties;
        public string[][] SuperConcepts;
        public string[][] SubConcepts;
        public string[][] Associations;
        public string[][] InverseAssociations;
    }
}
