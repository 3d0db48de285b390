using GalraNo.Data;
using GalraNo.EMR.PatientInfoControl;
using Xunit;

namespace GalraNo.EMR.PatientInfo.Tests
{
    /// <summary>The practice's banner settings (patient_info_bar_settings), as the preferences control saves and the banner loads them.</summary>
    public class BannerSettingsTests
    {
        public BannerSettingsTests()
        {
            Database.Ready();
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("DELETE FROM patient_info_bar_settings WHERE practice_id = @p", new SmartParam("@p", Database.Practice));
            }
        }

        [Fact]
        public void SavedSettingsAreWhatTheBannerLoads()
        {
            var saved = new PatientInfoBarSettings
            {
                UserId = Database.User, PracticeId = Database.Practice, IsEnabled = true, ShowMRN = false,
                ShowParentGuardian = true, ShowEPMAlerts = true, PopupTemplate1LongName = "Sticky Notes", PopupTemplate1ShortName = "sticky_notes",
                TemplateField1TableName = "hipaa_", TemplateField1FieldShortName = "consent_date"
            };
            Assert.True(saved.Save());

            var loaded = new PatientInfoBarSettings { PracticeId = Database.Practice };
            Assert.True(loaded.Load());

            Assert.True(PatientInfoBarSettings.IsPatientBarEnabled(Database.Practice));
            Assert.False(loaded.ShowMRN);
            Assert.True(loaded.ShowInsurance);
            Assert.True(loaded.ShowParentGuardian);
            Assert.True(loaded.ShowEPMAlerts);
            Assert.Equal("Sticky Notes", loaded.PopupTemplate1LongName);
            Assert.Equal("sticky_notes", loaded.PopupTemplate1ShortName);
            Assert.Equal("hipaa_", loaded.TemplateField1TableName);
            Assert.Equal("consent_date", loaded.TemplateField1FieldShortName);
        }

        [Fact]
        public void SavingAgainUpdatesThePracticesOneRow()
        {
            new PatientInfoBarSettings { UserId = Database.User, PracticeId = Database.Practice, IsEnabled = true }.Save();
            Assert.True(new PatientInfoBarSettings { UserId = Database.User, PracticeId = Database.Practice, IsEnabled = false }.Save());

            using (var db = Database.Open())
            {
                Assert.Equal(1, db.ExecuteSmartValue("SELECT COUNT(*) FROM patient_info_bar_settings WHERE practice_id = @p",
                    new SmartParam("@p", Database.Practice)).GetInt32());
            }
            Assert.False(PatientInfoBarSettings.IsPatientBarEnabled(Database.Practice));
        }

        [Fact]
        public void PracticeWithoutSettingsKeepsTheDefaultsAndTheBarOff()
        {
            var loaded = new PatientInfoBarSettings { PracticeId = Database.Practice };

            Assert.True(loaded.Load());
            Assert.False(loaded.IsEnabled);
            Assert.True(loaded.ShowMRN);
            Assert.False(PatientInfoBarSettings.IsPatientBarEnabled(Database.Practice));
        }
    }
}
