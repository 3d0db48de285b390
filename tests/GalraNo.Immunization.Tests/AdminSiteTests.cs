using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Threading;
using GalraNo.Interfaces.ImmServiceAdmin.ConfigData;
using Xunit;

namespace GalraNo.Immunization.Tests
{
    /// <summary>The agents admin site (151) served on 127.0.0.1 by stubs/AspNetHost, the stand-in of xsp4.</summary>
    public sealed class AdminSite : IDisposable
    {
        private readonly Process m_Process;

        public AdminSite()
        {
            string here = Path.GetDirectoryName(typeof(AdminSite).Assembly.Location);
            string repo = Path.GetFullPath(Path.Combine(here, "..", "..", "..", "..", ".."));
            string root = Path.Combine(repo, "GalraNo.Interfaces.ImmServiceAdmin", "src");
            int port = LocalDatabase.FreePort();
            BaseUrl = "http://127.0.0.1:" + port + "/";

            ProcessStartInfo start = new ProcessStartInfo("mono",
                string.Format("\"{0}\" --address 127.0.0.1 --port {1} --root \"{2}\"", Path.Combine(here, "AspNetHost.exe"), port, root));
            start.UseShellExecute = false;
            start.WorkingDirectory = LocalDatabase.ConfigFolder();
            start.RedirectStandardOutput = true;
            start.RedirectStandardError = true;
            m_Process = Process.Start(start);
            m_Process.OutputDataReceived += (s, e) => { };
            m_Process.ErrorDataReceived += (s, e) => { };
            m_Process.BeginOutputReadLine();
            m_Process.BeginErrorReadLine();

            for (int i = 0; i < 100; i++)
            {
                try
                {
                    using (TcpClient c = new TcpClient("127.0.0.1", port))
                        return;
                }
                catch (SocketException)
                {
                    Thread.Sleep(200);
                }
            }
            throw new InvalidOperationException("The site did not start on " + BaseUrl);
        }

        public string BaseUrl { get; }

        public HttpClient NewBrowser()
        {
            HttpClientHandler handler = new HttpClientHandler { CookieContainer = new CookieContainer(), AllowAutoRedirect = true };
            return new HttpClient(handler) { BaseAddress = new Uri(BaseUrl), Timeout = TimeSpan.FromMinutes(3) };
        }

        public void Dispose()
        {
            try { m_Process.Kill(); } catch (InvalidOperationException) { }
            m_Process.Dispose();
        }
    }

    /// <summary>151: the registry agents admin site's pages, and adding an agent through them.</summary>
    [Collection("Immunization database")]
    public class AdminSiteTests : IClassFixture<AdminSite>
    {
        private readonly AdminSite m_Site;

        public AdminSiteTests(AdminSite site)
        {
            m_Site = site;
        }

        private static string Get(HttpClient browser, string page)
        {
            HttpResponseMessage res = browser.GetAsync(page).Result;
            string html = res.Content.ReadAsStringAsync().Result;
            Assert.True(res.IsSuccessStatusCode, page + ": " + (int)res.StatusCode + " " + html);
            return html;
        }

        /// <summary>Posts the page's form back with its hidden state and the given fields, to the form's own address.</summary>
        private static string PostBack(HttpClient browser, string html, IDictionary<string, string> fields)
        {
            Dictionary<string, string> form = new Dictionary<string, string>();
            foreach (Match m in Regex.Matches(html, "<input type=\"hidden\" name=\"([^\"]+)\" id=\"[^\"]*\" value=\"([^\"]*)\""))
                form[m.Groups[1].Value] = WebUtility.HtmlDecode(m.Groups[2].Value);
            foreach (KeyValuePair<string, string> f in fields)
                form[f.Key] = f.Value;
            string action = WebUtility.HtmlDecode(Regex.Match(html, "<form method=\"post\" action=\"([^\"]*)\"").Groups[1].Value);
            HttpResponseMessage res = browser.PostAsync(action.TrimStart('/'), new FormUrlEncodedContent(form)).Result;
            string answer = res.Content.ReadAsStringAsync().Result;
            Assert.True(res.IsSuccessStatusCode, action + ": " + (int)res.StatusCode + " " + answer);
            return answer;
        }

        private static string Field(string name)
        {
            return "ctl00$ContentPlaceHolder1$" + name;
        }

        [Fact]
        public void Pages_Load()
        {
            LocalDatabase.ResetRegistries();
            using (HttpClient browser = m_Site.NewBrowser())
            {
                Assert.Contains("Visit each agent's page to update settings", Get(browser, "Default.aspx"));
                Assert.Contains(">Home</a>", Get(browser, "About.aspx"));
                Assert.Contains("<option value=\"" + LocalDatabase.RegistryId + "\">" + LocalDatabase.RegistryName + "</option>", Get(browser, "AddNewAgent.aspx"));
                Assert.Contains("Registry ID parameter is missing!", Get(browser, "RegistrySettings.aspx"));
                Assert.Contains("Register", Get(browser, "Account/Login.aspx"));
            }
        }

