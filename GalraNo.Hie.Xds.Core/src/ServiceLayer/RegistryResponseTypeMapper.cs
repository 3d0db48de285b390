/*
 * Builds ebXML registry responses in two ways. From a RegistryResponseBo it copies the request id,
 * status and errors. From an ExceptionWithError it produces a Failure response with a single error
 * taken from the wrapped exception. Each public Map stores its input in a field that the private
 * Create methods read, so one instance is not suited to overlapping calls.
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class RegistryResponseTypeMapper : IMapper<RegistryResponseBo, RegistryResponseType>, IMapper<ExceptionWithError, RegistryResponseType>
    {
        /// <summary>
        /// Input of the exception overload, read by CreateRegistryErrorListFromException.
        /// </summary>
        private ExceptionWithError error;
        /// <summary>
        /// Input of the business-object overload, read by CreateRegistryResponse and the error
        /// helpers.
        /// </summary>
        private RegistryResponseBo _responseBo;

        public RegistryResponseType Map(ExceptionWithError exception)
        {
            if (exception == null)
                throw new ArgumentNullException("exception");

            error = exception;
            return CreateRegistryResponseFromException();

        }

        private RegistryResponseType CreateRegistryResponseFromException()
        {
            // No requestId or highestSeverity is set, so a response built from an exception
            // carries neither.
            var registryResponse = new RegistryResponseType
                                     {
                                         status = GetStatus(ResponseStatus.Failure),
                                         RegistryErrorList = CreateRegistryErrorListFromException()
                                     };
            return registryResponse;
        }

        private RegistryErrorList CreateRegistryErrorListFromException()
        {
            // Exactly one error with a fixed Error severity is produced; error.Exception must be
            // non-null because its Message is read.
            return new RegistryErrorList
                       {
                           RegistryError = new[]
                                               {
                                                   new RegistryError
                                                       {
                                                           // ErrorCode is taken from the wrapper, while the
                                                           // message becomes codeContext; no location
                                                           // is sent.
                                                           errorCode = error.ErrorCode,
                                                           codeContext = error.Exception.Message,
                                                           location = null,
                                                           severity = "urn:oasis:names:tc:ebxml-regrep:ErrorSeverityType:Error"
                                                       }
                                               }
                       };
        }

        /// <summary>
        /// There is no null check: a null business object throws NullReferenceException once
        /// RequestId is read. The parameter shares the field's name, so this is needed to assign
        /// the field.
        /// </summary>
        public RegistryResponseType Map(RegistryResponseBo _responseBo)
        {
            this._responseBo = _responseBo;
            return CreateRegistryResponse();
        }

        private RegistryResponseType CreateRegistryResponse()
        {
            return new RegistryResponseType
                       {
                           requestId = _responseBo.RequestId,
                           status =  GetStatus(_responseBo.Status),
                           RegistryErrorList = CreateRegistryErrorList()
                       };
        }

        private RegistryErrorList CreateRegistryErrorList()
        {
            // highestSeverity is copied as is; an empty collection yields an empty RegistryError
            // array rather than null.
            return new RegistryErrorList
                       {
                           highestSeverity = _responseBo.RegistryErrorBoCollection.HighestSeverity,
                           RegistryError = CreateRegistryErrors()
                       };
        }

        private RegistryError[] CreateRegistryErrors()
        {
            var registryErrors = new System.Collections.Generic.List<RegistryError>();

            // A null item in the collection throws here when CreateRegistryError reads its
            // properties.
            foreach (var registryErrorBo in _responseBo.RegistryErrorBoCollection)
            {
                registryErrors.Add(CreateRegistryError(registryErrorBo));
            }

            return registryErrors.ToArray();
        }

        private RegistryError CreateRegistryError(RegistryErrorBo registryErrorBo)
        {
            return new RegistryError
                       {
                           codeContext = registryErrorBo.CodeContext,
                           errorCode = registryErrorBo.ErrorCode,
                           location = registryErrorBo.Location,
                           severity = registryErrorBo.Severity
                       };
        }

        /// <summary>
        /// Inverse of GetResponseStatus in RegistryResponseBoMapper over the same three URNs; any
        /// other enum value, such as a cast integer, throws.
        /// </summary>
        private string GetStatus(ResponseStatus responseStatus)
        {
            switch (responseStatus)
            {
                case ResponseStatus.Success:
                    return "urn:oasis:names:tc:ebxml-regrep:ResponseStatusType:Success";
                case ResponseStatus.Failure:
                    return "urn:oasis:names:tc:ebxml-regrep:ResponseStatusType:Failure";
                case ResponseStatus.PartialSuccess:
                    return "urn:ihe:iti:2007:ResponseStatusType:PartialSuccess";
                default:
                    throw new InvalidOperationException(
                        string.Format("The response status code of {0} could not be serialized into a service object for a registry response.",
                        responseStatus));
            }
        }
    }
}
