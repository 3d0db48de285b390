using System;
using GalraNo.Data;
using GalraNo.Shared.Authentication.VIP;
using Xunit;

namespace GalraNo.Authentication.Tests
{
    // The two-factor (VIP) service settings as VIP_Dummy loads them once, from the rows of its authentication type.
    public class VipSettingsTests
    {
        [Fact]
        public void SettingsAndCertificateOfTheSymantecTypeAreLoaded()
        {
            byte[] cert = { 0x30, 0x82, 0x01, 0x0A, 0x02 };
            using (DatabaseClient db = Database.Open())
            {
                db.ExecuteNonQuery("DELETE FROM epcs_auth_config");
                db.ExecuteNonQuery("DELETE FROM epcs_auth_certificate");
                foreach (var row in new[] { new[] { "SYMANTEC", "client_url", "http://127.0.0.1:1/vip/client" }, new[] { "SYMANTEC", "ISSUER_URL", "http://127.0.0.1:1/vip/issuer" },
                                            new[] { "SYMANTEC", "CERTIFICATE_PASSWORD", "pwd" }, new[] { "OTHER", "CLIENT_URL", "http://127.0.0.1:2/" } })
                    db.ExecuteNonQuery("INSERT INTO epcs_auth_config (config_type, config_id, config_value) VALUES (@t, @i, @v)",
                        new SmartParam("@t", row[0]), new SmartParam("@i", row[1]), new SmartParam("@v", row[2]));
                db.ExecuteNonQuery("INSERT INTO epcs_auth_certificate (cert_type, cert_value, created_by, modified_by) VALUES ('SYMANTEC', @v, -1, -1)",
                    new SmartParam("@v", Convert.ToBase64String(cert)));
            }

            Assert.Equal("http://127.0.0.1:1/vip/client", VIP_Dummy.UrlClient);
            Assert.Equal("http://127.0.0.1:1/vip/issuer", VIP_Dummy.UrlIssuer);
            Assert.Equal("pwd", VIP_Dummy.CertPwd);
            Assert.Equal(cert, VIP_Dummy.CertificateData);
        }
    }
}
