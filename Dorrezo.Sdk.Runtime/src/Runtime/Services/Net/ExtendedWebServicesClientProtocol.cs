/*
 * Web service client base that tunes every outgoing HTTP request and turns transport failures into
 * CommunicationException values with runtime error codes. GetWebRequest applies the keep-alive,
 * Expect-100, protocol version and idle-time settings held in the instance fields. It also puts
 * each request into a connection group named after the runtime type. Invoke relies on that group
 * name: when a call fails with one of two known connection-closed messages, it closes only that
 * group's pooled connections and tries the call once more. WebExceptions from either attempt are
 * then mapped by status to error codes.
 */
using Microsoft.Web.Services3;
using System;
using System.Net;
using System.Web.Services.Protocols;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;
using Dorrezo.Sdk.Runtime;

namespace Dorrezo.Sdk.Runtime.Services.Net
{
	/// <summary>
	/// Base class for a webservice client.
	/// </summary>
	public class ExtendedWebServicesClientProtocol : WebServicesClientProtocol
	{
		#region public
		/// <summary>
		/// Gets or sets a value indicating whether this
		/// <see cref="ExtendedWebServicesClientProtocol"/> supports the **instance** WS-Addressing header based routing.
		/// </summary>
		public virtual bool SupportAddressingHeader
		{
			get
			{
				return _SupportAddressingHeader;
			}
            set
            {
                _SupportAddressingHeader = value;
            }
		}

        /// <summary>
        /// Sets the Expect-Continue parameter of the current System.Net.ServicePoint instance.
        /// </summary>
        public bool Expect100Continue
        {
            get
            {
                return _Expect100Continue;
            }
            set
            {
                this._Expect100Continue = value;
            }
        }

        /// <summary>
        /// Maximum amount of time (in milliseconds) that a connection associated with the ServicePoint can stay idle. At the end of this period of time, the connection is closed.
        /// </summary>
        public int? MaxIdleTime
        {
            get
            {
                return this._MaxIdleTime;
            }
            set
            {
                this._MaxIdleTime = value;
            }
        }

        /// <summary> 
        /// Determines whether to hold open connections when communicating with the remote endpoints. 
        /// </summary>
        public bool KeepAlive
        {
            get
            {
                return this._KeepAlive;
            }
            set
            {
                this._KeepAlive = value;
            }
        }

        /// <summary>
		/// Gets or sets the protocol version to be used.
		/// </summary>
		public Version ProtocolVersion
		{
			get
			{
				return _ProtocolVersion;
			}
			set
			{
				_ProtocolVersion = value;
			}
        }
		#endregion
		#region Overrides

		///<summary>
		///The <code>GetWebRequest</code> method returns a web request that is
		///initialized for a specific URI.
		///</summary>
		///<seealso cref="WebRequest"/>
		protected override WebRequest GetWebRequest(Uri uri)
		{
            WebRequest request = base.GetWebRequest(uri);

            HttpWebRequest http = request as HttpWebRequest;

            if (http != null)
            {
                // Expect100Continue is set on the ServicePoint, which is shared by all requests to
                // the same endpoint, so the value also affects other clients of that host.
                http.ServicePoint.Expect100Continue = this._Expect100Continue;
                http.KeepAlive = this._KeepAlive;

                // A null version leaves the request's default protocol version in place.
                if (this._ProtocolVersion != null)
                {
                    http.ProtocolVersion = this._ProtocolVersion;
                }

                // Applied only when set; otherwise the ServicePoint keeps its current idle
                // timeout.
                if (_MaxIdleTime.HasValue)
                {
                    http.ServicePoint.MaxIdleTime = this._MaxIdleTime.Value;
                }
            }

            // Set for every request type; Invoke closes this same group name when it recovers from
            // a dropped keep-alive connection, so both places must use the same name.
            request.ConnectionGroupName = this.GetType().Name;

            return request;
  		}

        #endregion

