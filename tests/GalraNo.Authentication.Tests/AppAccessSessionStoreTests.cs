using System;
using GalraNo.Data;
using GalraNo.Shared.AppAccess;
using Xunit;

namespace GalraNo.Authentication.Tests
{
    // The sign-on session as AALayer keeps it in active_stations, and a value as TransformationEngine
    // encodes it for a sign-on request and decodes it again.
    public class AppAccessSessionStoreTests
    {
        [Fact]
        public void NewSessionTokenIsStoredForTheProductWindow()
        {
            string stationId = "AAT-" + Guid.NewGuid().ToString("N").Substring(0, 20);
            string previous = AALayer._jsessionId;
            using (DatabaseClient db = Database.Open())
            {
                try
                {
                    AALayer.InsertActiveStationsRecord(stationId, 232, "AppAccess", 4242, "old-session");

                    Assert.Equal(1, AALayer.UpdateSessionSamlTokenByHwnd(stationId, "232", "new-session", "4242"));

                    Assert.Equal("new-session", db.ExecuteSmartValue("SELECT jsession_id FROM active_stations WHERE station_id = @id",
                        new SmartParam("@id", stationId)).GetString());
                }
                finally
                {
                    AALayer._jsessionId = previous;
                    db.ExecuteNonQuery("DELETE FROM active_stations WHERE station_id = @id", new SmartParam("@id", stationId));
                }
            }
        }

        [Fact]
        public void EncodedValueDecodesToTheSameText()
        {
            TransformationEngine engine = new TransformationEngine();

            Assert.Equal("JSESSIONID=abc;sso=xyz", engine.DecodeValue(engine.EncodeValue("JSESSIONID=abc;sso=xyz")));
        }
    }
}
