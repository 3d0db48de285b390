using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.GaldaRel.Interop;
using GalraNo.NextMD;
using GalraNo.NextMD.Data;
using GalraNo.GaldaRel.Data;
using Xunit;

// Windows of different test classes must not be open at once: Mono's WinForms keeps one display connection.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GalraNo.PatientPortal.UI.Tests
{
    /// <summary>
    /// The EHR host as the portal screens see it: it creates the COM class (ProgId "GalraNo.NextMD") through its
    /// default interface, signs in with its user's access token, and calls a service that opens a screen. The
    /// host's user, enterprise and practice are rows of the local database of db/setup.sh (DSN Interface58UD2).
    /// </summary>
    internal static class PortalHost
    {
        public const string Dsn = "Interface58UD2";
        public const string DbUser = "testuser";
        public const string DbPassword = "<password>";
        public const string EnterpriseId = "01100";
        public const string PracticeId = "0110";
        public const string NxPracticeId = "01100000-0000-0000-0000-000000000110";
        public const string UserId = "110";

        /// <summary>The host's access token of its signed-in user.</summary>
        private sealed class HostAccessToken : INGCUserAccessToken
        {
            public string UserID { get { return UserId; } }
            public string PracticeID { get { return PracticeId; } }
            public string EnterpriseID { get { return EnterpriseId; } }
            public bool GetLoginScreen() { return true; }
            public string GetStationID() { return Environment.MachineName; }
        }

        public static ClientDatabaseConnection Connect()
        {
            return new ClientDatabaseConnection(new OdbcDataSource(Dsn, DbUser, DbPassword));
        }

        private static readonly object s_Lock = new object();
        private static bool s_InstanceReady;

        /// <summary>
        /// The host's process instance with its database (as the EHR host sets it up before it creates the COM
        /// class), and its enterprise, practice (on the portal), portal system and user.
        /// </summary>
        public static void Setup()
        {
            lock (s_Lock)
            {
                if (!s_InstanceReady)
                {
                    GalraNo.Core.InstanceMgr instance = new GalraNo.Core.InstanceMgr("GalraNo.PatientPortal.UI.Tests");
                    GalraNo.Core.InstanceMgr.InitializeProcessInstance(instance);
                    new DatabaseClient(instance, Dsn, DbUser, DbPassword).Dispose();
                    s_InstanceReady = true;
                }
            }
            using (ClientDatabaseConnection cdb = Connect())
            {
                Clean(cdb);
                cdb.ExecuteNonQuery("INSERT INTO enterprise (enterprise_id, enterprise_name) VALUES (@id, 'Portal Test Enterprise')", new SmartParam("@id", EnterpriseId));
                cdb.ExecuteNonQuery("INSERT INTO practice (practice_id, practice_name, enterprise_id, nx_enterprise_id, delete_ind) VALUES (@id, 'Portal Test Practice', @enterprise_id, @nx, 'N')",
                    new SmartParam("@id", PracticeId), new SmartParam("@enterprise_id", EnterpriseId), new SmartParam("@nx", NxPracticeId));
                cdb.ExecuteNonQuery("INSERT INTO nx_emr_user (row_id, user_name, login_id, practice_id, enterprise_id, delete_ind) VALUES (@id, 'Portal Tester', 'ptester', @practice_id, @enterprise_id, 'N')",
                    new SmartParam("@id", UserId), new SmartParam("@practice_id", PracticeId), new SmartParam("@enterprise_id", EnterpriseId));
                if (cdb.ExecuteSmartValue("SELECT COUNT(*) FROM portal_system").GetInt32() == 0)
                    cdb.ExecuteNonQuery("INSERT INTO portal_system (system_id) VALUES ('PORTAL-TEST-SYSTEM')");
                cdb.ExecuteNonQuery("INSERT INTO preference_list (user_id, preference_id, preference_value) VALUES (-1, 707, '1')");
            }
        }

        public static void Clean(ClientDatabaseConnection cdb)
        {
            cdb.ExecuteNonQuery("DELETE FROM preference_list WHERE user_id = -1 AND preference_id = 707");
            cdb.ExecuteNonQuery("DELETE FROM nx_emr_user WHERE row_id = @id", new SmartParam("@id", UserId));
            cdb.ExecuteNonQuery("DELETE FROM practice WHERE practice_id = @id", new SmartParam("@id", PracticeId));
            cdb.ExecuteNonQuery("DELETE FROM enterprise WHERE enterprise_id = @id", new SmartParam("@id", EnterpriseId));
        }

        /// <summary>
        /// On an STA thread as the host's UI thread: creates the COM class, signs in, runs the service call and
        /// then, every 100 ms, hands each open window to the step (which looks at it and closes it), until
        /// no window is left. Gives the types of the windows that opened.
        /// </summary>
        public static List<string> Run(Action<INextMDServices> call, int timeoutMs = 60000)
        {
            List<string> opened = new List<string>();
            Exception error = null;
            bool signedIn = false;
            Thread thread = new Thread(() =>
            {
                System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 100 };
                timer.Tick += delegate
                {
                    foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
                    {
                        if (!form.Visible || !form.IsHandleCreated)
                            continue;
                        Form f = form;
                        f.BeginInvoke((MethodInvoker)delegate
                        {
                            if (f.IsDisposed || !f.Visible)
                                return;
                            if (!opened.Contains(f.GetType().Name))
                                opened.Add(f.GetType().Name);
                            // A question the screen asks on closing ("Are you sure...?") is answered yes.
                            Button yes = f.Controls.OfType<Button>().FirstOrDefault(b => b.Text.Replace("&", "") == "Yes" || b.Text.Replace("&", "") == "OK");
                            if (yes != null && f.GetType().Name == "MessageBoxForm")
                                yes.PerformClick();
                            else
                                f.Close();
                        });
                    }
                };
                timer.Start();
                try
                {
                    Type comClass = typeof(NextMDServices);
                    INextMDServices services = (INextMDServices)Activator.CreateInstance(comClass);
                    signedIn = services.Login(new HostAccessToken());
                    if (signedIn)
                    {
                        call(services);
                        // Modeless windows stay open after the call: the host's message loop runs until they are closed.
                        foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Visible).ToList())
                        {
                            if (!opened.Contains(f.GetType().Name))
                                opened.Add(f.GetType().Name);
                        }
                        DateTime until = DateTime.Now.AddSeconds(20);
                        while (Application.OpenForms.Cast<Form>().Any(f => f.Visible) && DateTime.Now < until)
                        {
                            Application.DoEvents();
                            Thread.Sleep(20);
                        }
                    }
                }
                catch (Exception ex)
                {
                    error = ex;
                }
                finally
                {
                    timer.Stop();
                    timer.Dispose();
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start();
            if (!thread.Join(timeoutMs))
                throw new TimeoutException("The windows did not close in time: " + string.Join(", ", Application.OpenForms.Cast<Form>().Select(f => f.GetType().Name + " '" + f.Text + "'")));
            if (error != null)
                throw new Exception("The call failed: " + error.Message, error);
            Assert.True(signedIn, "The host's user could not sign in to the portal services.");
            return opened;
        }
    }
}
