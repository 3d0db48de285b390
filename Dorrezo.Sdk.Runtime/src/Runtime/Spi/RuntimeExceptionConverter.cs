/*
 * Turns transport, SOAP and WSE exceptions into SDK exceptions that carry a RuntimeErrorCode
 * entry, keep the original message and wrap the original exception as the inner exception. The
 * general Exception overload is the entry point: it checks WSE exception types first, then hands
 * WebException and SoapException to their own overloads. Those overloads pick a code from the
 * network status, HTTP status code or SOAP fault code. Anything unrecognised yields null, so
 * callers must handle that case themselves.
 */
using System;
using System.Net;
using System.Web.Services.Protocols;

using Microsoft.Web.Services3;
using Microsoft.Web.Services3.Security;

using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Runtime.Spi
{
  /// <summary>
  /// Class that converts runtime SDK and framework exceptions to SDK exceptions.
  /// </summary>
  public class RuntimeExceptionConverter
  {
    /// <summary>
    /// Converts the <see cref="WebException"/> to the relevant <see cref="SdkException"/>
    /// </summary>
    /// <param name="exc">the web exception to be converted</param>
    /// <returns>the relevant SDK exception (a <see cref="CommunicationException"/>)</returns>
    protected static SdkException ConvertInternalException(WebException exc)
    {
      // Each overload rejects null up front, so the later member accesses on exc cannot throw a
      // NullReferenceException.
      if (exc == null)
      {
        throw new ArgumentNullException("exc");
      }

      // The response is null when the failure produced no HTTP response, for example a DNS or
      // connect failure, because the "as" cast yields null.
      HttpWebResponse response = exc.Response as HttpWebResponse;
      CodedValue innerErrorCode = null;

      switch (exc.Status)
      {
        // ProtocolError means a response arrived; with an HTTP response the status code selects
        // the code, so a 404 gives HttpNotFound and a 503 gives HttpServiceUnavailable.
        case WebExceptionStatus.ProtocolError:
          if (response != null)
          {
            switch (response.StatusCode)
            {
              case HttpStatusCode.PaymentRequired:
                break;
              case HttpStatusCode.BadRequest:
                innerErrorCode = RuntimeErrorCode.HttpBadRequest;
                break;

              case HttpStatusCode.Unauthorized:
                innerErrorCode = RuntimeErrorCode.HttpUnauthorized;
                break;

              case HttpStatusCode.Forbidden:
                innerErrorCode = RuntimeErrorCode.HttpForbidden;
                break;

              case HttpStatusCode.NotFound:
                innerErrorCode = RuntimeErrorCode.HttpNotFound;
                break;

              case HttpStatusCode.InternalServerError:
                innerErrorCode = RuntimeErrorCode.HttpInternalServerError;
                break;

              case HttpStatusCode.ServiceUnavailable:
                innerErrorCode = RuntimeErrorCode.HttpServiceUnavailable;
                break;

              // HTTP status codes not listed above leave innerErrorCode null, so the resulting
              // CommunicationException carries no error code.
              default:
                break;
            }
          }
          else
          {
            // Without an HttpWebResponse there is no status code to inspect, so the generic
            // NetProtocolError is used instead.
            innerErrorCode = RuntimeErrorCode.NetProtocolError;
          }
          break;
        // The remaining transport statuses each map one-to-one to a Net* code of the same name.
        case WebExceptionStatus.NameResolutionFailure:
          innerErrorCode = RuntimeErrorCode.NetNameResolutionFailure;
          break;
        case WebExceptionStatus.ConnectFailure:
          innerErrorCode = RuntimeErrorCode.NetConnectFailure;
          break;
        case WebExceptionStatus.ReceiveFailure:
          innerErrorCode = RuntimeErrorCode.NetReceiveFailure;
          break;
        case WebExceptionStatus.SendFailure:
          innerErrorCode = RuntimeErrorCode.NetSendFailure;
          break;
        case WebExceptionStatus.PipelineFailure:
          innerErrorCode = RuntimeErrorCode.NetPipelineFailure;
          break;
        case WebExceptionStatus.RequestCanceled:
          innerErrorCode = RuntimeErrorCode.NetRequestCanceled;
          break;
        case WebExceptionStatus.ConnectionClosed:
          innerErrorCode = RuntimeErrorCode.NetConnectionClosed;
          break;
        case WebExceptionStatus.TrustFailure:
          innerErrorCode = RuntimeErrorCode.NetTrustFailure;
          break;
        case WebExceptionStatus.SecureChannelFailure:
          innerErrorCode = RuntimeErrorCode.NetSecureChannelFailure;
          break;
        case WebExceptionStatus.ServerProtocolViolation:
          innerErrorCode = RuntimeErrorCode.NetServerProtocolViolation;
          break;
        case WebExceptionStatus.KeepAliveFailure:
          innerErrorCode = RuntimeErrorCode.NetKeepAliveFailure;
          break;
        case WebExceptionStatus.Pending:
          innerErrorCode = RuntimeErrorCode.NetPending;
          break;
        case WebExceptionStatus.Timeout:
          innerErrorCode = RuntimeErrorCode.NetTimeout;
          break;
        case WebExceptionStatus.ProxyNameResolutionFailure:
          innerErrorCode = RuntimeErrorCode.NetProxyNameResolutionFailure;
          break;
        case WebExceptionStatus.MessageLengthLimitExceeded:
          innerErrorCode = RuntimeErrorCode.NetMessageLengthLimitExceeded;
          break;
        case WebExceptionStatus.CacheEntryNotFound:
          innerErrorCode = RuntimeErrorCode.NetCacheEntryNotFound;
          break;
        case WebExceptionStatus.RequestProhibitedByCachePolicy:
          innerErrorCode = RuntimeErrorCode.NetRequestProhibitedByCachePolicy;
          break;
        // Any status not listed, such as Success, falls back to NetUnknownError, so a
        // protocol-free failure always gets some code.
        default:
          innerErrorCode = RuntimeErrorCode.NetUnknownError;
          break;
      }
      // Every path through this method returns a CommunicationException.
      return new CommunicationException(exc.Message, exc, innerErrorCode);
    }

    /// <summary>
    /// Converts the <see cref="SoapException"/> to the relevant subclass of <see cref="SdkException"/>
    /// </summary>
    /// <param name="exc">the soap exception to be converted</param>
    /// <returns>the converted SDK exception</returns>
    /// <remarks>Format errors have been explicitly named in the <see cref="RuntimeErrorCode"/> class.</remarks>
    protected static SdkException ConvertInternalException(SoapException exc)
    {
      if (exc == null)
      {
        throw new ArgumentNullException("exc");
      }

      // Fault codes are compared before exception types, so a SoapHeaderException whose code is
      // MustUnderstand yields SoapMustUnderstandFault rather than SoapHeaderFault.
      if (exc.Code.Equals(Soap12FaultCodes.VersionMismatchFaultCode))
      {
        return new CommunicationException(exc.Message, exc, RuntimeErrorCode.SoapVersionMismatchFault);
      }

      if (exc.Code.Equals(Soap12FaultCodes.MustUnderstandFaultCode))
      {
        return new CommunicationException(exc.Message, exc, RuntimeErrorCode.SoapMustUnderstandFault);
      }

      // An unknown data encoding is reported with the same SoapFormatFault code as a
      // SoapFormatException.
      if (exc.Code.Equals(Soap12FaultCodes.DataEncodingUnknownFaultCode))
      {
        return new CommunicationException(exc.Message, exc, RuntimeErrorCode.SoapFormatFault);
      }

      if (exc is SoapFormatException)
      {
        return new CommunicationException(exc.Message, exc, RuntimeErrorCode.SoapFormatFault);
      }

      if (exc is SoapHeaderException)
      {
        return new CommunicationException(exc.Message, exc, RuntimeErrorCode.SoapHeaderFault);
      }

      // Any other SOAP fault, including plain Sender or Receiver faults, gets the generic
      // SoapFault code.
      return new CommunicationException(exc.Message, exc, RuntimeErrorCode.SoapFault);
    }

    /// <summary>
    /// Converts a runtime exception to an appropriate <see cref="SdkException"/>.
    /// </summary>
    /// <param name="exc">the exception to convert</param>
    /// <returns>the converted exception or nothing</returns>
    protected static SdkException ConvertInternalException(Exception exc)
    {
      if (exc == null)
      {
        throw new ArgumentNullException("exc");
      }

      // This is the only case that yields an InternalException; every other match yields a
      // CommunicationException.
      if (exc is ResponseProcessingException)
      {
        return new InternalException(exc.Message, exc, RuntimeErrorCode.SoapResponseProcessingFault);
      }

      if (exc is SecurityFault)
      {
        return new CommunicationException(exc.Message, exc, RuntimeErrorCode.SoapHeaderSecurityFault);
      }

      // Because the cast gives the variable the static type WebException, overload resolution
      // calls the WebException overload rather than this one, so there is no recursion.
      WebException we = exc as WebException;
      if (we != null)
      {
        return ConvertInternalException(we);
      }

      SoapException soapEx = exc as SoapException;
      if (soapEx != null)
      {
        return ConvertInternalException(soapEx);
      }

      // A null result tells the caller the exception is none of the recognised types; it is not
      // converted here.
      return null;
    }
  }
}
