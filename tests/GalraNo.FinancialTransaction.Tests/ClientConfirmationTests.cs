using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Erx.SureScripts.ClientConfirmation;
using Xunit;

namespace GalraNo.FinancialTransaction.Tests
{
    /// <summary>The stand-in of the site confirmation service (stubs/SureScripts.ClientConfirmation) served on 127.0.0.1 by stubs/AspNetHost.</summary>
    public sealed class ConfirmationServer : IDisposable
    {
        private readonly Process m_Process;

        public ConfirmationServer()
        {
            string here = AppDomain.CurrentDomain.BaseDirectory;
            string repo = Path.GetFullPath(Path.Combine(here, "..", "..", "..", "..", ".."));
            string root = Path.Combine(repo, "stubs", "SureScripts.ClientConfirmation");
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Url = "http://127.0.0.1:" + port + "/ClientConfirmation.asmx";

            var start = new ProcessStartInfo("mono", string.Format("\"{0}\" --address 127.0.0.1 --port {1} --root \"{2}\"", Path.Combine(here, "AspNetHost.exe"), port, root))
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true
            };
            m_Process = Process.Start(start);
            var said = new System.Text.StringBuilder();
            m_Process.OutputDataReceived += (s, e) => { lock (said) said.AppendLine(e.Data); };
            m_Process.ErrorDataReceived += (s, e) => { lock (said) said.AppendLine(e.Data); };
            m_Process.BeginOutputReadLine();
            m_Process.BeginErrorReadLine();
            for (int i = 0; i < 100; i++)
            {
                try
                {
                    using (new TcpClient("127.0.0.1", port))
                        return;
                }
                catch (SocketException)
                {
                    Thread.Sleep(200);
                }
            }
            lock (said)
                throw new InvalidOperationException("The confirmation service did not start on " + Url + ": " + said);
        }

        public string Url { get; private set; }

        public void Dispose()
        {
            try { m_Process.Kill(); } catch (InvalidOperationException) { }
            m_Process.Dispose();
        }
    }

    /// <summary>089: confirming a site through the program's form (WinForms: run under xvfb-run) on the local database.</summary>
    [Collection("FinancialTransactionDatabase")]
    public class ClientConfirmationTests : IClassFixture<ConfirmationServer>
    {
        private readonly ConfirmationServer m_Server;

        public ClientConfirmationTests(ConfirmationServer server)
        {
            m_Server = server;
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.FinancialTransaction.Tests"), "Interface58UD2", "testuser", "<password>"))
                db.ExecuteNonQuery("DELETE FROM surescripts_config");
        }

        private static T Field<T>(object form, string name)
        {
            return (T)form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
        }

        private static void Call(object form, string name)
        {
            try
            {
                form.GetType().GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, null);
            }
            catch (TargetInvocationException e)
            {
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(e.InnerException).Throw();
            }
        }

        /// <summary>Runs the action, closing any message box it opens after a moment; gives the form's status lines the action added.</summary>
        private static string Answering(frmMain form, Action action)
        {
            TextBox status = Field<TextBox>(form, "txtStatus");
            int before = status.Text.Length;
            using (var timer = new System.Windows.Forms.Timer { Interval = 300 })
            {
                timer.Tick += delegate
                {
                    foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                    {
                        if (f != form)
                            f.Close();
                    }
                };
                timer.Start();
                action();
            }
            return status.Text.Substring(before);
        }

        private frmMain OpenOn(DSNEntry dsn, string siteId, string key)
        {
            // Not shown: its Load event reads the DSN file beside the entry assembly, which the test runner is.
            var form = new frmMain();
            ComboBox cboDSN = Field<ComboBox>(form, "cboDSN");
            cboDSN.Items.Add(dsn);
            Answering(form, () => cboDSN.SelectedIndex = 0);
            Field<TextBox>(form, "txtExportURL").Text = m_Server.Url;
            Field<TextBox>(form, "txtKey").Text = key;
            if (siteId != null)
                Field<TextBox>(form, "txtSiteID").Text = siteId;
            return form;
        }

        private static Dictionary<string, string> SavedConfig()
        {
            var saved = new Dictionary<string, string>();
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.FinancialTransaction.Tests"), "Interface58UD2", "testuser", "<password>"))
            using (var reader = new SmartDataReader("SELECT config_id, config_value FROM surescripts_config", db))
            {
                while (reader.Read())
                    saved[reader["config_id"].GetString()] = reader["config_value"].GetString();
            }
            return saved;
        }

        private static DSNEntry LocalDsn()
        {
            return new DSNEntry { DSN = "Interface58UD2", UserName = "testuser", Password = "<password>" };
        }

        // The job: an unknown site is registered with the service, its settings are saved in the
        // database, and asking again finds it confirmed.
        [Fact]
        public void SiteIsRegisteredSavedAndThenConfirmed()
        {
            string siteId = Guid.NewGuid().ToString().ToUpper();
            DSNEntry dsn = LocalDsn();
            using (frmMain form = OpenOn(dsn, siteId, "site key 1"))
            {
                Assert.Contains("has not been found on the server", Answering(form, () => Call(form, "GetConfirmation")));
                Assert.True(Field<GroupBox>(form, "gbStep3").Enabled);

                Field<TextBox>(form, "txtSiteName").Text = "Riverside Clinic";
                Field<TextBox>(form, "txtServerName").Text = "APPSRV1";
                Assert.Contains("This client has been confirmed.", Answering(form, () => Call(form, "CommitDetails")));
            }

            var saved = SavedConfig();
            Assert.Equal(siteId, saved["SITE_ID"]);
            Assert.Equal("Riverside Clinic", saved["SITE_NAME"]);
            Assert.Equal("APPSRV1", saved["ZENDAVO_SERVER"]);

            using (frmMain form = OpenOn(dsn, null, "site key 1"))
            {
                Assert.Equal(siteId, Field<TextBox>(form, "txtSiteID").Text);
                Assert.Contains("already been confirmed", Answering(form, () => Call(form, "GetConfirmation")));
                Assert.True(dsn.Confirmed);
                Assert.Equal("Riverside Clinic", Field<TextBox>(form, "txtSiteName").Text);
            }
        }

        [Fact]
        public void BadSiteIdIsNotSentAndAnotherKeyIsNotConfirmed()
        {
            string siteId = Guid.NewGuid().ToString().ToUpper();
            DSNEntry dsn = LocalDsn();
            using (frmMain form = OpenOn(dsn, "not-a-guid", "site key 2"))
                Assert.Contains("SiteID is not a valid GUID", Answering(form, () => Call(form, "GetConfirmation")));

            using (frmMain form = OpenOn(dsn, siteId, "site key 2"))
            {
                Field<TextBox>(form, "txtSiteName").Text = "Hill Clinic";
                Field<TextBox>(form, "txtServerName").Text = "APPSRV2";
                Answering(form, () => Call(form, "CommitDetails"));
            }

            using (frmMain form = OpenOn(dsn, siteId, "another key"))
            {
                Assert.Contains("has not yet been confirmed", Answering(form, () => Call(form, "GetConfirmation")));
                Assert.False(dsn.Confirmed);
                Assert.True(Field<GroupBox>(form, "gbStep3").Enabled);
            }
        }
    }
}
