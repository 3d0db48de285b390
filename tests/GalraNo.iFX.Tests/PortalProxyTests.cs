using System;
using System.Collections.Generic;
using System.Configuration;
using System.ServiceModel;
using System.Threading;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Proxy;
using GalraNo.PatientPortal.Common;
using GalraNo.PatientPortal.Contract.ConfigurationOptions;
using GalraNo.PatientPortal.Contract.Dashboard;
using GalraNo.PatientPortal.Contract.Account;
using GalraNo.PatientPortal.Contract.Communication;
using GalraNo.PatientPortal.Proxy;
using StructureMap;
using Xunit;

namespace GalraNo.iFX.Tests
{
    /// <summary>
    /// Test host of the configuration-options service: answers from the request and keeps the
    /// session header and the session of each call. Key "fault" makes it fail the call, key
    /// "drop" makes it drop the connection.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
    public class ConfigurationOptionsService : IConfigurationOptionsManager
    {
        public SessionHeader Header;
        public readonly List<string> Sessions = new List<string>();

        public ConfigurationOption GetConfigSetting(ConfigurationOption configurationOption)
        {
            Header = Header<SessionHeader>.Get();
            Sessions.Add(OperationContext.Current.SessionId);
            if (configurationOption.KeyName == "fault")
                throw new InvalidOperationException("no such setting");
            if (configurationOption.KeyName == "drop")
                OperationContext.Current.Channel.Abort();
            return new ConfigurationOption { Application = configurationOption.Application, KeyName = configurationOption.KeyName, Value = configurationOption.KeyName + "=on" };
        }

        public void Dispose() { }
    }

    /// <summary>Test host of the dashboard service: one inbox entry per person asked for.</summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
    public class DashboardService : IDashboardManager
    {
        public DashboardDetails GetDashboardDetails(Guid personId, Guid accountId, bool includePast)
        {
            return GetDashboardDetailsForAll(new[] { personId }, accountId, includePast);
        }

        public DashboardDetails GetDashboardDetailsForAll(Guid[] personIds, Guid accountId, bool includePast)
        {
            var inbox = new Inbox[personIds.Length];
            for (int i = 0; i < inbox.Length; i++)
                inbox[i] = new Inbox();
            return new DashboardDetails { InboxItems = inbox };
        }

        public void Dispose() { }
    }

    /// <summary>
    /// The services are hosted on this machine at the address that the configuration gives the
    /// proxies (App.config); the tests of this class run one after another.
    /// </summary>
    public class PortalProxyTests
    {
        private static readonly string BaseAddress = ConfigurationManager.AppSettings["Services/BaseAddress"];

        /// <summary>Hosts the service where a proxy of that name looks for it: base address + the proxy's name with Proxy read as Manager.</summary>
        private static ServiceHost Host<TContract>(object service, Type proxyType)
        {
            var host = new ServiceHost(service, new Uri(BaseAddress));
            host.AddServiceEndpoint(typeof(TContract), new NetTcpBinding(SecurityMode.None), proxyType.FullName.Replace("Proxy", "Manager"));
            host.Open();
            return host;
        }

        [Fact]
        public void ConfigurationProxyGetsTheServiceAnswerWithTheSessionHeaderOnTheCall()
        {
            var service = new ConfigurationOptionsService();
            var host = Host<IConfigurationOptionsManager>(service, typeof(ConfigurationOptionsProxy));
            try
            {
                using (var proxy = new ConfigurationOptionsProxy(BaseAddress))
                {
                    var answer = ((IConfigurationOptionsManager)proxy).GetConfigSetting(new ConfigurationOption { Application = "portal", KeyName = "payments" });

                    Assert.Equal("portal", answer.Application);
                    Assert.Equal("payments=on", answer.Value);
                    Assert.NotNull(service.Header);
                    Assert.Equal(ProxyHelpers.SessionId, service.Header.SessionId);
                    Assert.NotEqual(Guid.Empty, service.Header.InstanceId);
                    Assert.False(string.IsNullOrEmpty(service.Header.AccessToken));
                }
            }
            finally
            {
                host.Close();
            }
        }

