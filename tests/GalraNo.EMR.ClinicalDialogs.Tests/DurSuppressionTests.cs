using System.Collections.Generic;
using System.Linq;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Dialogs.ManageUserDUR.Model;
using GalraNo.EMR.Dialogs.ManageUserDUR.UserDURDataService;
using GalraNo.EMR.Dialogs.SuppressDUR;
using Xunit;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>
    /// DUR suppression: the practice's suppressed findings by DUR type (SuppressDURService), and the user's suppressed
    /// findings as the Manage User DUR list words them (DURDataService).
    /// </summary>
    public class DurSuppressionTests
    {
        public DurSuppressionTests()
        {
            Database.Ready();
        }

        [Fact]
        public void APracticeSuppressionIsKeptUnderItsTypeUntilTheTypeIsCleared()
        {
            Database.Execute("DELETE FROM practice_dur_suppress WHERE enterprise_id = @e", new SmartParam("@e", Database.Enterprise));
            var service = new SuppressDURService();

            service.SaveGerSuppressRec(Database.Enterprise, Database.Practice, Database.User, 9201);

            Assert.Equal("9201", Assert.Single(service.GetSuppressRecsbyType(Database.Enterprise, Database.Practice, 12)).DURId1);
            Assert.Empty(service.GetSuppressRecsbyType(Database.Enterprise, Database.Practice, 11));

            service.DeleteSuppressRecsbyType(Database.Enterprise, Database.Practice, Database.User, 12);

            Assert.Empty(service.GetSuppressRecsbyType(Database.Enterprise, Database.Practice, 12));
        }

        private static void Pediatric(int code, int minAgeDays, int maxAgeDays)
        {
            Database.Execute("DELETE FROM drug_pediatric_precaution WHERE code = @c", new SmartParam("@c", code));
            Database.Execute("INSERT INTO drug_pediatric_precaution (code, severity_level, description, precaution, comment, min_age_days, max_age_days) "
                + "VALUES (@c, 1, 'Codeine', '', '', @min, @max)", new SmartParam("@c", code), new SmartParam("@min", minAgeDays), new SmartParam("@max", maxAgeDays));
            new UserDurSuppressSaver().Save(Database.Enterprise, Database.Practice, Database.User, null, 11, code.ToString(), "", "", "");
        }

        [Fact]
        public void TheUsersPediatricSuppressionsNameTheAgesInMonthsOrYears()
        {
            Database.Execute("DELETE FROM user_dur_suppress WHERE enterprise_id = @e", new SmartParam("@e", Database.Enterprise));
            Pediatric(9211, 0, 180);
            Pediatric(9212, 730, 4380);

            List<UserDUR> list = new DURDataService().GetUserDURRecs();

            Assert.Equal(2, list.Count);
            Assert.All(list, u => Assert.Equal("ALL", u.person_name));
            Assert.Contains(list, u => u.interaction == "Pediatric Precaution - Codeine - Contraindication for use in children 0 to 6 month(s) old.");
            Assert.Contains(list, u => u.interaction == "Pediatric Precaution - Codeine - Contraindication for use in children 2 to 12 year(s) old.");
        }
    }
}
