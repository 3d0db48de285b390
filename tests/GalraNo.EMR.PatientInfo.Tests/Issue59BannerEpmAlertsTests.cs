using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.PatientInfoControl;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;
using Moq;
using Xunit;

namespace GalraNo.EMR.PatientInfo.Tests
{
    /// <summary>
    /// Issue 59 item 5: the banner's alerts hover with the practice's EPM alerts on, on the Windows folder that
    /// db/setup.sh fills (whose INI file the EPM alerts name "NGConfig.ini"): a chart and an account alert of its own.
    /// </summary>
    public class Issue59BannerEpmAlertsTests : IDisposable
    {
        private static readonly Guid PatientId = new Guid("09000000-0000-0000-0000-000000000059");
        private const string AccountId = "09590000-0000-0000-0000-000000000001";

        public Issue59BannerEpmAlertsTests()
        {
            Database.Ready();
            Dispose();
        }

        public void Dispose()
        {
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("DELETE FROM patient_alerts WHERE source_id IN (@id, @acct)", new SmartParam("@id", PatientId.ToString()), new SmartParam("@acct", AccountId));
                db.ExecuteNonQuery("DELETE FROM accounts WHERE acct_id = @acct", new SmartParam("@acct", AccountId));
            }
        }

        [Fact]
        public void TheHoverListsTheChartAndAccountAlertsWithTheWindowsFolderOfSetup()
        {
            Database.Person(PatientId, "Alerts", "Paula", "", "19700101", "F");
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("INSERT INTO patient (enterprise_id, practice_id, person_id, guar_id, guar_type) VALUES (@e, @p, @id, @id, 'P')",
                    new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice), new SmartParam("@id", PatientId));
                db.ExecuteNonQuery("INSERT INTO accounts (acct_id, guar_id, practice_id, guar_type) VALUES (@acct, @g, @p, 'P')",
                    new SmartParam("@acct", AccountId), new SmartParam("@g", PatientId.ToString()), new SmartParam("@p", Database.Practice));
                db.ExecuteNonQuery("INSERT INTO patient_alerts (practice_id, alert_id, source_id, source_type, subject, delete_ind) VALUES (@p, @a1, @id, 'C', 'Uses a cane', 'N'), (@p, @a2, @acct, 'A', 'Payment plan', 'N')",
                    new SmartParam("@p", Database.Practice), new SmartParam("@a1", Guid.NewGuid().ToString()), new SmartParam("@id", PatientId.ToString()),
                    new SmartParam("@a2", Guid.NewGuid().ToString()), new SmartParam("@acct", AccountId));
            }
            Database.Workstation();
            Environment.SetEnvironmentVariable("WINDIR", "/var/lib/galrano/windows");
            new PatientInfoBarSettings { UserId = Database.User, PracticeId = Database.Practice, IsEnabled = true, ShowEPMAlerts = true }.Save();
            var token = new Mock<IUserAccessToken>();
            token.Setup(t => t.ViewAccess(It.IsAny<string>(), It.IsAny<int>())).Returns(true);
            SecurityHelper.Instance = token.Object;
            SecurityPermissions.RefreshPermissions();
            ExceptionHandler.ShowGUI = false;
            CurrentEnv.person_id = PatientId.ToString();
            try
            {
                using (var form = new Form { Width = 1200, Height = 300 })
                {
                    var bar = new PatientInfoBar { Dock = DockStyle.Fill };
                    form.Controls.Add(bar);
                    form.Show();
                    bar.LoadSettings();
                    bar.UpdateAlerts();
                    Control button = bar.Controls.Find("btnAlerts", true)[0];
                    typeof(Control).GetMethod("OnMouseHover", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(button, new object[] { EventArgs.Empty });
                    var table = (Control)typeof(PatientInfoBar).GetField("m_alertsHover", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(bar);
                    var grid = (DataGridView)table.Controls.Find("dgDataGrid", true)[0];
                    Assert.Equal(new[] { "Payment plan", "Uses a cane" }, grid.Rows.Cast<DataGridViewRow>().Select(r => "" + r.Cells[1].Value).OrderBy(s => s).ToArray());
                }
            }
            finally
            {
                Database.Ready();
            }
        }
    }
}
