using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;
using Moq;
using GalraNo.EMR.Data;
using GalraNo.EMR.PatientInfoControl;
using Xunit;

namespace GalraNo.EMR.PatientInfo.Tests
{
    /// <summary>
    /// The patient banner as the EHR shows it: the control on a window, refreshed for the chart's patient of the local
    /// database, with the signed-in user's view rights, its hover lists audited as chart accesses (UseNgAudit answers
    /// that the EMR audit is in use); and the display rules it rests on.
    /// </summary>
    public class PatientBannerTests
    {
        private static readonly Guid PatientId = new Guid("09000000-0000-0000-0000-000000000001");
        private static readonly Guid MotherId = new Guid("09000000-0000-0000-0000-000000000002");
        private static readonly Guid GuardianId = new Guid("09000000-0000-0000-0000-000000000003");

        public PatientBannerTests()
        {
            Database.Ready();
        }

        [Fact]
        public void TheBannerShowsThePatientAndItsHoversListTheChart()
        {
            Database.Person(PatientId, "Banner", "Betty", "Ann", DateTime.Today.AddYears(-40).ToString("yyyyMMdd"), "F");
            Database.Patient(PatientId, null);
            Database.Chart(PatientId);
            Database.Workstation();
            // The insurance field starts the EPM encounter-payer objects (139), whose security login (198's LoginByPass)
            // refuses here ("Unable to access security module"), so the practice shows no insurance.
            new PatientInfoBarSettings { UserId = Database.User, PracticeId = Database.Practice, IsEnabled = true, ShowInsurance = false }.Save();
            var token = new Mock<IUserAccessToken>();
            token.Setup(t => t.ViewAccess(It.IsAny<string>(), It.IsAny<int>())).Returns(true);
            SecurityHelper.Instance = token.Object;
            SecurityPermissions.RefreshPermissions();
            ExceptionHandler.ShowGUI = false;
            CurrentEnv.person_id = PatientId.ToString();
            CurrentEnv.PatientInfo = new LegacyStructs.PATINFO { person_id = PatientId.ToString(), med_rec_nbr = "000912" };

            using (var form = new Form { Width = 1200, Height = 300 })
            {
                var bar = new PatientInfoBar { Dock = DockStyle.Fill };
                form.Controls.Add(bar);
                form.Show();
                bar.RefreshDisplays(true);

                Assert.StartsWith("Banner, Betty", bar.Controls.Find("lblPatientName", true)[0].Text);
                Assert.Equal(new[] { "Penicillin: Hives" }, Hover(bar, "btnAllergies", "m_allergyHover"));
                Assert.Equal(new[] { "Asthma: 03/15/2019" }, Hover(bar, "btnProblems", "m_problemHover"));
                Assert.Equal("Essential hypertension", Hover(bar, "btnDiagnoses", "m_diagnosisHover").Single().Split(':')[0]);
                // Each list viewed is audited as a chart access.
                Assert.Equal(3, Database.Count("SELECT COUNT(*) FROM audit_event WHERE person_id = @id AND event_name IN ('AllergyViewAll', 'ProblemViewAll', 'DiagnosisViewAll')",
                    new GalraNo.Data.SmartParam("@id", PatientId)));
            }
        }

        /// <summary>Points at the button (its MouseHover) and reads the rows of the hover list it shows.</summary>
        private static string[] Hover(PatientInfoBar bar, string button, string hover)
        {
            Control target = bar.Controls.Find(button, true)[0];
            typeof(Control).GetMethod("OnMouseHover", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(target, new object[] { EventArgs.Empty });
            var table = (Control)typeof(PatientInfoBar).GetField(hover, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(bar);
            var grid = (DataGridView)table.Controls.Find("dgDataGrid", true)[0];
            return grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[0].Value + ": " + r.Cells[1].Value).ToArray();
        }

        [Fact]
        public void OfTwoParentsThePatientsGuarantorIsShown()
        {
            Database.Person(PatientId, "Banner", "Betty", "Ann", "19800101", "f");
            Database.Person(MotherId, "Banner", "Mary", "");
            Database.Person(GuardianId, "Keeper", "Gail", "");
            Database.Patient(PatientId, GuardianId);
            Database.Relation(MotherId, PatientId, "19");
            Database.Relation(GuardianId, PatientId, "109");

            Assert.Equal("(F)", PatientInfoBar.GetDisplaySex(PersonDataHelper.SearchByPersonId(PatientId.ToString())));
            Assert.Equal("Keeper, Gail", PatientInfoBar.GetDisplayParentGuardianName(PatientId.ToString()));
        }

        [Fact]
        public void WithoutGuarantorTheLegalGuardianIsShownBeforeTheFirstParent()
        {
            Database.Person(PatientId, "Banner", "Betty", "", "20200101", "F");
            Database.Person(MotherId, "Banner", "Mary", "");
            Database.Person(GuardianId, "Keeper", "Gail", "");
            Database.Patient(PatientId, null);
            Database.Relation(MotherId, PatientId, "19");
            Database.Relation(GuardianId, PatientId, "107");

            Assert.Equal("Keeper, Gail", PatientInfoBar.GetDisplayParentGuardianName(PatientId.ToString()));
        }

        [Fact]
        public void WithoutRelatedPeopleTheSupportRoleGuardianIsShown()
        {
            Database.Person(PatientId, "Banner", "Betty", "", "20200101", "F");
            Database.Patient(PatientId, null);
            Database.SupportRole(PatientId, "Aunt", "Alice", "19");
            Database.SupportRole(PatientId, "Warden", "Walt", "107");

            Assert.Equal("Warden, Walt", PatientInfoBar.GetDisplayParentGuardianName(PatientId.ToString()));
        }

        [Fact]
        public void PatientWithNoParentOrGuardianShowsNone()
        {
            Database.Person(PatientId, "Banner", "Betty", "", "19800101", "F");
            Database.Patient(PatientId, null);

            Assert.Equal(string.Empty, PatientInfoBar.GetDisplayParentGuardianName(PatientId.ToString()));
        }

        [Theory]
        [InlineData(-26, "26 months")]   // a two-year-old is shown in months
        [InlineData(-36, "36 months")]   // so is a child of exactly three
        [InlineData(-40, "3 years")]     // past three, whole years only
        [InlineData(-5, "5 months")]
        public void AgeIsShownInMonthsUpToThreeYears(int monthsOld, string expected)
        {
            DateTime today = DateTime.Today;
            // A birth day that every month has, so the age is whole months.
            var birth = new DateTime(today.Year, today.Month, Math.Min(today.Day, 28)).AddMonths(monthsOld);
            var person = new PersonData { DateOfBirth = birth.ToString("yyyyMMdd") };

            string age = PatientInfoBar.GetDisplayAge(person);

            Assert.StartsWith(expected, age);
        }
    }
}
