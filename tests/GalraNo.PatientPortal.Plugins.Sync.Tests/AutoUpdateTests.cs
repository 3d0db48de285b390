using System;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.NextMD.Plugins;
using Xunit;

namespace GalraNo.PatientPortal.Plugins.Sync.Tests
{
    // 140's comm-service update check as the service polls it: the update site of NextMDAutoUpgrade.dat beside
    // the program (here an HTTP server on 127.0.0.1 giving folder listings as a web server does), a newer
    // release than the plug-in's own version, and its files fetched by background transfer jobs into the
    // bits-cache folder beside the program.
    [Collection("portal database")]
    public class AutoUpdateTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string Name = "Auto Update";
        private const string Component = "PLTST7CommService";
        private const int Port = 11925;

        private static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory;
        private readonly HttpListener m_Site = new HttpListener();

        public AutoUpdateTests()
        {
            ExceptionHandler.ShowGUI = false;
            Clean();
            File.WriteAllText(Path.Combine(Folder, "NextMDAutoUpgrade.dat"),
                "<config><AutoUpdateURI>http://127.0.0.1:" + Port + "/ProductUpdates</AutoUpdateURI><AutoUpdateComponentName>" + Component +
                "</AutoUpdateComponentName></config>");
            Exec("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@app, @instance, 'ENABLED', 'True')",
                new SmartParam("@app", Name), new SmartParam("@instance", Environment.MachineName));
            m_Site.Prefixes.Add("http://127.0.0.1:" + Port + "/");
            m_Site.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Dispose()
        {
            m_Site.Close();
            Clean();
            File.Delete(Path.Combine(Folder, "NextMDAutoUpgrade.dat"));
            if (Directory.Exists(Path.Combine(Folder, "bits-cache", Component)))
                Directory.Delete(Path.Combine(Folder, "bits-cache", Component), true);
        }

        private static void Exec(string sql, params SmartParam[] parms)
        {
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Plugins.Sync.Tests"), Dsn, User, Password))
                db.ExecuteNonQuery(sql, parms);
        }

        private static void Clean()
        {
            Exec("DELETE FROM configuration_options WHERE app_name = @app", new SmartParam("@app", Name));
        }

        // The update site: the component's folder lists one release, the release's folder its one file.
        private void Serve()
        {
            while (m_Site.IsListening)
            {
                HttpListenerContext context;
                try { context = m_Site.GetContext(); }
                catch (Exception) { return; }
                // Repeated slashes count as one, as web servers take them.
                string path = System.Text.RegularExpressions.Regex.Replace(context.Request.Url.AbsolutePath, "/{2,}", "/");
                string body;
                if (path == "/ProductUpdates/" + Component + "/")
                    body = "<html><body><pre>12/1/2026  9:00 AM        &lt;dir&gt; <A HREF=\"/ProductUpdates/" + Component + "/99.0.0.0/\">99.0.0.0</A><br></pre></body></html>";
                else if (path == "/ProductUpdates/" + Component + "/99.0.0.0/")
                    body = "<html><body><pre>12/1/2026  9:00 AM        12 <A HREF=\"/ProductUpdates/" + Component + "/99.0.0.0/ReleaseNotes.htm\">ReleaseNotes.htm</A><br></pre></body></html>";
                else if (path == "/ProductUpdates/" + Component + "/99.0.0.0/ReleaseNotes.htm")
                    body = "Release 99.0";
                else
                {
                    context.Response.StatusCode = 404;
                    body = string.Empty;
                }
                byte[] data = Encoding.UTF8.GetBytes(body);
                context.Response.ContentLength64 = data.Length;
                context.Response.OutputStream.Write(data, 0, data.Length);
                context.Response.Close();
            }
        }

        [Fact]
        public void ANewerReleaseOnTheUpdateSiteIsDownloadedIntoItsVersionFolder()
        {
            var processor = new MiscAutoUpdateProcessor(new OdbcDataSource(Dsn, User, Password), Environment.MachineName);
            processor.PollNow(true);

            string file = Path.Combine(Folder, "bits-cache", Component, "99.0.0.0", "ReleaseNotes.htm");
            DateTime until = DateTime.Now.AddSeconds(30);
            while (!File.Exists(file) && DateTime.Now < until)
                Thread.Sleep(250);

            Assert.True(File.Exists(file), "the release's file was not downloaded");
            Assert.Equal("Release 99.0", File.ReadAllText(file));
        }
    }
}
