using System;
using System.Configuration;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using GalraNo.iFX.Proxy;
using GalraNo.PatientPortal.Common;
using StructureMap.Attributes;

namespace GalraNo.PatientPortal.Proxy
{
	/// <summary>
	/// The is the base class for all of the Patient Portal subsystem proxies,
	/// which handle communication between Patient Portal and, potentially, 
	/// another application.
	/// </summary>
	/// <typeparam name="T"></typeparam>
	public abstract class PatientPortalProxyBase<T> : IntranetProxyBase<T> where T : class, iFX.Contract.IService
	{
        /// <summary>
        /// Stays null until the container sets Log. LogInfo and LogError check for null, so the
        /// proxy still works when no logger is given.
        /// </summary>
        private ILoggingService m_Log;

		/// <summary>
		/// Base address could be fetched from the configuration file. 
		/// </summary>
		protected PatientPortalProxyBase()
		{
			// The key is read as a plain appSettings entry, slash included. A missing or empty
			// value stops construction before any channel is opened.
			var baseAddress = ConfigurationManager.AppSettings["Services/BaseAddress"];
			if (string.IsNullOrEmpty(baseAddress))
				throw new ConfigurationErrorsException("An appSettings entry named 'Services/BaseAddress' is required");
			// The channel is opened inside the constructor, so a proxy built this way can call
			// Invoke as soon as construction returns.
			base.OpenChannel(baseAddress);
		}


		/// <summary>
		/// Result of overload constructor
		/// </summary>
		/// <param name="baseAddress"></param>
		protected PatientPortalProxyBase(string baseAddress)
		{
			// The caller's address is used as given, with no check for null or empty like the one
			// made on the configured address.
			base.OpenChannel(baseAddress);
		}

        /// <summary>
        /// StructureMap fills this through setter injection after the constructor has run. The
        /// "Initialized" entry is therefore written when the logger is assigned, not while the
        /// channel opens.
        /// </summary>
        [SetterProperty]
        public ILoggingService Log
        {
            get { return m_Log; }
            set
            {
                m_Log = value;
                // Formats the proxy with ToString, which is the type name unless a subclass
                // overrides it.
                LogInfo(string.Format("{0}: Initialized", this));
            }
        }

	    /// <summary>
	    /// Reshapes the binding from the base class so TCP channels run without reliable sessions
	    /// and keep up to 50 pooled outbound connections per remote endpoint.
	    /// </summary>
	    protected override Binding CreateBinding()
	    {
	        Binding binding = base.CreateBinding();

            if (binding is NetTcpBinding)
            {
                // Disable reliable sessions.
                (binding as NetTcpBinding).ReliableSession.Enabled = false;

                // Convert from NetTcpBinding to a CustomBinding; so we can remove the session.
                var bindingElements = binding.CreateBindingElements();

                // This is a convenient way of setting the Max Connecctions per remote endpoint.
                var tcpTransport = bindingElements.OfType<TcpTransportBindingElement>().Single();
                // This caps pooled outbound connections to each remote endpoint at 50. Calls
                // beyond that open connections that are not kept in the pool.
                tcpTransport.ConnectionPoolSettings.MaxOutboundConnectionsPerEndpoint = 50;

                // The elements are taken after reliable sessions are turned off, so the new
                // CustomBinding has no reliable session element. Later changes to the
                // NetTcpBinding do not reach it.
                binding = new CustomBinding(bindingElements);
            }
            else if (binding is CustomBinding)
            {
                // Disable reliable sessions.
                var bindingElements = binding.CreateBindingElements();

                // Get rid of that session guy!!
                bindingElements.Remove<ReliableSessionBindingElement>();

                // This is a convenient way of setting the Max Connecctions per remote endpoint.
                var tcpTransport = bindingElements.OfType<TcpTransportBindingElement>().Single();
                // Single throws if the CustomBinding has no TCP transport element or has more than
                // one. Only a single-TCP custom binding gets past this point.
                tcpTransport.ConnectionPoolSettings.MaxOutboundConnectionsPerEndpoint = 50;

                // A new CustomBinding is built from the edited element list. Removing the element
                // from the copy alone would leave the original binding unchanged.
                binding = new CustomBinding(bindingElements);
            }

            // Bindings that are neither NetTcpBinding nor CustomBinding come back as the base
            // class made them.
            return binding;
	    }

        private void LogInfo(string msg)
        {
            if (m_Log != null)
            {
                m_Log.Info(msg);
            }
        }

        private void LogError(string msg)
        {
            if (m_Log != null)
            {
                m_Log.Error(msg);
            }
        }
	}
}
