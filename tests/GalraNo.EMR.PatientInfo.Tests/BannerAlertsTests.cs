using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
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
    /// The banner's alerts: the patient's EHR alerts (patient_alerts_ehr with their alert types) listed by the alerts
    /// button's hover, and the cardiology and ophthalmology templates' alert lists (card_alerts_, eyealertlist_).
    /// </summary>
    public class BannerAlertsTests : IDisposable
    {
        private static readonly Guid PatientId = new Guid("09000000-0000-0000-0000-000000000047");
        private const string AlertType = "09470000-0000-0000-0000-000000000001";

        public BannerAlertsTests()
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
                db.ExecuteNonQuery("DELETE FROM card_alerts_ WHERE person_id = @id", new SmartParam("@id", PatientId));
                db.ExecuteNonQuery("DELETE FROM eyealertlist_ WHERE person_id = @id", new SmartParam("@id", PatientId));
                db.ExecuteNonQuery("DELETE FROM patient_alerts_ehr WHERE person_id = @id", new SmartParam("@id", PatientId.ToString()));
                db.ExecuteNonQuery("DELETE FROM ehr_alerttypes_mstr WHERE alerttype_id = @t", new SmartParam("@t", AlertType));
            }
        }

        [Fact]
        public void TheAlertsHoverListsThePatientsAlertsWithTheirType()
        {
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("INSERT INTO ehr_alerttypes_mstr (alerttype_id, alerttype_description, order_nbr) VALUES (@t, 'Safety', 1)", new SmartParam("@t", AlertType));
                db.ExecuteNonQuery("INSERT INTO patient_alerts_ehr (alert_id, practice_id, person_id, source_type, message_id, user_description, comment, flag_ind, "
                    + "disruptive_ind, delete_ind) VALUES (@a, @p, @id, @t, @m, 'Fall risk', 'uses a walker', 'Y', 'N', 'N')",
                    new SmartParam("@a", Guid.NewGuid().ToString()), new SmartParam("@p", Database.Practice), new SmartParam("@id", PatientId.ToString()),
                    new SmartParam("@t", AlertType), new SmartParam("@m", Guid.NewGuid().ToString()));
            }
            var token = new Mock<IUserAccessToken>();
            token.Setup(t => t.ViewAccess(It.IsAny<string>(), It.IsAny<int>())).Returns(true);
            SecurityHelper.Instance = token.Object;
            SecurityPermissions.RefreshPermissions();
            CurrentEnv.person_id = PatientId.ToString();

            string[] hover;
            using (var form = new Form { Width = 1200, Height = 300 })
            {
                var bar = new PatientInfoBar { Dock = DockStyle.Fill };
                form.Controls.Add(bar);
                form.Show();
                bar.UpdateAlerts();

                Control button = bar.Controls.Find("btnAlerts", true)[0];
                typeof(Control).GetMethod("OnMouseHover", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(button, new object[] { EventArgs.Empty });
                var table = (Control)typeof(PatientInfoBar).GetField("m_alertsHover", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(bar);
                var grid = (DataGridView)table.Controls.Find("dgDataGrid", true)[0];
                hover = grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[0].Value + ": " + r.Cells[1].Value).ToArray();
            }

            Assert.Equal(new[] { "Safety: Fall risk" }, hover);
        }

        [Fact]
        public void ACardiologyAlertCountsUntilItsStopDate()
        {
            using (var db = Database.Open())
                db.ExecuteNonQuery("INSERT INTO card_alerts_ (enterprise_id, practice_id, person_id, stopdate) VALUES (@e, @p, @id, @stop)",
                    new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice), new SmartParam("@id", PatientId),
                    new SmartParam("@stop", DateTime.Today.AddDays(1).ToString("yyyyMMdd")));

            Assert.True(PatientInfoDataAccess.PatientHasCardiologyAlerts(PatientId.ToString()));
        }

        [Fact]
        public void ACardiologyAlertStoppedTodayNoLongerCounts()
        {
            using (var db = Database.Open())
                db.ExecuteNonQuery("INSERT INTO card_alerts_ (enterprise_id, practice_id, person_id, stopdate) VALUES (@e, @p, @id, @stop)",
                    new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice), new SmartParam("@id", PatientId),
                    new SmartParam("@stop", DateTime.Today.ToString("yyyyMMdd")));

            Assert.False(PatientInfoDataAccess.PatientHasCardiologyAlerts(PatientId.ToString()));
        }

        [Fact]
        public void AnOphthalmologyAlertOfThePatientIsFound()
        {
            Assert.False(PatientInfoDataAccess.PatientHasOphthalmologyAlerts(PatientId.ToString()));
            using (var db = Database.Open())
                db.ExecuteNonQuery("INSERT INTO eyealertlist_ (enterprise_id, practice_id, person_id) VALUES (@e, @p, @id)",
                    new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice), new SmartParam("@id", PatientId));

            Assert.True(PatientInfoDataAccess.PatientHasOphthalmologyAlerts(PatientId.ToString()));
        }
    }
}
