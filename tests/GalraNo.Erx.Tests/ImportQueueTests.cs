using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.GaldaRel.QueueProcessorService;
using Xunit;

namespace GalraNo.Erx.Tests
{
    /// <summary>The message network's stand-in (stubs/SureScripts.WebService) served on 127.0.0.1 by stubs/AspNetHost.</summary>
    public sealed class NetworkServer : IDisposable
    {
        private readonly Process m_Process;

        public NetworkServer()
        {
            string here = AppDomain.CurrentDomain.BaseDirectory;
            string repo = Path.GetFullPath(Path.Combine(here, "..", "..", "..", "..", ".."));
            string root = Path.Combine(repo, "stubs", "SureScripts.WebService");
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Url = "http://127.0.0.1:" + port + "/SureScriptsWebServicev4.asmx";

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
                throw new InvalidOperationException("The network stand-in did not start on " + Url + ": " + said);
        }

        public string Url { get; private set; }

        public void Dispose()
        {
            try { m_Process.Kill(); } catch (InvalidOperationException) { }
            m_Process.Dispose();
        }
    }

    /// <summary>
    /// 078's import queue processor as the queue-processor service (153) runs it: the plug-in named in
    /// QueueProcessor.Plugins.txt beside the program, the data source of its configuration file, the
    /// e-prescribing settings of surescripts_config, and one poll that downloads the site's messages.
    /// </summary>
    public class ImportQueueTests : IClassFixture<NetworkServer>, IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string Site = "ERXTST-SITE";
        private const string Pharmacy = "ERXTST-PHARMACY";
        private const string Spi = "1234567890123";
        private const string NewRxID = "0B8E8C1A2D3F4A5B9C6D7E8F90A1B2C3";
        private const string VerifyID = "5C7D9E1F2A3B4C5D6E7F8091A2B3C4D5";
        private const string OddID = "9D8C7B6A5F4E3D2C1B0A998877665544";
        private const string OutID = "1A2B3C4D5E6F708192A3B4C5D6E7F809";
        private static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory;

        private readonly NetworkServer m_Server;

        public ImportQueueTests(NetworkServer server)
        {
            m_Server = server;
            Clean();
            File.WriteAllText(Path.Combine(Folder, "QueueProcessor.Plugins.txt"), "GalraNo.SureScripts.Plugins.Import.dll");
            File.WriteAllText(Path.Combine(Folder, "GaldaRelServices.dat"),
                "<config><dsns><dsn name=\"" + Dsn + "\" uid=\"" + User + "\" pwd=\"" + System.Security.SecurityElement.Escape(Password) + "\" is_production=\"true\" /></dsns></config>");
            Config("SITE_ID", Site);
            Config("SS_MSG_IMPORT_URL", m_Server.Url);
            Config("SS_MSG_EXPORT_URL", m_Server.Url);
            // The plug-in's switch for this machine, as the configuration screens save it under the plug-in's
            // name (blank: its resource strings are placeholders).
            Exec("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES ('', @instance, 'ENABLED', 'True')",
                new SmartParam("@instance", Environment.MachineName));
        }

        public void Dispose()
        {
            Clean();
            File.Delete(Path.Combine(Folder, "GaldaRelServices.dat"));
            File.Delete(Path.Combine(Folder, "QueueProcessor.Plugins.txt"));
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.Erx.Tests"), Dsn, User, Password);
        }

        private static void Exec(string sql, params SmartParam[] parms)
        {
            using (var db = Db())
                db.ExecuteNonQuery(sql, parms);
        }

        private static string Value(string sql, params SmartParam[] parms)
        {
            using (var db = Db())
                return Convert.ToString(db.ExecuteSmartValue(sql, parms).Value);
        }

        private static void Config(string id, string value)
        {
            Exec("INSERT INTO surescripts_config (config_id, config_value) VALUES (@id, @value)", new SmartParam("@id", id), new SmartParam("@value", value));
        }

        private static void Clean()
        {
            Exec("DELETE FROM surescripts_config WHERE config_id IN ('SITE_ID', 'SS_MSG_IMPORT_URL', 'SS_MSG_EXPORT_URL')");
            Exec("DELETE FROM surescripts_msg_export WHERE message_id = @a", new SmartParam("@a", OutID));
            Exec("DELETE FROM configuration_options WHERE app_name = '' AND instance_name = @instance", new SmartParam("@instance", Environment.MachineName));
            Exec("DELETE FROM erx_message_history WHERE message_id IN (@a, @b)", new SmartParam("@a", Utility.ToGuid(NewRxID)), new SmartParam("@b", Utility.ToGuid(VerifyID)));
            Exec("DELETE FROM erx_message_history WHERE message_id = @a", new SmartParam("@a", Utility.ToGuid(OddID)));
            Exec("DELETE FROM surescripts_msg_import WHERE message_id IN (@a, @b)", new SmartParam("@a", VerifyID), new SmartParam("@b", OddID));
        }

