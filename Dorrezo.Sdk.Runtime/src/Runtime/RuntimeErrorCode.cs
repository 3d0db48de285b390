using System.Collections.Generic;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Runtime
{
    /// <summary>
    /// List of RuntimeException error codes.
    /// </summary>
    public static class RuntimeErrorCode
    {
        /// <summary>
        /// Cor Vocabulary identifier is null.
        /// </summary>
        public static CodedValue CorVocabularyIdentifierIsNull
        {
		    // Codes are grouped by prefix, COR, LSC, NET, HTTP and SOAP, with a running number
		    // inside each group; changing a string breaks any consumer that matches on it.
		    get 
		    { 
			    return new CodedValue("COR.001", SdkInternalConstants.RuntimeErrorCodeSystem);
		    }
        }

        /// <summary>
        /// Cannot create service instance.
        /// </summary>
        public static CodedValue LscCannotCreateServiceInstance
        {
		    get 
		    { 
			    return new CodedValue("LSC.001", SdkInternalConstants.RuntimeErrorCodeSystem);
		    }
        }

        /// <summary>
        /// Context failed to register service.
        /// </summary>
        public static CodedValue LscContextFailRegisterService
        {
		    get 
		    { 
			    return new CodedValue("LSC.002", SdkInternalConstants.RuntimeErrorCodeSystem);
		    }
        }

        /// <summary>
        /// Unknown service interface.
        /// </summary>
        public static CodedValue LscUnknownServiceInterface
        {
		    get 
		    { 
			    return new CodedValue("LSC.003", SdkInternalConstants.RuntimeErrorCodeSystem);
		    }
        }

        /// <summary>
        /// Unknown service implementation.
        /// </summary>
        public static CodedValue LscUnknownServiceImplementation
        {
		    get 
		    { 
			    return new CodedValue("LSC.004", SdkInternalConstants.RuntimeErrorCodeSystem);
		    }
        }

        /// <summary>
        /// Service access forbidden.
        /// </summary>
        public static CodedValue LscServiceAccessForbidden
        {
		    get 
		    { 
			    return new CodedValue("LSC.005", SdkInternalConstants.RuntimeErrorCodeSystem);
		    }
        }

        /// <summary>
        ///  The remote name could not be resolved.
        /// </summary>
        public static CodedValue NetNameResolutionFailure
        {
        	// The NET codes follow the failure kinds of a web request status, one code per kind;
        	// NET.005 and NET.021 cover cases that come before sending.
        	get
        	{
			    return new CodedValue("NET.001", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  A connection with the server could not be established.
        /// </summary>
        public static CodedValue NetConnectFailure
        {
        	get
        	{
			    return new CodedValue("NET.002", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  Receive failure.
        /// </summary>
        public static CodedValue NetReceiveFailure
        {
        	get
        	{
			    return new CodedValue("NET.003", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  Send failure.
        /// </summary>
        public static CodedValue NetSendFailure
        {
        	get
        	{
			    return new CodedValue("NET.004", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  Any unknown request failure prior to sending the request.
        /// </summary>
        public static CodedValue NetPipelineFailure
        {
        	// Covers unknown failures that happen before the request is sent, as separate from
        	// send and receive failures.
        	get
        	{
        		return new CodedValue("NET.005", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  The request was canceled, the Abort method was called, or an unclassifiable error occurred. This is the default value for Status.
        /// </summary>
        public static CodedValue NetRequestCanceled
        {
        	get
        	{
        		return new CodedValue("NET.006", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  The response received from the server was complete but indicated a protocol-level error.
        /// </summary>
        public static CodedValue NetProtocolError
        {
        	get
        	{
        		return new CodedValue("NET.007", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  The connection with the server was unexpectedly closed.
        /// </summary>
        public static CodedValue NetConnectionClosed
        {
        	get
        	{
        		return new CodedValue("NET.008", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  A server certificate could not be validated.
        /// </summary>
        public static CodedValue NetTrustFailure
        {
        	get
        	{
        		return new CodedValue("NET.009", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  An error occurred while establishing a connection using SSL.
        /// </summary>
        public static CodedValue NetSecureChannelFailure
        {
        	get
        	{
        		return new CodedValue("NET.010", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  The server response was not a valid HTTP response.
        /// </summary>
        public static CodedValue NetServerProtocolViolation
        {
        	get
        	{
        		return new CodedValue("NET.011", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  The connection for a request that specifies the Keep-alive header was closed unexpectedly.
        /// </summary>
        public static CodedValue NetKeepAliveFailure
        {
        	get
        	{
        		return new CodedValue("NET.012", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  An internal asynchronous request is pending.
        /// </summary>
        public static CodedValue NetPending
        {
        	get
        	{
        		return new CodedValue("NET.013", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  No response was received during the time-out period for a request.
        /// </summary>
        public static CodedValue NetTimeout
        {
        	get
        	{
        		return new CodedValue("NET.014", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  The name resolver service could not resolve the proxy host name.
        /// </summary>
        public static CodedValue NetProxyNameResolutionFailure
        {
        	get
        	{
        		return new CodedValue("NET.015", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  An unclassifiable error has occurred.
        /// </summary>
        public static CodedValue NetUnknownError
        {
        	get
        	{
        		return new CodedValue("NET.016", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  A message received exceeded the specified limit when sending a request or receiving a response from the server.
        /// </summary>
        public static CodedValue NetMessageLengthLimitExceeded
        {
        	get
        	{
        		return new CodedValue("NET.017", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  The requested cache entry was not found.
        /// </summary>
        public static CodedValue NetCacheEntryNotFound
        {
        	get
        	{
        		return new CodedValue("NET.018", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  A cache-only request could not be satisfied by the cache.
        /// </summary>
        public static CodedValue NetRequestProhibitedByCachePolicy
        {
        	get
        	{
        		return new CodedValue("NET.019", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  This request was not permitted by the proxy.
        /// </summary>
        public static CodedValue NetRequestProhibitedByProxy
        {
        	get
        	{
        		return new CodedValue("NET.020", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }

        /// <summary>
        ///  Required parameters are missing or invalid for this operation.
        /// </summary>
        public static CodedValue NetMissingRequiredParameters
        {
        	get
        	{
        		return new CodedValue("NET.021", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }


        #region HTTP Status Codes

        ///<summary>
        ///400
        ///</summary>
        public static CodedValue HttpBadRequest
        {
        	// The number after "HTTP." is the HTTP status code itself; only the statuses listed
        	// here get their own code.
        	get
        	{
        		return new CodedValue("HTTP.400", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }
        ///<summary>
        ///401
        ///</summary>
        public static CodedValue HttpUnauthorized
        {
        	get
        	{
        		return new CodedValue("HTTP.401", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }
        ///<summary>
        ///403
        ///</summary>
        public static CodedValue HttpForbidden
        {
        	get
        	{
        		return new CodedValue("HTTP.403", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }
        ///<summary>
        ///404
        ///</summary>
        public static CodedValue HttpNotFound
        {
        	get
        	{
        		return new CodedValue("HTTP.404", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }
        ///<summary>
        ///500
        ///</summary>
        public static CodedValue HttpInternalServerError
        {
        	get
        	{
        		return new CodedValue("HTTP.500", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }
        ///<summary>
        ///503
        ///</summary>
        public static CodedValue HttpServiceUnavailable
        {
        	get
        	{
        		return new CodedValue("HTTP.503", SdkInternalConstants.RuntimeErrorCodeSystem);
        	}
        }
        #endregion
        #region Soap Error Codes

        /// <summary> 
        /// The namespace of the SOAP Envelope element is not a valid SOAP namespace. 
        /// </summary> 
        public static CodedValue SoapVersionMismatchFault
        {
            // SOAP codes are grouped in hundreds: 0xx for envelope and client faults, 1xx for
            // header faults, 2xx for body format, 4xx for response processing and 5xx for the
            // general fallback.
            get
            {
                return new CodedValue("SOAP.001", SdkInternalConstants.RuntimeErrorCodeSystem);
            }
        }
        /// <summary> 
        /// A SOAP header entry with the "mustUnderstand" attribute set has failed to be understood by the SOAP server. 
        /// </summary> 
        public static CodedValue SoapMustUnderstandFault
        {
            get
            {
                return new CodedValue("SOAP.002", SdkInternalConstants.RuntimeErrorCodeSystem);
            }
        }
        /// <summary> 
        /// The server did not process the request, but down not regard it as a SERVER fault. 
        /// This is typically used when the request was malformed or otherwise determined to be invalid by the server.
        /// </summary> 
        public static CodedValue SoapClientFault
        {
            get
            {
                return new CodedValue("SOAP.003", SdkInternalConstants.RuntimeErrorCodeSystem);
            }
        }
        /// <summary> 
        /// An error processing the SOAP Header entries occurred at the server.
        /// </summary> 
        public static CodedValue SoapHeaderFault
        {
            get
            {
                return new CodedValue("SOAP.100", SdkInternalConstants.RuntimeErrorCodeSystem);
            }
        }
        /// <summary> 
        /// A security error processing the SOAP Header entries occurred at the server.
        /// This error is likely indicative of a failure in the software security subsystem
        /// such as the <see cref="ICallerIdentityProvider"/>.
        /// </summary> 
        public static CodedValue SoapHeaderSecurityFault
        {
            get
            {
                return new CodedValue("SOAP.101", SdkInternalConstants.RuntimeErrorCodeSystem);
            }
        }
        /// <summary> 
        /// An error processing the Soap Body streames occurred at the server. This error is 
        /// likely indicative of incorrect serialization on the client side. 
        /// </summary> 
        public static CodedValue SoapFormatFault
        {
            get
            {
                return new CodedValue("SOAP.200", SdkInternalConstants.RuntimeErrorCodeSystem);
            }
        }
        /// <summary> 
        /// An error occurred while either encoding or de-serializing in the response.
        /// This usually indicates a serialization bug.
        /// </summary> 
        public static CodedValue SoapResponseProcessingFault
        {
            get
            {
                return new CodedValue("SOAP.400", SdkInternalConstants.RuntimeErrorCodeSystem);
            }
        }
        /// <summary> 
        /// A general SOAP Processing fault not matching any other error has occurred.
        /// </summary> 
        public static CodedValue SoapFault
        {
            // Fallback used when no more specific SOAP code applies.
            get
            {
                return new CodedValue("SOAP.500", SdkInternalConstants.RuntimeErrorCodeSystem);
            }
        }

        #endregion

    }
}
