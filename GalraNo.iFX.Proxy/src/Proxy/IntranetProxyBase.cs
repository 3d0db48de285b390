using System;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.ServiceModel;
using System.ServiceModel.Channels;
using GalraNo.iFX.Contract;

namespace GalraNo.iFX.Proxy
{
    /// <summary>
    /// Base of the proxies to the intranet (application tier) services: a net.tcp channel, the
    /// session header on every call, and the connectivity events of ProxyEvents.
    /// </summary>
    public abstract class IntranetProxyBase<I> : HeaderProxyBase<I> where I : class
    {
        private bool m_ConnectivityLost;

        /// <summary>
        /// Plain net.tcp (binary messages over TCP, no security) as a CustomBinding; derived
        /// proxies may reshape its elements.
        /// </summary>
        protected override Binding CreateBinding()
        {
            return new CustomBinding(new BinaryMessageEncodingBindingElement(), new TcpTransportBindingElement());
        }

        /// <summary>
        /// Every call carries the session header: access token, session id and this proxy's
        /// instance id.
        /// </summary>
        protected override void AddHeaders()
        {
            AddHeader(new SessionHeader
            {
                AccessToken = ProxyHelpers.GenerateAccessToken,
                SessionId = ProxyHelpers.SessionId,
                InstanceId = InstanceId
            });
        }

        /// <summary>
        /// The first call that succeeds after a lost connection reports it restored.
        /// </summary>
        protected override void PostInvoke(CommunicationState previousState, MethodInfo methodInfo, params object[] args)
        {
            if (m_ConnectivityLost)
            {
                m_ConnectivityLost = false;
                ProxyEvents.OnConnectivityRestored(new ConnectivityRestoreArgs(GetType().Name));
            }
        }

        /// <summary>
        /// A failed call closes the channel, so the next call opens a new one. A failure to reach
        /// the service (not a fault sent back by it) is reported as a connectivity failure. The
        /// exception is then thrown on to the caller.
        /// </summary>
        protected override T FailedInvoke<T>(Exception ex, CommunicationState previousState, MethodInfo methodInfo, params object[] args)
        {
            CloseChannel();
            if ((ex is CommunicationException && !(ex is FaultException)) || ex is TimeoutException)
            {
                m_ConnectivityLost = true;
                ProxyEvents.OnConnectivityFailure(new ConnectivityFailureArgs(GetType().Name, GetType().Name + " could not reach its service.", ex));
            }
            ExceptionDispatchInfo.Capture(ex).Throw();
            return default(T);
        }
    }
}
