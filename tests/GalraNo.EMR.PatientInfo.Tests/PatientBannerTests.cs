using System;
using GalraNo.EMR.Data;
using GalraNo.EMR.PatientInfoControl;
using Xunit;

namespace GalraNo.EMR.PatientInfo.Tests
{
    /// <summary>
    /// The patient banner's demographics from the local database. The banner control itself stops under Mono at
    /// its constructor's user32 SetWindowLong call, so these run the banner's own static display rules on the
    /// person the banner reads (PersonDataHelper.SearchByPersonId, as its refresh does).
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
        public void BannerShowsThePatientAndTheGuarantorGuardianFromTheDatabase()
        {
            string dob = DateTime.Today.AddYears(-40).ToString("yyyyMMdd");
            Database.Person(PatientId, "Banner", "Betty", "Ann", dob, "f");
            Database.Person(MotherId, "Banner", "Mary", "");
            Database.Person(GuardianId, "Keeper", "Gail", "");
            Database.Patient(PatientId, GuardianId);
            Database.Relation(MotherId, PatientId, "19");
            Database.Relation(GuardianId, PatientId, "109");

            PersonData person = PersonDataHelper.SearchByPersonId(PatientId.ToString());

            Assert.Equal("Banner", person.LastName);
            Assert.Equal("40 years", PatientInfoBar.GetDisplayAge(person));
            Assert.Equal("(F)", PatientInfoBar.GetDisplaySex(person));
            // Of two parents the patient's guarantor is shown.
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
