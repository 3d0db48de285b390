/*
 * Builds the SOAP response for a provide-and-register document set request, either from a
 * ProvideAndRegisterResponseBo or from an exception. The first Map stores its argument in a field
 * and the private Create methods read that field, so they only work after Map has set it, and a
 * shared instance keeps the last response between calls. The registry response gets a request id,
 * a status URN and, for any status other than Success, an error list copied from the business
 * object. The exception overload instead picks an error code and hands the building of the
 * response to RegistryResponseTypeMapper.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class ProvideAndRegisterDocumentSetbResponseMapper : IMapper<ProvideAndRegisterResponseBo, DocumentRepository_ProvideAndRegisterDocumentSetbResponse>,
                                                                IMapper<Exception, DocumentRepository_ProvideAndRegisterDocumentSetbResponse>
    {
        /// <summary>
        /// Used only by the exception overload of Map.
        /// </summary>
        private readonly RegistryResponseTypeMapper registryResponseTypeMapper;
        /// <summary>
        /// Set by Map and read by CreateRegistryResponse and its helpers, so it always holds the
        /// most recent response mapped.
        /// </summary>
        private ProvideAndRegisterResponseBo _responseBoBo;

        public ProvideAndRegisterDocumentSetbResponseMapper()
        {
            registryResponseTypeMapper = new RegistryResponseTypeMapper();
        }

        public DocumentRepository_ProvideAndRegisterDocumentSetbResponse Map(ProvideAndRegisterResponseBo _responseBoBo)
        {
            // Must be assigned before CreateRegistryResponse runs, since that method and the ones
            // it calls take their input from this field rather than from parameters.
            this._responseBoBo = _responseBoBo;

            DocumentRepository_ProvideAndRegisterDocumentSetbResponse Document_ProvideAndRegisterDocumentSetbResponse =
                new DocumentRepository_ProvideAndRegisterDocumentSetbResponse
                    {
                        RegistryResponse = CreateRegistryResponse()
                    };

            return Document_ProvideAndRegisterDocumentSetbResponse;
        }

        private RegistryResponseType CreateRegistryResponse()
        {
            RegistryResponseType registryResponseType = new RegistryResponseType
                                                            {
                                                                requestId =
                                                                    _responseBoBo.RegistryResponse.
                                                                    RequestId,
                                                                status =
                                                                    GetStatus(
                                                                        _responseBoBo.RegistryResponse.Status)
                                                            };

            // Both Failure and PartialSuccess get an error list, while Success leaves
            // RegistryErrorList unset.
            if (_responseBoBo.RegistryResponse.Status != ResponseStatus.Success)
            {
                registryResponseType.RegistryErrorList = CreateRegistryErrorList();
            }

            return registryResponseType;
        }

        private string GetStatus(ResponseStatus responseStatus)
        {
            // Each known status maps to a fixed URN, with PartialSuccess using an IHE namespace
            // instead of the ebXML one. Any other enum value throws InvalidOperationException,
            // which aborts building the whole response.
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
                        string.Format(
                            "The response status code of {0} could not be serialized into a service object for a registry response.",
                            responseStatus));
            }
        }

        private RegistryErrorList CreateRegistryErrorList()
        {
            // The highest severity is taken from the collection as it stands rather than worked
            // out from the errors copied below.
            RegistryErrorList registryErrorList = new RegistryErrorList
                                                      {
                                                          highestSeverity = _responseBoBo.RegistryResponse.RegistryErrorBoCollection.HighestSeverity,
                                                          RegistryError = CreateRegistryErrors()
                                                      };

            return registryErrorList;
        }

        private RegistryError[] CreateRegistryErrors()
        {
            List<RegistryError> registryErrors = new List<RegistryError>();
            // Errors keep the collection's order, with one RegistryError per RegistryErrorBo.
            foreach (RegistryErrorBo registryErrorBo in _responseBoBo.RegistryResponse.RegistryErrorBoCollection)
            {
                registryErrors.Add(CreateRegistryError(registryErrorBo));
            }

            return registryErrors.ToArray();
        }

        private static RegistryError CreateRegistryError(RegistryErrorBo registryErrorBo)
        {
            // Fields are copied one for one with no defaults, so a null in the business object
            // stays null in the service object.
            RegistryError registryError = new RegistryError
                                              {
                                                  codeContext = registryErrorBo.CodeContext,
                                                  errorCode = registryErrorBo.ErrorCode,
                                                  location = registryErrorBo.Location,
                                                  severity = registryErrorBo.Severity
                                              };

            return registryError;
        }

        public DocumentRepository_ProvideAndRegisterDocumentSetbResponse Map(Exception exception)
        {
            DocumentRepository_ProvideAndRegisterDocumentSetbResponse Document_ProvideAndRegisterDocumentSetbResponse =
                new DocumentRepository_ProvideAndRegisterDocumentSetbResponse
                    {
                        RegistryResponse = registryResponseTypeMapper.Map(new ExceptionWithError(exception, GetErrorCode(exception)))
                    };

            return Document_ProvideAndRegisterDocumentSetbResponse;
        }

        private static string GetErrorCode(Exception exception)
        {
            // The outer exception's Data is checked first and only one level of InnerException
            // after it. When neither holds an errCode key, the generic code XDSRepository is used.
            // For example, an exception without errCode whose inner exception has errCode set to X
            // yields X.
            if (exception.Data.Contains("errCode"))
            {
                return GetErrorCodeFromDataCollection(exception.Data);
            }

            if (exception.InnerException != null && exception.InnerException.Data.Contains("errCode"))
            {
                return GetErrorCodeFromDataCollection(exception.InnerException.Data);
            }

            return "XDSRepository";
        }

        private static string GetErrorCodeFromDataCollection(System.Collections.IEnumerable data)
        {
            // Exception.Data enumerates as DictionaryEntry items; the first entry whose key, as a
            // string, is errCode supplies the code, and its value is turned into a string with
            // ToString.
            string edss = data
                .Cast<System.Collections.DictionaryEntry>()
                .Where(de => de.Key.ToString() == "errCode")
                .Cast<System.Collections.DictionaryEntry>()
                .Select(de => de.Value.ToString()).FirstOrDefault();

            return edss;
        }
    }
}
