/*
 * Calls a remote exchange with JSON POST requests: one asks whether a person has new data, one
 * obtains a URL, and one runs a directory search. Each method builds a new RestClient from the
 * address given at construction, so the instance keeps no other state and calls may come in any
 * order. Failures become exceptions, checked in a fixed order: no connection, a status other than
 * 200, an error RestSharp recorded for the request or its deserialization, and then an error the
 * server reports. The first two methods unwrap a generic ExchangeResponse envelope, while the
 * search parses the raw body itself.
 */
using System;
using System.Net;
using GalraNo.Exchange.Client.Request;
using GalraNo.Exchange.Client.Response;
using GalraNo.Hie.Gateway.Contracts.MirthServices.DataContracts;
using Newtonsoft.Json;
using RestSharp;

namespace GalraNo.Exchange.Client
{
    public class ExchangeClient
    {
        private readonly Uri exchangeAddress;

        public ExchangeClient(Uri exchangeAddress)
        {
            this.exchangeAddress = exchangeAddress;
        }

        public HasNewDataResponse HasNewData(HasNewDataRequest request)
        {
            var client = new RestClient(exchangeAddress.ToString());
            var postRequest = new RestRequest("/has_new_data_proxy", Method.POST) { RequestFormat = DataFormat.Json };
            postRequest.AddBody(request);
            var response = client.Execute<ExchangeResponse<HasNewDataResponse>>(postRequest);

            // RestSharp leaves the status code at 0 when no HTTP response arrived, so this case is
            // raised as a connection failure rather than as a server reply.
            if (response.StatusCode == 0)
            {
                throw new WebException("Unable to connect to the remote server.", WebExceptionStatus.ConnectFailure);
            }

            if (response.StatusCode != HttpStatusCode.OK)
            {
                throw new Exception(string.Format("Server responded with {0} ({1})", response.StatusCode, response.StatusDescription));
            }

            // This is reached only with a 200 status, so an exception here means the reply came
            // back but could not be read or mapped into the envelope.
            if (response.ErrorException != null)
            {
                throw response.ErrorException;
            }

            // A 200 reply can still carry Success set to false inside the envelope, and the
            // server's ErrorMessage becomes the exception text.
            if (!response.Data.Success)
            {
                throw new ApplicationException(response.Data.ErrorMessage);
            }

            return response.Data.Data;
        }

        /// <summary>
        /// Follows the same steps and checks as HasNewData, but posts to the URL-generation
        /// resource and returns the URL payload.
        /// </summary>
        public ExchangeUrlResponse ExchangeURL(ExchangeUrlRequest request)
        {
            var client = new RestClient(exchangeAddress.ToString());
            var postRequest = new RestRequest("/patqry_urlgen_proxy", Method.POST) {RequestFormat = DataFormat.Json};
            postRequest.AddBody(request);
            var response = client.Execute<ExchangeResponse<ExchangeUrlResponse>>(postRequest);

            if (response.StatusCode == 0)
            {
                throw new WebException("Unable to connect to the remote server.", WebExceptionStatus.ConnectFailure);
            }

            if (response.StatusCode != HttpStatusCode.OK)
            {
                throw new Exception(string.Format("Server responded with {0} ({1})", response.StatusCode, response.StatusDescription));
            }

            if (response.ErrorException != null)
            {
                throw response.ErrorException;
            }

            if (!response.Data.Success)
            {
                throw new ApplicationException(response.Data.ErrorMessage);
            }

            return response.Data.Data;
        }

        public HpdSearchResult HpdSearch(HpdSearchRequest request, RequestContext context)
        {
            var client = new RestClient(exchangeAddress.ToString());

            const string resource = "/hpdquery_proxy";

            // Unlike the other two calls, this one sets JsonNetSerializerAdapter as the body
            // serializer and a timeout of 30000 milliseconds, which is 30 seconds.
            var postRequest = new RestRequest(resource, Method.POST)
            {
                RequestFormat = DataFormat.Json,
                JsonSerializer = new JsonNetSerializerAdapter(),
                Timeout = 30000
            };

            // The search fields and the caller's context are posted together as one wrapper
            // object.
            postRequest.AddBody(new HpdSearchRequestWrapper {Context = context, HPDSearchRequest = request});

            // The call is untyped because the body is read below as raw text instead of being
            // mapped into an envelope.
            var response = client.Execute(postRequest);
			if (response.StatusCode == 0)
            {
                throw new WebException("Unable to connect to the remote server.", WebExceptionStatus.ConnectFailure);
            }

            if (response.StatusCode != HttpStatusCode.OK)
            {
                throw new Exception(string.Format("Server responded with {0} ({1})", response.StatusCode, response.StatusDescription));
            }

            if (response.ErrorException != null)
            {
                throw response.ErrorException;
            }

            // An empty or whitespace body after a 200 is reported as an error here instead of
            // being passed to the deserializer.
            if (string.IsNullOrWhiteSpace(response.Content))
            {
                throw new Exception("The query was successful but no content was received. Please try again.");
            }

            var searchResult = JsonConvert.DeserializeObject<HpdSearchResult>(response.Content);
            // A ResultCode other than zero means the server rejected the search, and its message
            // is added after a generic retry notice and a blank line.
            if (searchResult.ResultCode != 0)
            {
                // A null ResultMsg becomes an empty string, so only the generic notice is shown.
                var serverMessage = string.IsNullOrEmpty(searchResult.ResultMsg)
                    ? string.Empty
                    : searchResult.ResultMsg;

                throw new Exception(
                    "An error occurred. Please retry your search. If the problem persists, please contact your administrator.\n\n" +
                    serverMessage);
            }

            return searchResult;
        }
    }
}