        /// <summary>
        /// Hides the base Invoke. At most two attempts are made, and the second one happens only
        /// when the first failure message starts with one of the two connection-closed texts.
        /// </summary>
        protected object[] Invoke(string methodName, object[] parameters)
        {
            try
            {
                try
                {
                    // The logger writes debug lines before and after each call, including the
                    // endpoint address.
                    _Log.Debug("Begin invoking webservice endpoint method [{0}] of endpoint [{1}] ", methodName, base.Url);

                    return base.Invoke(methodName, parameters);
                }
                catch (Exception ex)
                {
                    _Log.Warn("Error invoking webservice with exception", ex);

                    // Matching uses the start of the message text, so any failure whose text
                    // differs is not retried.
                    if (ex.Message.StartsWith(_KeepAliveTimeoutReconnect) || ex.Message.StartsWith(_OtherProblem))
                    {
                        _Log.Info("Keep-Alive connection has been aborted by server. Trying to reconnect.");

                        ServicePoint sp = ServicePointManager.FindServicePoint(new Uri(base.Url));

                        // Closing the group drops the stale pooled connections, so the retry below
                        // opens a fresh connection instead of reusing the one the server closed.
                        sp.CloseConnectionGroup(this.GetType().Name);

                        // An exception from this second attempt is not retried; a WebException
                        // from it still reaches the status mapping below.
                        return base.Invoke(methodName, parameters);
                    }
                    else
                    {
                        // Rethrows the original exception; only a WebException is caught again by
                        // the outer handler, and any other type reaches the caller unchanged.
                        throw;
                    }
                }
                finally
                {
                    // Logged once per Invoke call, after the retry when there was one and also
                    // when the call fails.
                    _Log.Debug("Finished invoking webservice method [{0}] of endpoint [{1}]", methodName, base.Url);
                }
            }
            catch (WebException ex)
            {
                // Each known status becomes a CommunicationException that keeps the original
                // message and the WebException as its inner exception.
                switch (ex.Status)
                {
                    case WebExceptionStatus.CacheEntryNotFound:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetCacheEntryNotFound);
                    case WebExceptionStatus.ConnectFailure:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetConnectFailure);
                    case WebExceptionStatus.ConnectionClosed:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetConnectionClosed);
                    case WebExceptionStatus.KeepAliveFailure:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetKeepAliveFailure);
                    case WebExceptionStatus.MessageLengthLimitExceeded:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetMessageLengthLimitExceeded);
                    case WebExceptionStatus.NameResolutionFailure:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetNameResolutionFailure);
                    case WebExceptionStatus.Pending:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetPending);
                    case WebExceptionStatus.PipelineFailure:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetPipelineFailure);
                    case WebExceptionStatus.ProtocolError:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetProtocolError);
                    case WebExceptionStatus.ProxyNameResolutionFailure:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetProxyNameResolutionFailure);
                    case WebExceptionStatus.ReceiveFailure:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetReceiveFailure);
                    case WebExceptionStatus.RequestCanceled:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetRequestCanceled);
                    case WebExceptionStatus.RequestProhibitedByCachePolicy:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetRequestProhibitedByCachePolicy);
                    case WebExceptionStatus.RequestProhibitedByProxy:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetRequestProhibitedByProxy);
                    case WebExceptionStatus.SecureChannelFailure:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetSecureChannelFailure);
                    case WebExceptionStatus.SendFailure:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetSendFailure);
                    case WebExceptionStatus.ServerProtocolViolation:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetServerProtocolViolation);
                    case WebExceptionStatus.Timeout:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetTimeout);
                    case WebExceptionStatus.TrustFailure:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetTrustFailure);
                    case WebExceptionStatus.UnknownError:
                        throw new CommunicationException(ex.Message, ex, RuntimeErrorCode.NetUnknownError);
                    default:
                        // Statuses without a mapping, such as Success, rethrow the original
                        // WebException unchanged.
                        throw;
                }
            }
        }



		#region private fields
		
        private bool _Expect100Continue;
        private int? _MaxIdleTime;
        private Version _ProtocolVersion;
        /// <summary>
        /// Keep-alive is on unless a caller turns it off; the retry path exists for servers that
        /// drop such idle connections.
        /// </summary>
        private bool _KeepAlive = true;
        private bool _SupportAddressingHeader = true;
        /// <summary>
        /// Static, so one logger serves every instance and every subclass.
        /// </summary>
        private static ILog _Log = LogManager.GetLog(typeof(ExtendedWebServicesClientProtocol));
        /// <summary>
        /// Compared against the start of exception messages in Invoke to spot a kept-alive
        /// connection that the server closed.
        /// </summary>
        private string _KeepAliveTimeoutReconnect = "The underlying connection was closed: A connection that was expected to be kept alive was closed by the server.";
        private string _OtherProblem = "The underlying connection was closed: An unexpected error occurred on a send.";

		#endregion
	}
}
