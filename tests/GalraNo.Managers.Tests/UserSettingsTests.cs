using System;
using GalraNo.Data;
using GalraNo.Manager.UserSettings;
using GalraNo.Proxy.UserSettings;
using Xunit;

namespace GalraNo.Managers.Tests
{
    // User settings (167's proxy, the manager over user_pref): the items the session's user saved in the
    // session's practice, and one saved in another practice.
    [Collection("Managers")]
    public class UserSettingsTests : IDisposable
    {
        public UserSettingsTests()
        {
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            using (DatabaseClient db = Services.Open())
                db.ExecuteNonQuery("DELETE FROM user_pref WHERE user_id = @u", new SmartParam("@u", Services.UserId));
        }

        private static void Save(string practiceId, string name, string value)
        {
            using (DatabaseClient db = Services.Open())
                db.ExecuteNonQuery("INSERT INTO user_pref (enterprise_id, practice_id, user_id, item_name, item_value) VALUES (@e, @p, @u, @name, @value)",
                    new SmartParam("@e", Services.Enterprise), new SmartParam("@p", practiceId), new SmartParam("@u", Services.UserId),
                    new SmartParam("@name", name), new SmartParam("@value", value));
        }

        [Fact]
        public void SavedSettingIsReadBackInTheSessionsPractice()
        {
            Save(Services.Practice, "PersonLookup.SearchBy", "SSN");
            Save("9382", "PersonLookup.SearchBy", "Name");

            using (var proxy = new UserSettingsProxy(Services.BaseAddress(typeof(UserSettingsManager))))
            {
                var settings = proxy.Get();

                Assert.Single(settings.Items);
                Assert.Equal("SSN", settings.Items["PersonLookup.SearchBy"]);
            }
        }
    }
}
