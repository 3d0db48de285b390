using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace GalraNo.Interfaces.QueueManager.Tests
{
    /// <summary>
    /// RosettaHoldingTank.exe started through its Main: the main window's constructor checks the database and
    /// opens 110's login screen; a right user and password go on to the licence check (141), which does not pass
    /// here, so the queue window is never run.
    /// </summary>
    public class ProgramStartTests
    {
        private const int UserId = 91460;
        private const string Login = "tank.tester";
        private const string Password = "Tank#Pass46";

        public ProgramStartTests()
        {
            Database.EpmWindowsFolder();
            using (var db = Database.Open())
            {
                Database.AddPractice(db);
                Database.AddUser(db, UserId, Login, Password);
                Database.SetPreference(db, 1754, "N");
            }
        }

        private class Run
        {
            public bool LoginShown;
            public bool LoginSubmitted;
            public Exception LoginFailure;
            public bool QueueWindowShown;
            public readonly List<string> Messages = new List<string>();
            public readonly List<string> OtherWindows = new List<string>();
        }

        /// <summary>
        /// On a timer of Main's own thread (the login screen's and message boxes' modal loops run it): fills the
        /// login screen in and presses Log On, and closes the message boxes, keeping their texts.
        /// </summary>
        private static void Watch(Run run)
        {
            foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
            {
                string name = form.GetType().Name;
                if (!form.Visible)
                    continue;
                if (name == "frmLogonSecure")
                {
                    run.LoginShown = true;
                    if (run.LoginSubmitted)
                    {
                        // Refused by the licence check, the screen stays open for another try: the user gives up.
                        if (run.Messages.Exists(m => m.Contains("License Validation Failed")))
                            form.Close();
                        continue;
                    }
                    run.LoginSubmitted = true;
                    try
                    {
                        var enterprise = (ComboBox)form.Controls.Find("cboEnterprise", true)[0];
                        enterprise.SelectedIndex = enterprise.Items.IndexOf(Database.EnterpriseName);
                        var practice = (ComboBox)form.Controls.Find("cboPractice", true)[0];
                        practice.SelectedIndex = practice.Items.IndexOf(Database.PracticeName);
                        form.Controls.Find("txtUserName", true)[0].Text = Login;
                        form.Controls.Find("txtPassword", true)[0].Text = Password;
                        // Pressed after this tick returns, so that the timer closes the boxes the logon shows.
                        var logon = (Button)form.Controls.Find("btnLogon", true)[0];
                        form.BeginInvoke((Action)(() => { try { logon.PerformClick(); } catch (Exception ex) { run.LoginFailure = ex; } }));
                    }
                    catch (Exception ex)
                    {
                        run.LoginFailure = ex;
                    }
                }
                else if (name == "MessageBoxForm")
                {
                    FieldInfo text = form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
                    run.Messages.Add(text != null ? (string)text.GetValue(form) : form.Text);
                    form.Close();
                }
                else if (name == "InterfaceQueueManagerForm")
                {
                    run.QueueWindowShown = true;
                    form.Close();
                }
                else
                {
                    run.OtherWindows.Add(name + ": " + form.Text + " " + string.Join(" / ", Texts(form)));
                    form.Close();
                }
            }
        }

        private static IEnumerable<string> Texts(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                if (!string.IsNullOrEmpty(c.Text))
                    yield return c.Text;
                foreach (string t in Texts(c))
                    yield return t;
            }
        }

        [Fact]
        public void Main_OpensTheLoginScreenAndTheLicenceCheckStopsARightUser()
        {
            var run = new Run();
            MethodInfo main = typeof(InterfaceQueueManagerForm).Assembly.EntryPoint;
            Exception error = null;
            var thread = new Thread(() =>
            {
                var timer = new System.Windows.Forms.Timer { Interval = 200 };
                timer.Tick += (s, e) => Watch(run);
                timer.Start();
                try { main.Invoke(null, new object[] { new string[0] }); }
                catch (Exception ex) { error = ex; }
                timer.Stop();
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start();
            Assert.True(thread.Join(120000), "Main did not return");
            Assert.Null(error);

            Assert.True(run.LoginShown, "no login screen; windows: " + string.Join(" | ", run.OtherWindows) + "; messages: " + string.Join(" | ", run.Messages));
            // The user and password are right: the logon goes on to the licence check (its licence cache read
            // through 170 from the EPM database), which refuses, and the queue window never opens.
            Assert.Null(run.LoginFailure);
            Assert.Contains(run.Messages, m => m.Contains("License Validation Failed"));
            Assert.False(run.QueueWindowShown);
        }
    }
}
