using System;
using System.Web.Services.Protocols;

using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.SureScripts.Impl.Internal;
using Dorrezo.Sdk.SureScripts.Impl.Internal.Listener;
using Dorrezo.Sdk.Runtime.Services;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;
using Dorrezo.Sdk.Common;

using Dorrezo.Sdk.SureScripts;
using System.Web.Services;

namespace Dorrezo.Sdk.SureScripts.Impl
{
	/// <summary>
	/// SDK Runtime Service layer. Provides methods to use SDK within a service sub system.
	/// </summary>
    public class SscModuleService : RuntimeService
    {
        private ICodeResolverService _CodeResolverService;
        private IConfigurationService _ConfigurationService;
        private Messaging _Messaging;

        internal IConfigurationService ConfigurationService
        {
            get { return this._ConfigurationService; }
        }

        /// <summary>
        /// The base is initialised first, because base.Context is used below to create services.
        /// </summary>
        public override void Init(ILscContext context)
        {
            base.Init(context);

            _Messaging = new Messaging(context);

            // The code resolver is cached in the Module scope, so every service of the module
            // shares one instance, created by whichever initialises first.
            if (context.Contains(ContextScope.Module, "ssc.coderesolver"))
            {
                _CodeResolverService = context.Get(ContextScope.Module, "ssc.coderesolver") as ICodeResolverService;
            }
            else
            {
                CodeResolverServiceQualifier qualifier = new CodeResolverServiceQualifier();

                _CodeResolverService = base.Context.GetService(qualifier) as ICodeResolverService;

                // Stores the result even when the service lookup returned null, so later services
                // find the key and skip creating it.
                context.Set(ContextScope.Module, "ssc.coderesolver", _CodeResolverService);
            }

            // Configuration is cached in the Container scope rather than Module, so one instance is
            // shared across scopes.
            if (context.Contains(ContextScope.Container, "scc.configuration"))
            {
                _ConfigurationService = context.Get(ContextScope.Container, "scc.configuration") as IConfigurationService;
            }
            else
            {
                ConfigurationServiceQualifier qualifier = new ConfigurationServiceQualifier();

                _ConfigurationService = base.Context.GetService(qualifier) as IConfigurationService;

                context.Set(ContextScope.Container, "scc.configuration", _ConfigurationService);
            }
        }

        protected string SessionToken
        {
            get
            {
                // Null when no token has been stored or the stored value is not a string.
                return base.Context.Get(ContextScope.Session, "scc.session.token") as string;
            }
        }

        internal Messaging Messaging
        {
            get { return _Messaging; }
        }


        #region enums

        private enum TransportFillTypes
		{
			ToPharmacy,
			ToPrescriber,
			ToDirectory
		}
        
        #endregion
    }
}
