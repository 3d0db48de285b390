/*
 * Posts an HPD provider search as JSON to a Mirth REST endpoint and returns the parsed result only
 * after it passes several checks. In order, the client rejects connection failures, non-OK status
 * codes, transport errors and empty content. It then deserializes with Json.NET and measures the
 * result's DataContract XML size against the MaxReceivedMessageSize of a named WSHttp binding in
 * the web configuration. The ResultCode is checked last.
 */
using System;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.Serialization;
using System.ServiceModel.Configuration;
using System.Web.Configuration;
using Newtonsoft.Json;
using GalraNo.Hie.Gateway.Contracts.MirthServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.Serializers;
using RestSharp;
using WebConfiguration = System.Web.Configuration;

namespace GalraNo.Hie.Gateway.MirthServices.BL
{
    public class MirthRestClient
    {
        private readonly Uri requestUri;

        public MirthRestClient(Uri uri)
        {
            // The URI is required at construction, so HpdSearch never builds a client from a null
            // address.
            if (uri == null)
            {
                throw new ArgumentNullException("uri");
            }
            requestUri = uri;
        }

        public HpdSearchResult HpdSearch(HpdSearchProviderRequestInfo request)
        {
            var client = new RestClient(requestUri.ToString());
            var restRequest = new RestRequest(Method.POST)
                {
                    RequestFormat = DataFormat.Json,
                    JsonSerializer = new RestSharpJsonSerializer(),
                    Timeout = 10000
                };
            // The request is wrapped so that the JSON body has an outer HpdSearchRequest property.
            restRequest.AddBody(new HpdSearchRequestWrapper(){HpdSearchRequest = request});
            IRestResponse response = client.Execute(restRequest);
            
            // A status code of 0 means no HTTP response arrived. It is reported as a WebException
            // with ConnectFailure.
            if (response.StatusCode == 0)
            {
                //Throw
                throw new WebException("Unable to connect to the remote server.", WebExceptionStatus.ConnectFailure);
            }
            if (response.StatusCode != HttpStatusCode.OK)
            {
                //Throw
                throw new Exception(string.Format("Server responded with {0} ({1})", response.StatusCode, response.StatusDescription));
            }
            if (response.ErrorException != null)
            {
                throw response.ErrorException;
            }
            if (string.IsNullOrWhiteSpace(response.Content))
            {
                throw new Exception("The query was successful but no content was received. Please try again.");
            }

            //Check the size of the returning Json and make sure that the queried datasize is not larger than the restricted client message byte size
            var result = JsonConvert.DeserializeObject<HpdSearchResult>(response.Content);
            // The size is measured as DataContractSerializer output rather than the length of the
            // JSON, and is then compared with the WCF binding limit.
            long resultByteSize;
            using (var stream = new MemoryStream())
            {
                var serializer = new DataContractSerializer(typeof(HpdSearchResult));
                serializer.WriteObject(stream, result);
                resultByteSize = stream.Length;
            }

            //Get the configuration services Web configuration binding 
            long maxMessageByteSize = 0;
            var config = WebConfigurationManager.OpenWebConfiguration("~");
            
            var section = (BindingsSection)config.GetSection("system.serviceModel/bindings");

            foreach (WSHttpBindingElement wsHttpBindingElement in section.WSHttpBinding.Bindings.Cast<WSHttpBindingElement>().Where(be => be.Name == "DefaultClientServicesBindingConfiguration"))
            {
                maxMessageByteSize = wsHttpBindingElement.MaxReceivedMessageSize;
            }

            if (resultByteSize > maxMessageByteSize)
            {
                throw new InsufficientMemoryException(
                    "External Provider Search result set returned from the Mirth HPD Service is too large.  Please narrow your search criteria and search again.");
            }

            // An oversized result throws before its ResultCode is examined.
            if (result.ResultCode != ResultCode.Success)
            {
                throw new Exception(string.Format("HPD Search query returned abnormal ResultCode: {0}", result.ResultCode));
            }
            return result;
        }
    }
}
