using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Auditing;
using Xunit;

namespace GalraNo.Audit.Tests
{
    // The portal's audit facade (part 081) as the portal message handlers use it: SetContext with the
    // DSN, user and password of their DatabaseClient and its connection string, then one event.
    [Collection("AuditLog")]
    public class PortalAuditTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private readonly DatabaseClient db;
        private readonly Guid personId = Guid.NewGuid();

        public PortalAuditTests()
        {
            db = new DatabaseClient(new InstanceMgr("GalraNo.Audit.Tests.Portal"), Dsn, User, Password);
        }

        public void Dispose()
        {
            db.ExecuteNonQuery("DELETE FROM audit_event WHERE person_id = @person_id", new SmartParam("@person_id", personId));
            db.Dispose();
        }

        [Fact]
        public void EnrollmentSentIsAuditedUnderThePortalContext()
        {
            var audit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
            audit.SetContext("00001", "0001", db.DataSourceName, db.NGUserName, db.NGPassword, db.ConnectionString);

            audit.EnrollmentSent(personId.ToString(), "Doe, Jane");

            var events = new SmartDataTable("SELECT category, event_name, product_id, user_id, user_name, person_name FROM audit_event WHERE person_id = @person_id",
                db, new SmartParam("@person_id", personId));
            Assert.Equal(1, events.Count);
            Assert.Equal("Person", events[0]["category"].GetString());
            Assert.Equal("EnrollmentSent", events[0]["event_name"].GetString());
            Assert.Equal("BRILELIX", events[0]["product_id"].GetString());
            Assert.Equal(-50, events[0]["user_id"].GetInt32());
            Assert.Equal("ZENDAVO", events[0]["user_name"].GetString());
            Assert.Equal("Doe, Jane", events[0]["person_name"].GetString());
        }

        [Fact]
        public void IcsImageSentAndRecalledWithoutAPageIdAreAudited()
        {
            var audit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
            audit.SetContext("00001", "0001", db.DataSourceName, db.NGUserName, db.NGPassword, db.ConnectionString);
            string documentId = Guid.NewGuid().ToString();

            audit.ICSImageSentToPatient(personId.ToString(), documentId);
            audit.ICSImageRecalled(personId.ToString(), documentId);

            var events = new SmartDataTable("SELECT event_name FROM audit_event WHERE person_id = @person_id ORDER BY event_name",
                db, new SmartParam("@person_id", personId));
            Assert.Equal(2, events.Count);
            Assert.Equal("DocSentToPortalAllPagesViewed", events[0]["event_name"].GetString());
            Assert.Equal("PortalDocRecalledImageNotViewed", events[1]["event_name"].GetString());
        }

        [Fact]
        public void LabResultSentByProviderIsAuditedWithItsProcedure()
        {
            var audit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
            audit.SetContext("00001", "0001", db.DataSourceName, db.NGUserName, db.NGPassword, db.ConnectionString);

            audit.LabResultSentByProvider(personId.ToString(), "CBC", Guid.NewGuid().ToString(), "Doe, Jane", "Smith, John");

            var events = new SmartDataTable("SELECT event_name, details FROM audit_event WHERE person_id = @person_id",
                db, new SmartParam("@person_id", personId));
            Assert.Equal(1, events.Count);
            Assert.Equal("LabResultSentByProvider", events[0]["event_name"].GetString());
            Assert.Contains("Procedure Name: CBC", events[0]["details"].GetString());
        }
    }
}
