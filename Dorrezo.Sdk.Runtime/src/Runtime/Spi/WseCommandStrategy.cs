/*
 * Creates and configures WSE 3 SOAP clients from SDK configuration properties. GetInstance caches
 * one strategy per context scope. The constructor reads the application name and version,
 * keep-alive and idle time once. CreateWebClient instantiates the client, applies proxy, user
 * agent and connection settings, records the remote host and message id in the log context, then
 * builds a policy. ApplyWebClientPolicy finishes that policy by appending a transport assertion
 * and passes the configured transport log path to the request.
 */
using System;
using System.Reflection;
using Dorrezo.Sdk.Runtime.Services;
using Dorrezo.Sdk.Runtime.Services.Net;
using Microsoft.Web.Services3;
using Microsoft.Web.Services3.Addressing;
using Microsoft.Web.Services3.Design;
using Microsoft.Web.Services3.Xml;
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;

namespace Dorrezo.Sdk.Runtime.Spi
{
	public class WseCommandStrategy
	{
		/// <summary>
		/// This key names the slot in the context where GetInstance caches the strategy.
		/// </summary>
		private const string WseCommandStrategyKey = "sdk.runtime.wse.strategy";

		private ILscContext _Context = null;
		private IConfigurationService _Config = null;
		private string _AppNameVersion = null;
		/// <summary>
		/// Null means the idle time is not configured, and ConfigureWebClient then leaves
		/// MaxIdleTime on the client untouched.
		/// </summary>
		private int? _MaxIdleTime = null;

		/// <summary>
		/// Computed once when the type is first used. The result goes into the User-Agent header.
		/// </summary>
		private static string _CurrentModuleVersion = InitializeRuntimeVersion();

		private static string InitializeRuntimeVersion()
		{
			String version = "u";
			Assembly thisAssembly = Assembly.GetExecutingAssembly();
			if (thisAssembly != null)
			{
				AssemblyName asmname = thisAssembly.GetName();
				if (asmname != null && asmname.Version != null)
				{
					version = asmname.Version.ToString();
				}
			}
			return version;
		}

		public string AppNameVersion
		{
			get { return _AppNameVersion; }
			set { _AppNameVersion = value; }
		}

		public IConfigurationService Config
		{
			get { return _Config; }
			set { _Config = value; }
		}

		private bool _KeepAlive = true;

		public WseCommandStrategy(ILscContext context)
		{
			if (context == null)
			{
				throw new ArgumentNullException("context");
			}
			_Context = context;

			// Safe to get this to check configured values, even for ConfigurationService.
			_Config = _Context.GetService(new ConfigurationServiceQualifier()) as IConfigurationService;
			if (_Config != null)
			{
				// This may be set to null if no application name has been provided.  If null, 
				// it will not be set on the SOAP context
				if (_Config.GetProperty("sdk.application.name") != null 
					&& _Config.GetProperty("sdk.application.version") != null)
				{
					// Set only when both properties exist; for example, name "App" and version "3"
					// give "App/3".
					_AppNameVersion = _Config.GetProperty("sdk.application.name")
						   + "/" + _Config.GetProperty("sdk.application.version");
				}
				string keepAliveVal = Config.GetProperty("sdk.transport.connection.keepalive");
				bool keepAlive = true;
				// A missing or unparsable value keeps keep-alive on. bool.TryParse ignores case,
				// so "FALSE" turns it off, while "no" leaves it on.
				_KeepAlive = (keepAliveVal == null || !bool.TryParse(keepAliveVal, out keepAlive)) ? true : keepAlive;

				string maxIdleTimeVal = Config.GetProperty("sdk.transport.connection.maxidletime");

				if (maxIdleTimeVal != null)
				{
					int maxIdleTime = 0;
					// Non-numeric text is ignored. No range check is made, so "0" or "-5" is
					// stored as given.
					if (Int32.TryParse(maxIdleTimeVal, out maxIdleTime))
					{
						_MaxIdleTime = maxIdleTime;
					}
				}
			}
		}

		protected virtual Policy InitializePolicy(WebServicesClientProtocol webClient)
		{
			Policy p = new Policy();

			if (webClient is ExtendedWebServicesClientProtocol)
			{
				ExtendedWebServicesClientProtocol extWebClient = (ExtendedWebServicesClientProtocol)webClient;
				
				// A WsAddressingFilterAssertion is added only for extended clients that report no
				// support for the addressing header.
				if (!extWebClient.SupportAddressingHeader)
				{
					p.Assertions.Add(new WsAddressingFilterAssertion());
				}
			}

			return p;
		}

