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
    /// The banner's alerts hover with the practice's "Display PM Alerts" on: besides the EHR alerts, the EPM alerts of
    /// the chart (patient_alerts on the person) and of the guarantor's account (patient_alerts on the account that the
    /// patient's guarantor and guarantor kind name).
    /// </summary>
    public class BannerEpmAlertsTests : IDisposable
    {
        private static readonly Guid PatientId = new Guid("09000000-0000-0000-0000-000000000055");
        private static readonly Guid GuarantorId = new Guid("09000000-0000-0000-0000-000000000056");
        private const string AccountId = "09550000-0000-0000-0000-000000000001";

        public BannerEpmAlertsTests()
        {
            Database.Ready();
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("DELETE FROM patient_alerts WHERE source_id IN (@id, @acct)", new SmartParam("@id", PatientId.ToString()), new SmartParam("@acct", AccountId));
                db.ExecuteNonQuery("DELETE FROM accounts WHERE acct_id = @acct", new SmartParam("@acct", AccountId));
                db.ExecuteNonQuery("DELETE FROM patient_alerts_ehr WHERE person_id = @id", new SmartParam("@id", PatientId.ToString()));
            }
        }

        private static void Alerts(string patientGuarantorKind)
        {
            Database.Person(PatientId, "Alerts", "Petra", "", "19700101", "F");
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("INSERT INTO patient (enterprise_id, practice_id, person_id, guar_id, guar_type) VALUES (@e, @p, @id, @g, @k)",
                    new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice), new SmartParam("@id", PatientId),
                    new SmartParam("@g", GuarantorId.ToString()), new SmartParam("@k", patientGuarantorKind));
                db.ExecuteNonQuery("INSERT INTO accounts (acct_id, guar_id, practice_id, guar_type) VALUES (@acct, @g, @p, 'P')",
                    new SmartParam("@acct", AccountId), new SmartParam("@g", GuarantorId.ToString()), new SmartParam("@p", Database.Practice));
                db.ExecuteNonQuery("INSERT INTO patient_alerts (practice_id, alert_id, source_id, source_type, subject, description, delete_ind) VALUES "
                    + "(@p, @a1, @id, 'C', 'Hard of hearing', 'speak up', 'N'), (@p, @a2, @acct, 'A', 'Collections', 'account in collections', 'N')",
                    new SmartParam("@p", Database.Practice), new SmartParam("@a1", Guid.NewGuid().ToString()), new SmartParam("@id", PatientId.ToString()),
                    new SmartParam("@a2", Guid.NewGuid().ToString()), new SmartParam("@acct", AccountId));
            }
        }

        /// <summary>The banner of the patient with the practice's EPM alerts on, and the rows its alerts hover lists.</summary>
        private static string[] Hover()
        {
            Database.Workstation();
            // The Windows folder that db/setup.sh fills, whose INI file the EPM alerts name "NGConfig.ini".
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
                    Assert.True(bar.GetShowEPMAlertsIndicator());
                    bar.UpdateAlerts();

                    Control button = bar.Controls.Find("btnAlerts", true)[0];
                    typeof(Control).GetMethod("OnMouseHover", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(button, new object[] { EventArgs.Empty });
                    var table = (Control)typeof(PatientInfoBar).GetField("m_alertsHover", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(bar);
                    var grid = (DataGridView)table.Controls.Find("dgDataGrid", true)[0];
                    return grid.Rows.Cast<DataGridViewRow>().Select(r => "" + r.Cells[1].Value).OrderBy(s => s).ToArray();
                }
            }
            finally
            {
                Database.Ready();
            }
        }

        [Fact]
        public void TheHoverListsTheChartsAndTheGuarantorAccountsEpmAlerts()
        {
            Alerts("P");

            Assert.Equal(new[] { "Collections", "Hard of hearing" }, Hover());
        }

        [Fact]
        public void AnAccountOfAnotherGuarantorKindAddsNoAlert()
        {
            Alerts("E");

            Assert.Equal(new[] { "Hard of hearing" }, Hover());
        }
    }
}
