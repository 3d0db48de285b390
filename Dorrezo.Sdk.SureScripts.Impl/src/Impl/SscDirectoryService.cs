/*
 * Implements the directory operations. Each override builds a request through the Messaging
 * serializer, sends it, and casts the mapped reply to the expected type. The provider query,
 * download URL and both prescriber-creating calls throw a BackendException when the reply is not
 * of that type. The pharmacy add and update and the prescriber location update return the cast as
 * is, which is null on a mismatch. Init reads this service's own identifier from the context's
 * service qualifier.
 */
using System.Xml.XPath;
using Dorrezo.Sdk.Runtime;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.Runtime.Rules;
using Dorrezo.Sdk.Runtime.Messaging;
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.SureScripts.Impl.Internal;
using Dorrezo.Sdk.SureScripts.Impl.Rules;

namespace Dorrezo.Sdk.SureScripts.Impl
{
#pragma warning disable 1591
    /// <summary>
    /// Directory service
    /// </summary>
    public class SscDirectoryService : AbstractSscDirectoryService
    {
        public override void Init(ILscContext context)
        {
            // The base is initialised first, before this class reads from the context.
            base.Init(context);

            if (context != null)
            {
                // The qualifier must be a DirectoryServiceQualifier; any other type makes the
                // as-cast return null, and reading OwnIdentifier then throws.
                DirectoryServiceQualifier directoryServiceQualifier = 
                    context.ServiceQualifier as DirectoryServiceQualifier;

                OwnIdentifier = directoryServiceQualifier.OwnIdentifier;
            }
        }

        protected override DirectoryQueryResult InvokeGetProviders(DirectoryQuery query)
        {
            IXPathNavigable request = Messaging.Serialization.MapDirectoryServiceGetProvidersMessage(this, query);

            // The as-cast returns null when the reply maps to some other type, such as a Receipt,
            // so that case is reported as an invalid response.
            DirectoryQueryResult result = Messaging.SendMessage(request) as DirectoryQueryResult;
            if (result == null)
            {
                throw new Common.BackendException(Internal.SR.ExceptionInvalidResponse,
                    RuntimeErrorCode.SoapResponseProcessingFault);
            }

            if (result != null && query != null)
            {
                // In some cases, after a query the result can have MoreRecordsAvailable. The 
                // SDK doesn't support paging of SSC but in a future enhancement it might. To 
                // cater for this below we store the TransportDetail in the request that SSC
                // returns (if it returns MoreRecordsAvailable i.e. the query hasn't done a full
                // result).
                if ((result.MoreRecordsAvailable == true) && (result.TransportDetail != null))
                {
                    // Don't update the original TransportDetail because it could be in use
                    // These presets could either be null or empty based upon previous code logic
                    if ((query.TransportDetail == null)
                        || (string.IsNullOrEmpty(query.TransportDetail.RelatesToMessageId) == true))
                    {
                        // A fresh detail is built rather than editing the existing one. For
                        // example, if the result's MessageId is M2 and the query has no
                        // RelatesToMessageId, the query gets a new TransportDetail with
                        // RelatesToMessageId M2 and every other field null. A query that already
                        // has a RelatesToMessageId is left unchanged.
                        InternalTransportDetailInit transportInit = new InternalTransportDetailInit();
                        transportInit.RelatesToMessageId = result.TransportDetail.MessageId;

                        query.TransportDetail = new TransportDetail(transportInit);
                    }
                }
            }
            
            return result;
        }

        protected override UriBinaryData InvokeGetDirectoryDownloadUrl(DirectoryDownloadQuery query)
        {
            // This clears the transport detail on the caller's own query object before
            // serializing, so the request goes out without one and the caller sees the change.
            query.TransportDetail = null;
            IXPathNavigable request = Messaging.Serialization.MapDirectoryServiceGetDirectoryDownloadUrlMessage(this, query);

            UriBinaryData result = Messaging.SendMessage(request) as UriBinaryData;
            if (result == null)
            {
                throw new Common.BackendException(Internal.SR.ExceptionInvalidResponse,
                    RuntimeErrorCode.SoapResponseProcessingFault);
            }

            return result;
        }

        protected override Receipt InvokeAddPharmacy(PharmacyDirectoryEntry pharmacy)
        {
            IXPathNavigable request = Messaging.Serialization.MapDirectoryServiceAddPharmacyMessage(this, pharmacy);

            // No validation here: a reply that is not a Receipt comes back as null instead of
            // throwing.
            return Messaging.SendMessage(request) as Receipt;
        }

        protected override Receipt InvokeUpdatePharmacy(PharmacyDirectoryEntry pharmacy)
        {
            IXPathNavigable request = Messaging.Serialization.MapDirectoryServiceUpdatePharmacyMessage(this, pharmacy);

            return Messaging.SendMessage(request) as Receipt;
        }

        protected override PrescriberDirectoryEntry InvokeAddPrescriberLocation(PrescriberDirectoryEntry prescriber)
        {
            IXPathNavigable request = Messaging.Serialization.MapDirectoryServiceAddPrescriberLocationMessage(this, prescriber);

            // Same type check as the provider query; a reply of any other type becomes a
            // BackendException.
            PrescriberDirectoryEntry result = Messaging.SendMessage(request) as PrescriberDirectoryEntry;
            if (result == null)
            {
                throw new Common.BackendException(Internal.SR.ExceptionInvalidResponse,
                    RuntimeErrorCode.SoapResponseProcessingFault);
            }

            return result;
        }

        protected override Receipt InvokeUpdatePrescriberLocation(PrescriberDirectoryEntry prescriber)
        {
            IXPathNavigable request = Messaging.Serialization.MapDirectoryServiceUpdatePrescriberLocationMessage(this, prescriber);

            // As with the pharmacy calls, a reply that is not a Receipt yields null.
            return Messaging.SendMessage(request) as Receipt;
        }

        protected override PrescriberDirectoryEntry InvokeAddPrescriber(PrescriberDirectoryEntry prescriber)
        {
            IXPathNavigable request = Messaging.Serialization.MapDirectoryServiceAddPrescriberMessage(this, prescriber);

            PrescriberDirectoryEntry result = Messaging.SendMessage(request) as PrescriberDirectoryEntry;
            if (result == null)
            {
                throw new Common.BackendException(Internal.SR.ExceptionInvalidResponse,
                    RuntimeErrorCode.SoapResponseProcessingFault);
            }

            return result;
        }
    }
#pragma warning restore 1591  
}
