using System;
using System.Configuration;
using System.ServiceModel;
using GalraNo.PatientPortal.Contract.ConfigurationOptions;
using GalraNo.PatientPortal.Proxy;
using Xunit;

namespace GalraNo.iFX.Tests
{
    /// <summary>Test host of the configuration-options service that answers a call without an option.</summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
    public class OptionalOptionService : IConfigurationOptionsManager
    {
        public ConfigurationOption GetConfigSetting(ConfigurationOption configurationOption)
        {
            return new ConfigurationOption { Value = configurationOption == null ? "no option" : configurationOption.KeyName };
        }

        public void Dispose() { }
    }

    /// <summary>A proxy call whose argument is null reaches the service (InvocationProxyBase finds the operation).</summary>
    public class ProxyNullArgumentTests
    {
        [Fact]
        public void CallWithANullArgumentReachesTheService()
        {
            // The proxy's base class opens its channel at the configured address (App.config).
            string baseAddress = ConfigurationManager.AppSettings["Services/BaseAddress"];
            var host = new ServiceHost(new OptionalOptionService(), new Uri(baseAddress));
            host.AddServiceEndpoint(typeof(IConfigurationOptionsManager), new NetTcpBinding(SecurityMode.None), typeof(ConfigurationOptionsProxy).FullName.Replace("Proxy", "Manager"));
            host.Open();
            try
            {
                using (var proxy = new ConfigurationOptionsProxy(baseAddress))
                {
                    Assert.Equal("no option", ((IConfigurationOptionsManager)proxy).GetConfigSetting(null).Value);
                }
            }
            finally
            {
                host.Close();
            }
        }
    }
}
