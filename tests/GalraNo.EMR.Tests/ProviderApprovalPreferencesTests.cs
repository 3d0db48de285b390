using GalraNo.Contract.EHR.ProviderApprovalQueue;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.Engine.EHR.ProviderApprovalQueue;
using Xunit;

namespace GalraNo.EMR.Tests
{
    /// <summary>Part 269: the queue options a user saves, read back from user_pref.</summary>
    [Collection("Database")]
    public class ProviderApprovalPreferencesTests
    {
        public ProviderApprovalPreferencesTests()
        {
            Database.Ready();
            CurrentEnv.enterprise_id = Database.Enterprise;
            CurrentEnv.practice_id = Database.Practice;
            CurrentEnv.user_id = Database.Recipient.ToString();
            using (DatabaseClient db = Database.Open())
                db.ExecuteNonQuery("DELETE FROM user_pref WHERE practice_id = @p AND user_id = @u", new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.Recipient));
        }

        [Fact]
        public void OptionsSavedWithTheDefaultDateSortAreReadBackAsSaved()
        {
            var prefs = new ProviderApprovalQueuePreferencesEngine(Database.Enterprise, Database.Practice, Database.Recipient.ToString());
            prefs.UpdateGeneralOptions(new GeneralOptions { KeepSignedIn = true, SortByType = SortByType.Provider, RefreshTimeout = 7, RefreshOnOpen = true });

            GeneralOptions read = prefs.GetGeneralOptions();

            Assert.True(read.KeepSignedIn);
            Assert.Equal(SortByType.Provider, read.SortByType);
            Assert.Equal(DateTimeSortType.Ascending, read.DateTimeSortType);
            Assert.Equal(7, read.RefreshTimeout);
            Assert.True(read.ShowTestDescription);
            Assert.True(read.RefreshOnOpen);
        }
    }
}