        [Fact]
        public void DashboardProxyCallsThroughTheChannelDelegateOnItsCustomBinding()
        {
            var host = Host<IDashboardManager>(new DashboardService(), typeof(DashboardProxy));
            try
            {
                using (var proxy = new DashboardProxy(BaseAddress))
                {
                    var details = ((IDashboardManager)proxy).GetDashboardDetailsForAll(new[] { Guid.NewGuid(), Guid.NewGuid() }, Guid.NewGuid(), true);

                    Assert.Equal(2, details.InboxItems.Length);
                }
            }
            finally
            {
                host.Close();
            }
        }

        [Fact]
        public void FailedCallClosesTheChannelAndOnlyALostConnectionIsReportedUntilACallGoesThrough()
        {
            var failed = new ManualResetEvent(false);
            var restored = new ManualResetEvent(false);
            EventHandler<ConnectivityFailureArgs> onFailure = (s, e) => { if (e.Proxy == "ConfigurationOptionsProxy") failed.Set(); };
            EventHandler<ConnectivityRestoreArgs> onRestore = (s, e) => { if (e.Proxy == "ConfigurationOptionsProxy") restored.Set(); };
            ProxyEvents.ConnectivityFailure += onFailure;
            ProxyEvents.ConnectivityRestored += onRestore;
            var service = new ConfigurationOptionsService();
            var host = Host<IConfigurationOptionsManager>(service, typeof(ConfigurationOptionsProxy));
            try
            {
                using (var proxy = new ConfigurationOptionsProxy(BaseAddress))
                {
                    var manager = (IConfigurationOptionsManager)proxy;
                    manager.GetConfigSetting(new ConfigurationOption { KeyName = "a" });
                    Assert.Throws<FaultException>(() => manager.GetConfigSetting(new ConfigurationOption { KeyName = "fault" }));
                    manager.GetConfigSetting(new ConfigurationOption { KeyName = "b" });

                    // The fault came on the first channel; the call after it opened a new one.
                    Assert.Equal(service.Sessions[0], service.Sessions[1]);
                    Assert.NotEqual(service.Sessions[1], service.Sessions[2]);
                    Assert.False(failed.WaitOne(500));

                    var lost = Record.Exception(() => manager.GetConfigSetting(new ConfigurationOption { KeyName = "drop" }));
                    Assert.True(lost is CommunicationException || lost is TimeoutException, lost == null ? "no exception" : lost.ToString());
                    Assert.True(failed.WaitOne(5000));
                    Assert.False(restored.WaitOne(0));

                    Assert.Equal("c=on", manager.GetConfigSetting(new ConfigurationOption { KeyName = "c" }).Value);
                    Assert.True(restored.WaitOne(5000));
                }
            }
            finally
            {
                ProxyEvents.Clear(onFailure);
                ProxyEvents.Clear(onRestore);
                host.Close();
            }
        }

        [Fact]
        public void RegistryGivesEachPortalContractItsProxyAtTheConfiguredAddress()
        {
            var container = new Container(c =>
            {
                c.AddRegistry<ServiceProxyRegistry>();
                c.For<ILoggingService>().Use<NullLoggingService>();
            });
            var host = Host<IConfigurationOptionsManager>(new ConfigurationOptionsService(), typeof(ConfigurationOptionsProxy));
            try
            {
                var options = container.GetInstance<IConfigurationOptionsManager>();

                Assert.IsType<ConfigurationOptionsProxy>(options);
                Assert.IsType<NullLoggingService>(((ConfigurationOptionsProxy)options).Log);
                Assert.Equal("payments=on", options.GetConfigSetting(new ConfigurationOption { KeyName = "payments" }).Value);
                Assert.IsType<AccountProxy>(container.GetInstance<IAccountManager>());
            }
            finally
            {
                host.Close();
            }
        }
    }
}