		protected virtual void FinalizePolicy(Policy p)
		{
			if (p != null)
			{
				// Called from ApplyWebClientPolicy, so this assertion always comes after any
				// assertions added in InitializePolicy.
				p.Assertions.Add(new TransportDirAssertion());
			}
		}

		public T CreateWebClient<T>() where T: WebServicesClientProtocol
		{
			// Activator.CreateInstance<T> needs a public parameterless constructor and throws
			// MissingMethodException without one.
			T webClient = Activator.CreateInstance<T>();

			// Apply any common preferences.
			this.ConfigureWebClient(webClient);

			// Load up the Logging Context with what info we can (server info...)
			if (webClient.RequestSoapContext != null)
			{
				AddressingHeaders head = webClient.RequestSoapContext.Addressing;
				CurrentLogContext logContext = CurrentLogContext.GetContext();
				if(head != null)
				{
					if (head.Destination != null && head.Destination.Address != null
						&& head.Destination.Address.Value != null)
					{
						// The Destination address wins over To. The result is "host:port", and
						// Uri.Port supplies the scheme's default port, such as 443 for https, when
						// none is written.
						logContext.RemoteIp = head.Destination.Address.Value.Host + ":" + head.Destination.Address.Value.Port;
					}
					else if (head.To != null
						&& head.To.Value != null)
					{
						logContext.RemoteIp = head.To.Value.Host + ":" + head.To.Value.Port;
					}

					if (head.MessageID != null)
					{
						logContext.RequestId = ((MessageID)head.MessageID).Value.ToString();
					}
				}
			}

			// The policy is applied last, after the proxy, user agent and log context are set.
			this.ApplyWebClientPolicy(webClient, this.InitializePolicy(webClient));
			return webClient;
		}

		protected virtual void ConfigureWebClient(WebServicesClientProtocol webClient)
		{
			// Unlike keep-alive and idle time, the proxy settings are read again for every client,
			// so changes affect later clients.
			string proxyHost = Config.GetProperty("sdk.transport.proxy.hostname");
			string proxyPort = Config.GetProperty("sdk.transport.proxy.port");
			string noProxyHosts = Config.GetProperty("sdk.transport.proxy.noproxyhosts");

			if (!String.IsNullOrEmpty(proxyHost))
			{
				if (!String.IsNullOrEmpty(proxyPort))
				{
					// Host "proxy" with port "8080" becomes "proxy:8080". A port without a host is
					// ignored.
					proxyHost = proxyHost + ":" + proxyPort;
				}
				if (String.IsNullOrEmpty(noProxyHosts))
				{
					webClient.Proxy = new System.Net.WebProxy(proxyHost);
				}
				else
				{
					// The semicolon-separated hosts become the WebProxy bypass list, whose entries
					// are regular expressions. BypassOnLocal is false.
					webClient.Proxy = new System.Net.WebProxy(proxyHost, false, noProxyHosts.Split(';'));
				}
			}

			webClient.UserAgent = "DORREZO-SDK/2.0 (NET Edition " + _CurrentModuleVersion
				+ "; " + Environment.OSVersion.VersionString + ")";

			// Properties for ExtendedWebServicesClientProtocol
			ExtendedWebServicesClientProtocol extWebClient = webClient as ExtendedWebServicesClientProtocol;
			if (extWebClient != null)
			{
				extWebClient.KeepAlive = _KeepAlive;
				if (_MaxIdleTime != null)
				{
					extWebClient.MaxIdleTime = _MaxIdleTime;
				}
			}
		}

		public void ApplyWebClientPolicy(WebServicesClientProtocol wse3Client, Policy policy)
		{
			if (policy != null)
			{
				// Skipped for a null policy, but the log path below is still applied.
				FinalizePolicy(policy);
				wse3Client.SetPolicy(policy);
			}

			// Always apply this, even on a last run.
			String logPath = Config.GetProperty("sdk.transport.log.path");
			if (!String.IsNullOrEmpty(logPath))
			{
				// The configured path is stored in the request SOAP context's operation state
				// under the name TransportDirSoapFilter.Path.
				wse3Client.RequestSoapContext.OperationState.Set<String>(logPath, "TransportDirSoapFilter.Path");
			}
		}

		public static WseCommandStrategy GetInstance(ContextScope scope, ILscContext context)
		{
			if (context == null)
			{
				throw new ArgumentNullException("context");
			}

			WseCommandStrategy strategy = null;
			// The first call for a context and scope creates and stores a strategy, and later
			// calls reuse it, so the constructor's configuration reads stay fixed for that
			// instance.
			strategy = (WseCommandStrategy)context.Get(scope, WseCommandStrategyKey);
			if (strategy == null)
			{
				strategy = new WseCommandStrategy(context);
				context.Set(scope, WseCommandStrategyKey, strategy);
			}
			return strategy;
		}
	}
}
