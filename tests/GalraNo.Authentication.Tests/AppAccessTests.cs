using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Web;
using System.Xml.Linq;
using GalraNo.Data;
using GalraNo.Shared.AppAccess;
using GalraNo.Shared.AppAccess.SamlConsumer;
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
                db.ExecuteNonQuery("DELETE FROM sys_info");
                db.ExecuteNonQuery("INSERT INTO sys_info (sys_info_id, saml_sso_url) VALUES (1, @url)", new SmartParam("@url", Provider.BaseUrl));
            }
        }

        public IdentityProvider Provider { get; private set; }

        public void Dispose()
        {
            Provider.Dispose();
        }
    }

    // SAML sign-on as AALayer.RequestSamlToken joins it (SamlHelper + PageResponse), with a client certificate given by
    // the test: the certificate RequestSamlToken takes from Certificate.GCComplete is a resource the repo doesn't hold.
    public class AppAccessTests : IClassFixture<IdentityProviderFixture>
    {
        private readonly IdentityProviderFixture idp;
        private readonly X509Certificate2 cert = new X509Certificate2();
        private readonly AccountSettings settings = new AccountSettings();

        public AppAccessTests(IdentityProviderFixture idp)
        {
            this.idp = idp;
        }

        // RequestSamlToken's steps: sign-on page, post of the filled AuthnRequest, SAMLResponse read from the answer and
        // posted back with the session cookie. Returns the Set-Cookie header (the token).
        private string SignOn(string product, out string samlResponse)
        {
            var helper = new SamlHelper();
            var page = new PageResponse();
            string signOnPage = helper.Get(settings.idp_sso_target_destination, cert, "", false, product);
            string endpoint = page.RetrieveEndpoint(signOnPage);
            string post = page.GetPostString(XDocument.Parse(signOnPage), new Dictionary<string, string>());
            HttpWebResponse response = helper.Post(endpoint, cert, post, null, false);
            Assert.Equal(HttpStatusCode.OK, response.StatusCode);
            string message = helper.ReadResponseMessage(response);
            string decoded = new UTF8Encoding(false).GetString(Convert.FromBase64String(HttpUtility.UrlDecode(XDocument.Parse(message).Root.Value)));
            string setCookie = helper.GetSetCookieHeader(response);
            samlResponse = page.ExtractResponse(decoded);
            HttpWebResponse consumed = helper.Post(page.RetrieveEndpoint(decoded), cert, "SAMLResponse=" + HttpUtility.UrlEncode(samlResponse), setCookie, true);
            Assert.Equal(HttpStatusCode.OK, consumed.StatusCode);
            return setCookie;
        }

        [Fact]
        public void SamlResponseIsConsumedAndItsSessionValidated()
        {
            string samlResponse;
            string token = SignOn("Dashboard", out samlResponse);
            string jsessionId = AALayer.GetJessionIdFromSamlToken(token);

            Assert.Equal(jsessionId, new TransformationEngine().GetIDfromSAMLResponse(HttpUtility.UrlEncode(samlResponse)));
            Assert.Contains("Dashboard", idp.Provider.Products);

            Dictionary<string, string> session = new SamlHelper().GetValidateSamlToken(settings.idp_sso_validation_destination, cert, "JSESSIONID=" + jsessionId);
            Assert.Equal("OK", session["HttpResponseCode"]);
            Assert.Equal("Dashboard", session["productid"]);
            Assert.Equal("Null", session["patientid"]);
        }

        [Fact]
        public void UnknownSessionGivesNoAttributes()
        {
            Dictionary<string, string> session = new SamlHelper().GetValidateSamlToken(settings.idp_sso_validation_destination, cert, "JSESSIONID=" + Guid.NewGuid().ToString("N"));
            Assert.Empty(session);
        }

        [Fact]
        public void SsoPartIsReadFromTheToken()
        {
            Assert.Equal("xyz", AALayer.GetSSOFromSamlToken("JSESSIONID=abc;sso=xyz"));
        }
    }
}
