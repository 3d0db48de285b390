/*
 * Checks a raw HPD batch response and records a status and message on the caller's response
 * object. The batch must be present and non-empty, its first item must be a SearchResponse, and
 * that item must carry a result code equal to success. The first failed check sets Error with a
 * message and stops; if all pass, the status is Success with an empty message.
 */
using GalraNo.Core.Extensions;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.Contracts;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    public abstract class ProviderInformationQueryResponseMapperBase<TValue> where TValue : class
    {
        /// <summary>
        /// Holds the response passed to the public SetResponse so that the private overload can
        /// write to it; the public method must run first.
        /// </summary>
        private MessageResponse<ServiceStatus, TValue> response;

        public void SetResponse(MessageResponse<ServiceStatus, TValue> response, ProviderInformationQueryResponse source)
        {
            this.response = response;

            if (source.batchResponse == null || source.batchResponse.Items.IsNullOrEmpty())
            {
                SetResponse(ServiceStatus.Error, "No structured HPD response was given.");
                return;
            }

            // Only the first item is checked, matching request mappers that send exactly one
            // search per batch.
            var hpdSearchResponse = source.batchResponse.Items[0] as SearchResponse;

            if (hpdSearchResponse == null)
            {
                SetResponse(ServiceStatus.Error, "HPD search response type of {0} is not supported.".FormatString(source.batchResponse.Items[0].GetType()));
                return;
            }

            // A missing searchResultDone or result code is an error, not a success, so an
            // incomplete reply is never reported as valid.
            if (hpdSearchResponse.searchResultDone == null || hpdSearchResponse.searchResultDone.resultCode == null)
            {
                SetResponse(ServiceStatus.Error, "HPD search response is missing search result status.");
                return;
            }

            if (hpdSearchResponse.searchResultDone.resultCode.code != ResultCodeValue.success)
            {
                // The message includes both the directory's result code and its error text, such
                // as "HPD Service returned error code '<code>' - <errorMessage>".
                string message = "HPD Service returned error code '{0}' - {1}".FormatString
                    (hpdSearchResponse.searchResultDone.resultCode.code, hpdSearchResponse.searchResultDone.errorMessage);
                
                SetResponse(ServiceStatus.Error, message);
                return;
            }

            SetResponse(ServiceStatus.Success, "");
        }

        private void SetResponse(ServiceStatus serviceStatus, string message)
        {
            response.Status = serviceStatus;
            response.Message = message;
        }
    }
}
