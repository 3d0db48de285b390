using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using GalraNo.Core.Cryptography;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using HieGatewayAdminChannel;
using Xunit;

namespace GalraNo.Hie.Admin.Tests
{
    /// <summary>
    /// The admin site (part 271) served from its folder on 127.0.0.1 by the ASP.NET host, talking to the gateway
    /// stand-in at the address its Web.config names; both are started and stopped here.
    /// </summary>
    public sealed class AdminSite : IDisposable
    {
        public readonly HieGatewayStandIn Gateway = new HieGatewayStandIn();
        private readonly System.ServiceModel.ServiceHost gatewayHost;
        private readonly Process site;
        public readonly HttpClient Http;
        public readonly CookieContainer Cookies = new CookieContainer();

        public AdminSite()
        {
            string root = Path.GetDirectoryName(new Uri(typeof(AdminSite).Assembly.CodeBase).LocalPath);
            while (!Directory.Exists(Path.Combine(root, "GalraNo.Hie.Gateway.Administration")))
            {
                root = Path.GetDirectoryName(root);
            }
            string siteFolder = Path.Combine(root, "GalraNo.Hie.Gateway.Administration", "src");

            // The gateway is where the site's setting points: the discovery address, the admin channel beside it.
            string discovery = XDocument.Load(Path.Combine(siteFolder, "Web.config")).Descendants("add")
                .First(a => (string) a.Attribute("key") == "DiscoveryServiceUrl").Attribute("value").Value;
            gatewayHost = Program.Open(new Uri(new Uri(discovery), "./"), Gateway);

            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint) listener.LocalEndpoint).Port;
            listener.Stop();
            var start = new ProcessStartInfo("mono",
                string.Format("\"{0}\" --address 127.0.0.1 --port {1} --root \"{2}\"", new Uri(typeof(AspNetHost.Program).Assembly.CodeBase).LocalPath, port, siteFolder))
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true
            };
            start.EnvironmentVariables["MONO_IOMAP"] = "all";
            site = Process.Start(start);
            site.OutputDataReceived += (s, e) => { };
            site.ErrorDataReceived += (s, e) => { };
            site.BeginOutputReadLine();
            site.BeginErrorReadLine();

            Http = new HttpClient(new HttpClientHandler { CookieContainer = Cookies, AllowAutoRedirect = false })
            {
                BaseAddress = new Uri("http://127.0.0.1:" + port + "/"),
                Timeout = TimeSpan.FromSeconds(120)
            };
            var until = DateTime.Now.AddSeconds(60);
            while (true)
            {
                try
                {
                    using (var client = new TcpClient("127.0.0.1", port)) break;
                }
                catch (SocketException)
                {
                    if (DateTime.Now > until || site.HasExited) throw new InvalidOperationException("The site did not start.");
                    System.Threading.Thread.Sleep(250);
                }
            }
        }

        /// <summary>The route's first segment: the encrypted time, in the URL form the site decodes.</summary>
        public static string Token(DateTime utc)
        {
            return NGRijndael.Encrypt(utc.ToString(), "DECRYPTION_KEY_PLACEHOLDER").Replace('+', '-').Replace('/', '_').Replace('=', '!');
        }

        public HttpResponseMessage Get(string path, DateTime utc)
        {
            return Http.GetAsync(Token(utc) + "/" + path).Result;
        }

        public void Dispose()
        {
            Http.Dispose();
            try
            {
                site.Kill();
                site.WaitForExit(10000);
            }
            catch (InvalidOperationException)
            {
            }
            gatewayHost.Close();
        }
    }

    public class AdminSiteTests : IClassFixture<AdminSite>
    {
        private readonly AdminSite site;

        public AdminSiteTests(AdminSite site)
        {
            this.site = site;
        }

        [Fact]
        public void RhioPageShowsTheGatewaysSettingsOfThatRhio()
        {
            site.Gateway.SaveConfiguration(new SaveConfigurationRequest
            {
                HieConfiguration = new HieConfiguration
                {
                    Rhios = new List<Rhio>
                    {
                        new Rhio("North", "North valley exchange") { ExternalSystemId = 1302, IsDefault = true },
                        new Rhio("South", "South coast exchange") { ExternalSystemId = 1303 }
                    }
                }
            });

            var response = site.Get("RhioConfig/Index/South", DateTime.UtcNow);
            string page = response.Content.ReadAsStringAsync().Result;

            Assert.Equal(HttpStatusCode.OK, response.StatusCode);
            Assert.Contains("id=\"Description\" name=\"Description\" type=\"text\" value=\"South coast exchange\"", page);
            Assert.Contains("id=\"ExternalSystemId\" name=\"ExternalSystemId\" type=\"text\" value=\"1303\"", page);
            Assert.DoesNotContain("North valley exchange", page);
        }

        [Fact]
        public void DatabaseFormWhosePasswordsDifferIsRefusedAndNothingIsSaved()
        {
            site.Gateway.SaveDbConfiguration(new SaveDbConfigurationRequest { ConnectionString = "Data Source=db1;Initial Catalog=hie;User ID=sa;Password=old" });
            DateTime now = DateTime.UtcNow;
            string form = site.Get("Home/Db", now).Content.ReadAsStringAsync().Result;
            Assert.Contains("value=\"db1\"", form);
            string antiForgery = Regex.Match(form, "name=\"__RequestVerificationToken\" type=\"hidden\" value=\"([^\"]*)\"").Groups[1].Value;

            var post = site.Http.PostAsync(AdminSite.Token(now) + "/Home/Db", new FormUrlEncodedContent(new Dictionary<string, string>
            {
                { "__RequestVerificationToken", antiForgery },
                { "DataSource", "db2" },
                { "InitialCatalog", "hie" },
                { "UserId", "sa" },
                { "Password", "one" },
                { "ConfirmPassword", "two" }
            })).Result;
            string answer = post.Content.ReadAsStringAsync().Result;

            Assert.Contains("\"IsSuccessfull\":false", answer);
            Assert.Contains("do not match", answer);
            Assert.Equal("Data Source=db1;Initial Catalog=hie;User ID=sa;Password=old",
                site.Gateway.GetDbConfiguration(new GetDbConfigurationRequest()).ConnectionString);
        }

        [Fact]
        public void RequestWhoseTokenIsOverTwelveHoursOldIsRefused()
        {
            var response = site.Get("RhioConfig/Index/South", DateTime.UtcNow.AddHours(-13));

            Assert.Equal(HttpStatusCode.Unauthorized, response.StatusCode);
        }
    }
}