        // A message the pharmacy's system sends to the practice over the network.
        private void Send(string messageID, string type, string xml)
        {
            var data = new DataSet();
            DataTable t = data.Tables.Add("messages");
            t.Columns.Add("message_id");
            t.Columns.Add("message_type");
            t.Columns.Add("message_text");
            t.Rows.Add(messageID, type, xml);
            using (var ws = new SureScriptsERX.SureScripts.SureScriptsWebServicev4 { Url = m_Server.Url })
                Assert.Equal(1, ws.UploadData(Pharmacy, ref data));
        }

        private int Pending()
        {
            return Download(Site).Rows.Count;
        }

        private DataTable Download(string site)
        {
            var data = new DataSet();
            using (var ws = new SureScriptsERX.SureScripts.SureScriptsWebServicev4 { Url = m_Server.Url })
                ws.DownloadData(site, ref data);
            return data.Tables[0];
        }

        [Fact]
        public void PollImportsThePharmacysVerifyOfANewRxOntoItsHistoryAndAnswersTheNetwork()
        {
            using (var db = new GalraNo.NextMD.Data.ClientDatabaseConnection(new GalraNo.GaldaRel.Data.OdbcDataSource(Dsn, User, Password)))
            {
                string newRx = "<Message version=\"010\"><Header><To>mailto:7654321.ncpdp@surescripts.com</To><From>mailto:" + Spi + ".spi@surescripts.com</From>" +
                    "<MessageID>" + NewRxID + "</MessageID></Header><Body><NewRx/></Body></Message>";
                Assert.True(Utility.AddToHistoryTable(Enrollment.enumEnrollmentType.Message, newRx, NewRxID, "1", "", "", "", "", "", "", -1, false, db));
            }
            var verify = new CommunicationMessage { MessageType = enumMessageType.RxVerification, Code = "010" };
            verify.Header.To = "mailto:" + Spi + ".spi@surescripts.com";
            verify.Header.From = "mailto:7654321.ncpdp@surescripts.com";
            verify.Header.MessageID = VerifyID;
            verify.Header.RelatesToMessageID = NewRxID;
            string xml = new CommunicationMessageWriter(enumMessageSchema.newrx010).WriteXML(verify);
            Send(VerifyID, "Verify", xml);

            new GaldaRelPollingService(Path.Combine(Folder, "GaldaRelServices.dat")).PollNow();

            Assert.Equal(xml, Value("SELECT message FROM surescripts_msg_import WHERE message_id = @id", new SmartParam("@id", VerifyID)));
            Assert.Equal("Verified", Value("SELECT response_type FROM erx_message_history WHERE message_id = @id", new SmartParam("@id", Utility.ToGuid(NewRxID))));
            Assert.Equal(0, Pending());
        }

        [Fact]
        public void AMessageOfAKindTheImportDoesNotHandleIsKeptAndAnsweredAsAnErrorSoTheNetworkStopsOfferingIt()
        {
            string xml = "<Message version=\"010\"><Header><To>mailto:" + Spi + ".spi@surescripts.com</To><From>mailto:7654321.ncpdp@surescripts.com</From>" +
                "<MessageID>" + OddID + "</MessageID></Header><Body><Unheard/></Body></Message>";
            Send(OddID, "Unheard", xml);

            new GaldaRelPollingService(Path.Combine(Folder, "GaldaRelServices.dat")).PollNow();

            Assert.Equal(xml, Value("SELECT message FROM surescripts_msg_import WHERE message_id = @id", new SmartParam("@id", OddID)));
            Assert.Equal("unrecognized", Value("SELECT message_type FROM erx_message_history WHERE message_id = @id", new SmartParam("@id", Utility.ToGuid(OddID))));
            Assert.Equal(0, Pending());
        }

        [Fact]
        public void PollSendsAQueuedNewRxToTheNetworkAndKeepsItsAnswer()
        {
            string newRx = "<Message version=\"010\"><Header><To>mailto:7654321.ncpdp@surescripts.com</To><From>mailto:" + Spi + ".spi@surescripts.com</From>" +
                "<MessageID>" + OutID + "</MessageID></Header><Body><NewRx><MedicationPrescribed><DrugDescription>Amoxicillin 500 MG Oral Capsule</DrugDescription>" +
                "<DrugCoded><ProductCode>00093310905</ProductCode></DrugCoded></MedicationPrescribed></NewRx></Body></Message>";
            using (var db = new GalraNo.NextMD.Data.ClientDatabaseConnection(new GalraNo.GaldaRel.Data.OdbcDataSource(Dsn, User, Password)))
                Assert.True(Utility.WriteMessageToDB(newRx, enumMessageType.NewRx, OutID, "P", "1", db));

            new GaldaRelPollingService(Path.Combine(Folder, "GaldaRelServices.dat")).PollNow();

            Assert.Equal("S", Value("SELECT status FROM surescripts_msg_export WHERE message_id = @id", new SmartParam("@id", OutID)));
            Assert.Equal("000", Value("SELECT response_status FROM surescripts_msg_export WHERE message_id = @id", new SmartParam("@id", OutID)));
            DataRow sent = Download(Pharmacy).Select("message_id = '" + OutID + "'")[0];
            Assert.Equal(enumMessageType.NewRx, new MessageIdentifier(sent["message_text"].ToString()).GetMessageType());
        }
    }
}
