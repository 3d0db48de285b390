using System;
using System.Collections.Generic;
using System.DirectoryServices.AccountManagement;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.Manager.UserAuthentication;
using Xunit;

namespace GalraNo.Authentication.Tests
{
    /// <summary>
    /// Directory login (057 through 105's ActiveDirectoryAuthEngine) against the directory stand-in: the domain's users
    /// and passwords in ActiveDirectory.txt of the Windows folder (WINDIR), written here.
    /// </summary>
    public class DirectoryLoginTests : IDisposable
    {
        private const string Domain = "clinic55.local";
        private readonly string m_Windows = Path.Combine(Path.GetTempPath(), "DirectoryLoginTests");
        private readonly string m_OldWindows = Environment.GetEnvironmentVariable("WINDIR");

        public DirectoryLoginTests()
        {
            Directory.CreateDirectory(m_Windows);
            File.WriteAllLines(Path.Combine(m_Windows, "ActiveDirectory.txt"), new[]
            {
                "# domain\tkind\tname\tpassword\tgroups\tmarks",
                Domain + "\tuser\tnurse55\tRight-Pass-55\tClinicians",
                Domain + "\tuser\tclerk55\tOther-Pass-55\tBilling\tdisabled",
                Domain + "\tcomputer\tWS55\t-\tEPM Workstations;Clinic PCs",
            });
            Environment.SetEnvironmentVariable("WINDIR", m_Windows);
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("WINDIR", m_OldWindows);
        }

        /// <summary>Signs on through the manager; the texts of the message boxes it shows are kept in messages.</summary>
        private static bool SignOn(string login, string password, string domain, List<string> messages)
        {
            var timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
                {
                    FieldInfo text = form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
                    messages.Add(text != null ? (string)text.GetValue(form) : form.Text);
                    form.Close();
                }
            };
            timer.Start();
            try
            {
                return new UserAuthenticationManager().AuthenticateActiveDirectoryUser(login, password, domain);
            }
            finally
            {
                timer.Stop();
                timer.Dispose();
            }
        }

        [Fact]
        public void TheDirectoryUserWithTheRightPasswordIsAccepted()
        {
            var messages = new List<string>();

            Assert.True(SignOn("nurse55", "Right-Pass-55", Domain, messages));
            Assert.Empty(messages);
        }

        [Fact]
        public void AWrongPasswordIsRefused()
        {
            var messages = new List<string>();

            Assert.False(SignOn("nurse55", "Wrong-Pass-55", Domain, messages));
            Assert.Equal(new[] { "Error authenticating user. The user name or password is incorrect." + Environment.NewLine }, messages);
        }

        [Fact]
        public void ALogonNameThatTheDirectoryDoesNotHoldIsRefused()
        {
            var messages = new List<string>();

            Assert.False(SignOn("nobody55", "Right-Pass-55", Domain, messages));
            Assert.Equal(new[] { "Username does not exist." }, messages);
        }

        [Fact]
        public void ADomainThatTheDirectoryDoesNotHoldCannotBeReached()
        {
            Assert.Throws<PrincipalServerDownException>(() => SignOn("nurse55", "Right-Pass-55", "elsewhere55.local", new List<string>()));
        }
    }
}
