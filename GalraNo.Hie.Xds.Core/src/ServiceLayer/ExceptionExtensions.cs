/*
 * Derives an XDS error code string from an exception, and the stored query response mapper uses it
 * for its failure responses. The inner exception's type is checked first against known XDS
 * exception types. Failing that, an "errCode" entry is looked up in the Data of the exception or
 * of its inner exception. When nothing matches, the code is XDSRegistryError.
 */
using System;
using System.Collections;
using System.Linq;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    using GalraNo.Hie.Xds.Core.BusinessLayer.Exceptions;

    public static class ExceptionExtensions
    {
        /// <summary>
        /// Only the inner exception's type is tested, never the outer's. An Exception wrapping
        /// XdsDuplicateUniqueIdException gives XDSDuplicateUniqueIdInRegistry. The same exception
        /// thrown bare, with no inner, goes to the Data lookup and gives XDSRegistryError unless an
        /// errCode entry exists. The tests run in order and the first match wins, so if one of
        /// these types derives from another, the earlier test decides.
        /// </summary>
        public static string GetXdsErrorCode(this Exception exception)
        {
            var errorCode = "XDSRegistryError";

            if (exception != null)
            {
                if (exception.InnerException != null)
                {
                    var innerException = exception.InnerException;
                    
                    if (innerException is XdsNotSinglePatientException)
                    {
                        errorCode = "XDSResultNotSinglePatient";
                    }
                    else if (innerException is XdsNonIdenticalHashException)
                    {
                        errorCode = "XDSNonIdenticalHash";
                    }
                    else if (innerException is XdsUnknownPatientException)
                    {
                        errorCode = "XDSUnknownPatientId";
                    }
                    else if (innerException is XdsUnknownStoredQueryException)
                    {
                        errorCode = "XDSUnknownStoredQuery";
                    }
                    else if (innerException is XdsStoredQueryMissingParamException)
                    {
                        errorCode = "XDSStoredQueryMissingParam";
                    }
                    else if (innerException is XdsDuplicateUniqueIdException)
                    {
                        errorCode = "XDSDuplicateUniqueIdInRegistry";
                    }
                    else if (innerException is XdsMetadataException)
                    {
                        errorCode = "XDSRegistryMetadataError";
                    }
                    else if (innerException is XdsPatientDoesNotMatchException)
                    {
                        errorCode = "XDSPatientIdDoesNotMatch";
                    }
                    else if (innerException is XdsMetadataVersionException)
                    {
                        errorCode = "XDSMetadataVersionError";
                    }
                    else if (innerException is XdsMetadataUpdateException)
                    {
                        errorCode = "XDSMetadataUpdateError";
                    }
                    else
                    {
                        // For an unrecognised inner exception, only the Data of the inner
                        // exception and of its own inner exception is searched; the outer
                        // exception's Data is not.
                        errorCode = GetErrorCode(innerException);
                    }
                }
                else
                {
                    // Without an inner exception, the Data search starts at the exception itself.
                    errorCode = GetErrorCode(exception);
                }
            }

            return errorCode;
        }

        /// <summary>
        /// Searches at most two levels: the given exception's Data, then its direct inner
        /// exception's Data.
        /// </summary>
        private static string GetErrorCode(Exception exception)
        {
            if (exception.Data.Contains("errCode"))
            {
                return GetErrorCodeFromDataCollection(exception.Data);
            }

            if (exception.InnerException != null 
                && exception.InnerException.Data.Contains("errCode"))
            {
                return GetErrorCodeFromDataCollection(exception.InnerException.Data);
            }

            return "XDSRegistryError";
        }

        /// <summary>
        /// Keys are compared by their ToString text, and the value of the first matching entry is
        /// returned as a string.
        /// </summary>
        private static string GetErrorCodeFromDataCollection(IEnumerable data)
        {
            var enumerableData = data.Cast<DictionaryEntry>();

            var errorCodes = enumerableData
                .Where(de => de.Key.ToString() == "errCode")
                .Cast<DictionaryEntry>();

            var errorCode = errorCodes.Select(de => de.Value.ToString()).FirstOrDefault();
            return errorCode;
        }
    }
}
