/*
 * Converts an ebXML registry response into a RegistryResponseBo that holds a status enum, the
 * request id and an error collection. Map stores the response in a field that CreateResponse and
 * its helpers read, so calls on one instance must not overlap. Responses carrying a slot list or
 * an unrecognized status are rejected with InvalidOperationException instead of being mapped.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class RegistryResponseBoMapper :
        IMapper<RegistryResponseType, RegistryResponseBo>
    {
        /// <summary>
        /// Per-call state set by Map; the private helpers read it.
        /// </summary>
        private RegistryResponseType registryResponse;

        public RegistryResponseBo Map(RegistryResponseType registryResponseSo)
        {
        	if (registryResponseSo == null)
        		throw new ArgumentNullException("registryResponse", "Expected a Registry Response object.");
        	registryResponse = registryResponseSo;
            return CreateResponse();
        }

        private RegistryResponseBo CreateResponse()
        {
            // Checked before any field is built, so a response with a slot list never produces a
            // partial business object.
            if (registryResponse.ResponseSlotList != null)
                throw new InvalidOperationException("Registry Responses with Slot response list is not supported.");

            var registryResponseBo = new RegistryResponseBo
                                         {
                                             Status = GetResponseStatus(),
                                             RequestId = registryResponse.requestId,
                                             RegistryErrorBoCollection = CreateRegistryErrors()
                                         };
            return registryResponseBo;
        }

        private RegistryErrorBoCollection CreateRegistryErrors()
        {
            // A missing error list or error array gives an empty collection whose HighestSeverity
            // is left unset.
            if (registryResponse.RegistryErrorList == null || registryResponse.RegistryErrorList.RegistryError == null)
                return new RegistryErrorBoCollection();

            var registryErrorBos = new RegistryErrorBoCollection
                                       {
                                           HighestSeverity = registryResponse.RegistryErrorList.highestSeverity
                                       };
            // Errors keep their order; a null entry is added as default(RegistryErrorBo) rather
            // than skipped.
            registryErrorBos.AddRange(
                registryResponse.RegistryErrorList.RegistryError.Select(registryError => CreateRegistryError(registryError)));

            return registryErrorBos;
        }

        private RegistryErrorBo CreateRegistryError(RegistryError registryError)
        {
            if (registryError == null)
                return default(RegistryErrorBo);

            var registryErrorBo = new RegistryErrorBo
                                      {
                                          CodeContext = registryError.codeContext,
                                          ErrorCode = registryError.errorCode,
                                          Location = registryError.location,
                                          Severity = registryError.severity,
                                          Value = registryError.Value
                                      };

            return registryErrorBo;
        }

        private ResponseStatus GetResponseStatus()
        {
            // Exactly three status URNs are recognized, compared ordinally and case-sensitively. A
            // null status or a differently cased URN falls to the default branch and throws.
            switch (registryResponse.status)
            {
                case "urn:oasis:names:tc:ebxml-regrep:ResponseStatusType:Success":
                    return ResponseStatus.Success;
                case "urn:oasis:names:tc:ebxml-regrep:ResponseStatusType:Failure":
                    return ResponseStatus.Failure;
                case "urn:ihe:iti:2007:ResponseStatusType:PartialSuccess":
                    return ResponseStatus.PartialSuccess;
                default:
                    throw new InvalidOperationException(string.Format("The ResponseStatus of {0} from the registry is not supported.",
                        registryResponse.status));
            }
        }
    }
}