        // Add New Agent picks a registry of external_system, its settings page fills it in, Save stores the agents
        // as XML in the database, where the registry query (053) reads them.
        [Fact]
        public void AddNewAgent_SavedSettings_AreTheAgentTheQueryReads()
        {
            LocalDatabase.ResetRegistries();
            using (HttpClient browser = m_Site.NewBrowser())
            {
                string html = Get(browser, "Default.aspx");
                html = PostBack(browser, html, new Dictionary<string, string> { { Field("btnAdd"), "Add New Agent" } });
                html = PostBack(browser, html, new Dictionary<string, string>
                {
                    { Field("lstExternalSystem"), LocalDatabase.RegistryId.ToString() }, { Field("btnOK"), "OK" }
                });
                Assert.Contains("Configuration Page For " + LocalDatabase.RegistryName, html);

                html = PostBack(browser, html, new Dictionary<string, string>
                {
                    { Field("txtHL7VersionId"), "2.5.1" },
                    { Field("txtSendingFacilityName"), "CLINIC1" },
                    { Field("ProcessingID"), "rbnTesting" },
                    { Field("txtMaxNumberOfRecords"), "25" },
                    { Field("ddlRecordType"), "RD" },
                    { Field("txtDepartmentTobeQuerried"), "IMM" },
                    { Field("Transport"), "rbTransportWebService" },
                    { Field("txtUrl"), "http://127.0.0.1:9/VaccineService" },
                    { Field("txtIdentityKey"), "KEY-1" },
                    { Field("btnSave"), "Save" }
                });
                Assert.Contains("Registry settings were successfuly saved", html);
                Assert.Contains(">" + LocalDatabase.RegistryName + "</a>", html);
            }

            RegistrySettingsHolder agent = LocalDatabase.InConfigFolder(() => Configuration.LoadSpecificAgentSettings(1, LocalDatabase.RegistryId));
            Assert.NotNull(agent);
            Assert.Equal(LocalDatabase.RegistryName, agent.RegistryName);
            Assert.Equal("2.5.1", agent.VersionID);
            Assert.Equal("CLINIC1", agent.SendingFacilityName);
            Assert.Equal("T", agent.ProcessingID);
            Assert.Equal("IMM", agent.WhereSubjectFilter);
            Assert.Equal(Configuration.TransportType.Webservice, agent.AgentTransportType);
            Assert.Equal("KEY-1", agent.IdentityKey);
        }

        // A link naming a registry that has no agent says so instead of failing the page.
        [Fact]
        public void RegistrySettings_UnknownRegistryName_SaysNotFound()
        {
            LocalDatabase.ResetRegistries();
            using (HttpClient browser = m_Site.NewBrowser())
            {
                Get(browser, "Default.aspx");
                Assert.Contains("Current settings not found for: No Such Registry", Get(browser, "RegistrySettings.aspx?RegistryName=No%20Such%20Registry"));
            }
        }

        // An agent's interface user id is kept when the agents are loaded and saved.
        [Fact]
        public void SavedAgents_KeepTheirInterfaceUserId()
        {
            LocalDatabase.ResetRegistries();
            RegistrySettingsHolder agent = new RegistrySettingsHolder(LocalDatabase.RegistryId.ToString());
            agent.RegistryName = LocalDatabase.RegistryName;
            agent.InterfaceUserID = "IFACE-7";
            LocalDatabase.InConfigFolder(() =>
            {
                Configuration.LoadAllAgentSettings(1);
                return Configuration.SaveRegistrySettings(1, new List<RegistrySettingsHolder> { agent });
            });

            RegistrySettingsHolder saved = LocalDatabase.InConfigFolder(() => Configuration.LoadSpecificAgentSettings(1, LocalDatabase.RegistryId));
            Assert.Equal("IFACE-7", saved.InterfaceUserID);
        }

        // A registry that already has an agent is not offered again; with none left the site says so.
        [Fact]
        public void AddNewAgent_RegistryWithAgent_IsNotOfferedAgain()
        {
            LocalDatabase.ResetRegistries();
            using (HttpClient browser = m_Site.NewBrowser())
            {
                string html = Get(browser, "Default.aspx");
                html = PostBack(browser, html, new Dictionary<string, string> { { Field("btnAdd"), "Add New Agent" } });
                html = PostBack(browser, html, new Dictionary<string, string>
                {
                    { Field("lstExternalSystem"), LocalDatabase.RegistryId.ToString() }, { Field("btnOK"), "OK" }
                });

                html = Get(browser, "AddNewAgent.aspx");
                Assert.Contains("There are no more query agents available!", html);
            }
        }
    }
}
