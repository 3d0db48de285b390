namespace Dorrezo.Sdk.SureScripts.Impl.Internal
{
	#region using directives

	using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
	using System.Web.Services.Protocols;

	using Dorrezo.Sdk.Common;
	using Dorrezo.Sdk.Runtime.Spi;
    using Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2;
    using Dorrezo.Sdk.SureScripts.Impl;

	using Microsoft.Web.Services3;
	using Microsoft.Web.Services3.Addressing;

	#endregion using directives

	/// <summary>
	/// WSE strategy for invoking the SSC over the web.
	/// </summary>
	/// <remarks>
	/// The following context information is used by this strategy:
	/// "ssc.wse.strategy" - the name of the context object representing this strategy (class WseSscCommandStrategy)
	/// </remarks>
	[SuppressMessage("Microsoft.Performance", "CA1812:AvoidUninstantiatedInternalClasses", Justification = "This class is created using reflection.")]
	internal sealed class WseSscCommandStrategy : WseCommandStrategy
	{
		#region Constants

		private const string CurrentModuleName = "SureScripts";

		/// <summary>
		/// Gets the version of the current module.
		/// </summary>
		public static string CurrentModuleVersion
		{
			get
			{
				return typeof(WseSscCommandStrategy).Assembly.GetName().Version.ToString();
			}
		}

		/// <summary>
		/// Gets the client name of the current module.
		/// </summary>
		public static string ClientName
		{
			get
			{
				return CurrentModuleName + "/" + CurrentModuleVersion;
			}
		}

		#endregion Constants

		#region Fields

		private Uri _Url;

		#endregion Fields

		#region Construction

		private WseSscCommandStrategy(ILscContext context)
			: base(context)
		{
			if (context == null)
			{
				throw new ArgumentNullException("context");
			}
            // Only an InfrastructureServiceQualifier carries a connector URL; any other qualifier
            // type stops construction, and its type name is put in the error, or an empty string
            // when there is no qualifier.
            InfrastructureServiceQualifier qualifier =
                context.ServiceQualifier as InfrastructureServiceQualifier;
            if (qualifier != null)
            {
                _Url = qualifier.ConnectorUrl;
            }
            else
            {
                throw new InternalException(String.Format(CultureInfo.InvariantCulture,
                    SR.WseSscCommandStrategy_InvalidServiceQualifier,
                    (context.ServiceQualifier != null)
                        ? context.ServiceQualifier.GetType().ToString()
                        : String.Empty));
            }
		}

		#endregion Construction

		#region WseCommandStrategy Members

        /// <summary>
        /// Override to set the SSC-specific client URL. Typically, that is all that is 
        /// necessary.
        /// </summary>
        /// <param name="webClient">The client to configure.</param>
        /// <remarks>
        /// For compatibility with Axis, the trailing '/' is required when calling the 
        /// MessagingService and RegistrationService.  The WSDLs
        /// that these services expose do NOT contain these extra trailing '/.
        /// </remarks>
		protected override void ConfigureWebClient(WebServicesClientProtocol webClient)
		{
			// The base configuration runs first; the code below overwrites Url and UserAgent and
			// builds on their values.
			base.ConfigureWebClient(webClient);

			#region Huh?
			//For compatibility with Axis, the trailing '/' is required when calling the MessagingService and RegistrationService.  The WSDLs
			//that these services expose do NOT contain these extra trailing '/.
			#endregion Huh?
			string serviceName = "axis2/services/";
			if (webClient is MessagingService)
			{
				serviceName += "MessagingService/";
			}
			else if (webClient is RegistrationService)
			{
				serviceName += "RegistrationService/";
			}
			else if (webClient is ConnectorInformationService)
			{
				serviceName += "ConnectorInformationService";
			}
			else if (webClient is SdkUpdateService)
			{
				serviceName += "SdkUpdateService";
			}

			// When no connector URL was taken from the qualifier, the URL already configured by
			// the base class is kept and the service path is appended to it.
			if (_Url != null)
			{
                webClient.Url = _Url.ToString();
			}
			// Need a trailing forward slash in URL for Axis server to be happy.
			if (!webClient.Url.EndsWith("/"))
			{
                webClient.Url += "/";
			}
			webClient.Url += serviceName;
            // The addressing destination is rebuilt from the final URL, so it must come after
            // every change to Url, or the header would name the bare connector address.
            webClient.Destination = new EndpointReference(new Uri(webClient.Url));

			webClient.UserAgent = webClient.UserAgent + " " + ClientName;
			
			// The application name and version are only added when present, so an empty value
			// leaves no trailing space.
			if (!String.IsNullOrEmpty(AppNameVersion))
			{
				webClient.UserAgent = webClient.UserAgent + " " + AppNameVersion;
			}
		}
		
		#endregion WseCommandStrategy Members

		#region Instance Management

		/// <summary>
		/// Returns an instance of this object from the context.
		/// </summary>
		/// <param name="scope">The scope from which to retrieve the object</param>
		/// <param name="context">The context to use for persistence</param>
		/// <returns>The WSE command strategy instance.</returns>
		///<remarks>If one does not exist, a new instance is created.</remarks>
		public static WseSscCommandStrategy GetInstance(ContextScope scope, ILscContext context)
		{
			// The strategy is cached in the context under "ssc.wse.strategy" for the given scope.
			// Later calls in that scope reuse it, so its connector URL is fixed when it is first
			// created.
			WseSscCommandStrategy instance = context.Get(scope, "ssc.wse.strategy") as WseSscCommandStrategy;
			if (instance == null)
			{
				instance = new WseSscCommandStrategy(context);
				context.Set(scope, "ssc.wse.strategy", instance);
			}
			return instance;
		}

		#endregion Instance Management

	}
}
