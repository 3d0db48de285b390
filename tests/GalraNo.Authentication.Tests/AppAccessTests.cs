using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using GalraNo.Data;
using GalraNo.Shared.AppAccess;
using SamlIdentityProvider;
using Xunit;

namespace GalraNo.Authentication.Tests
{
    // One identity provider stand-in on 127.0.0.1 for the run: AccountSettings keeps sys_info.saml_sso_url for the process.
    public class IdentityProviderFixture : IDisposable
    {
        public IdentityProviderFixture()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Provider = new IdentityProvider("http://127.0.0.1:" + port + "/");
            using (DatabaseClient db = Database.Open())
            {
                if (db.ExecuteNonQuery("UPDATE sys_info SET saml_sso_url = @url", new SmartParam("@url", Provider.BaseUrl)) == 0)
                    db.ExecuteNonQuery("INSERT INTO sys_info (sys_info_id, saml_sso_url) VALUES (1, @url)", new SmartParam("@url", Provider.BaseUrl));
            }
        }

        public IdentityProvider Provider { get; private set; }

        public void Dispose()
        {
            Provider.Dispose();
        }
    }

    // SAML sign-on through AALayer (SamlHelper + PageResponse) with this installation's client certificate
    // (Certificate.GCComplete: s-sc.zip and its password parts, made by the build).
    public class AppAccessTests : IClassFixture<IdentityProviderFixture>
    {
        private readonly IdentityProviderFixture idp;

        public AppAccessTests(IdentityProviderFixture idp)
        {
            this.idp = idp;
        }

        [Fact]
        public void SamlTokenIsRequestedAndItsSessionValidated()
        {
            string token = AALayer.RequestSamlToken("GalraNo Legacy", "1", "", "", "", "", "AppAccess");

            string jsessionId = AALayer.GetJessionIdFromSamlToken(token);
            Assert.StartsWith("JSESSIONID=" + jsessionId + ";sso=", token);
            Assert.Contains("AppAccess", idp.Provider.Products);
            Dictionary<string, string> session = AALayer.JSessionIdIsValid(jsessionId);
            Assert.Equal("OK", session["HttpResponseCode"]);
            Assert.Equal("Null", session["patientid"]);
        }

        [Fact]
        public void UnknownSessionGivesNoAttributes()
        {
            Assert.Empty(AALayer.JSessionIdIsValid(Guid.NewGuid().ToString("N")));
        }

        [Fact]
        public void StationIdIsMadeOnceForThisMachineAndSession()
        {
            string stationId = AALayer.GetStationID();
            try
            {
                Assert.False(string.IsNullOrEmpty(stationId));
                Assert.Equal(stationId, AALayer.GetStationID());
                using (DatabaseClient db = Database.Open())
                    Assert.Equal(Environment.MachineName, db.ExecuteSmartValue("SELECT machine_name FROM station_mstr WHERE station_id = @id",
                        new SmartParam("@id", stationId)).GetString());
            }
            finally
            {
                using (DatabaseClient db = Database.Open())
                    db.ExecuteNonQuery("DELETE FROM station_mstr WHERE station_id = @id", new SmartParam("@id", stationId ?? ""));
            }
        }

        [Fact]
        public void SsoPartIsReadFromTheToken()
        {
            Assert.Equal("xyz", AALayer.GetSSOFromSamlToken("JSESSIONID=abc;sso=xyz"));
        }
    }
}
