using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using GalraNo.Data;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts;
using GalraNo.Shared.Consent.BusinessObjects;
using GalraNo.Shared.Consent.Contracts;
using GalraNo.Shared.Consent.Presenters;
using Xunit;

namespace GalraNo.Hie.Gateway.Tests
{
    /// <summary>The gateway's discovery service on this machine: the exchanges it serves, as the test sets them.</summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
    public class DiscoveryOnThisMachine : IHieGatewayDiscoveryService
    {
        public List<RhioInfoDto> Rhios = new List<RhioInfoDto>();

        public GetRhiosInfoResponse GetRhiosInfo(GetRhiosInfoRequest getRhiosInfoRequest)
        {
            return new GetRhiosInfoResponse(ServiceStatus.Success, Rhios);
        }

        public GetServiceInfoResponse GetServiceInfo(GetServiceInfoRequest getServiceInfoRequest)
        {
            return new GetServiceInfoResponse(ServiceStatus.Error, "not served here");
        }

        public GetAllServiceInfosResponse GetAllServiceInfos(GetAllServiceInfosRequest getAllServiceInfosRequest)
        {
            return new GetAllServiceInfosResponse(ServiceStatus.Error, "not served here");
        }

        public string GetHieGatewayVersion()
        {
            return "test";
        }
    }

    /// <summary>
    /// 054: the exchanges offered for consent are those the gateway (its discovery address in sys_info, on
    /// 127.0.0.1) serves with consent and the practice has configured; the name is the practice's.
    /// </summary>
    [Collection("Database")]
    public class ConsentRhioTests : IHieConsentConfigurationView, IDisposable
    {
        private readonly DiscoveryOnThisMachine discovery = new DiscoveryOnThisMachine();
        private readonly ServiceHost host;

        public ConsentRhioTests()
        {
            Database.Ready();
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint) listener.LocalEndpoint).Port;
            listener.Stop();
            var address = new Uri("http://127.0.0.1:" + port + "/Discovery");
            host = new ServiceHost(discovery, address);
            host.AddServiceEndpoint(typeof(IHieGatewayDiscoveryService), new WSHttpBinding(SecurityMode.None), "");
            host.Open();

            using (DatabaseClient db = Database.Open())
            {
                if (db.ExecuteSmartValue("SELECT COUNT(*) FROM sys_info").GetInt32() == 0)
                    db.ExecuteNonQuery("INSERT INTO sys_info (sys_info_id) VALUES (1)");
                db.ExecuteNonQuery("UPDATE sys_info SET hie_gateway_discovery_svc_url = @u", new SmartParam("@u", address.ToString()));
                db.ExecuteNonQuery("DELETE FROM external_system WHERE external_system_id IN (1302, 1303)");
                db.ExecuteNonQuery("DELETE FROM external_system_pract WHERE practice_id = '0132'");
                db.ExecuteNonQuery("DELETE FROM practice_misc WHERE practice_id = '0132'");
                db.ExecuteNonQuery("DELETE FROM configuration_options WHERE app_name = 'ngshare' AND option_value = 'Y' AND instance_name = 'GalraNoShare.Service'");
                db.ExecuteNonQuery("INSERT INTO external_system (external_system_id, external_system_name) VALUES (1302, 'West Exchange'), (1303, 'East Exchange')");
                db.ExecuteNonQuery("INSERT INTO external_system_pract (external_system_id, practice_id) VALUES (1302, '0132'), (1303, '0132')");
                db.ExecuteNonQuery("INSERT INTO practice_misc (practice_id, override_ent_EMPI_ind, xchange_ind) VALUES ('0132', 'Y', 'N')");
            }
        }

        public void Dispose()
        {
            host.Close();
        }

        public List<HieConsentDto> AvailablePolicies { private get; set; }
        public HieConsentDto ConsentSelected { get; set; }
        public List<RhioInfoDto> ConsentSupportedRhios { get; set; }
        public RhioInfoDto ConsentSupportedRhioSelected { get; set; }

        [Fact]
        public void ExchangesOfferedAreTheGatewaysConsentExchangesThePracticeHas()
        {
            discovery.Rhios.Add(new RhioInfoDto { ExternalSystemId = 1302, Name = "WEST", Consent = true, IsDefault = true });
            discovery.Rhios.Add(new RhioInfoDto { ExternalSystemId = 1303, Name = "EAST", Consent = false });
            discovery.Rhios.Add(new RhioInfoDto { ExternalSystemId = 1399, Name = "ELSEWHERE", Consent = true });

            var presenter = new HieConsentConfigurationPresenter(this, "T0130", "0132", Guid.NewGuid());
            Assert.True(presenter.LoadConsentSupportedRhios("1302"));

            RhioInfoDto offered = ConsentSupportedRhios.Single();
            Assert.Equal(1302, offered.ExternalSystemId);
            Assert.Equal("West Exchange", offered.Name);
            Assert.True(offered.IsDefault);
            Assert.Same(offered, ConsentSupportedRhioSelected);
        }
    }
}
