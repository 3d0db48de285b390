using System;
using System.Collections.Generic;
using GalraNo.Audit.Client;
using GalraNo.Contract.Audit.Common;
using GalraNo.Core;
using GalraNo.Data;
using Xunit;

namespace GalraNo.Audit.Tests
{
    // Runs against the local database that db/setup.sh makes: DSN Interface58UD2, tables audit_event and
    // audit_data_trail. AuditLog is process-wide, so every test that uses the default context loads its
    // settings first; the tests of this class run one after another.
    [Collection("AuditLog")]
    public class AuditLogTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private readonly DatabaseClient db;
        private readonly Guid personId = Guid.NewGuid();

        public AuditLogTests()
        {
            db = new DatabaseClient(new InstanceMgr("GalraNo.Audit.Tests"), Dsn, User, Password);
        }

        public void Dispose()
        {
            db.ExecuteNonQuery("DELETE FROM audit_data_trail WHERE event_id IN (SELECT event_id FROM audit_event WHERE person_id = @person_id)",
                new SmartParam("@person_id", personId));
            db.ExecuteNonQuery("DELETE FROM audit_event WHERE person_id = @person_id", new SmartParam("@person_id", personId));
            db.Dispose();
        }

        private SmartDataTable EventsOfPerson()
        {
            return new SmartDataTable("SELECT event_id, category, event_name, product_id, enterprise_id, practice_id, user_id, user_name, person_name, details " +
                "FROM audit_event WHERE person_id = @person_id ORDER BY event_time", db, new SmartParam("@person_id", personId));
        }

        [Fact]
        public void EventIsWrittenWithItsContextAndDataTrail()
        {
            AuditLog.LoadAuditSettings(AuditLog.DefaultContextName, Dsn, User, Password, false);
            Assert.Equal(AuditStatus.Started, AuditLog.Status);
            AuditLog.SetContext("EHR", "00001", "0001", 42, "Smith, Ann");
            Guid medicationId = Guid.NewGuid();

            AuditLog.ChartSummary.MedicationAdded(personId, medicationId, "Doe, Jane", "Aspirin",
                new DataTrail("patient_medication", "uniq_id", "", medicationId.ToString(), "Unique Id"),
                new DataTrail("patient_medication", "medication_name", null, "Aspirin", null));

            SmartDataTable events = EventsOfPerson();
            Assert.Equal(1, events.Count);
            Assert.Equal("ChartSummary", events[0]["category"].GetString());
            Assert.Equal("MedicationAdded", events[0]["event_name"].GetString());
            Assert.Equal("EHR", events[0]["product_id"].GetString());
            Assert.Equal("00001", events[0]["enterprise_id"].GetString());
            Assert.Equal(42, events[0]["user_id"].GetInt32());
            Assert.Equal("Doe, Jane", events[0]["person_name"].GetString());
            Assert.Equal("Medication Id: " + medicationId + "\nMedication Name: Aspirin", events[0]["details"].GetString());

            var trail = new SmartDataTable("SELECT location, field, old_value, new_value, description FROM audit_data_trail WHERE event_id = @event_id ORDER BY seq_no",
                db, new SmartParam("@event_id", events[0]["event_id"].GetSysGuid()));
            Assert.Equal(2, trail.Count);
            Assert.Equal("uniq_id", trail[0]["field"].GetString());
            Assert.Equal(medicationId.ToString(), trail[0]["new_value"].GetString());
            Assert.Equal("medication_name", trail[1]["field"].GetString());
            Assert.True(trail[1]["old_value"].IsNull);
        }

        [Fact]
        public void NamedContextWritesUnderItsOwnUserAndALogonUnderItsOwnPractice()
        {
            const string name = "GalraNo.Audit.Tests context";
            AuditLog.AddContext(name);
            Assert.Throws<ArgumentException>(() => AuditLog.AddContext(name));
            Assert.Throws<KeyNotFoundException>(() => AuditLog.Context["GalraNo.Audit.Tests never added"]);

            AuditLog.LoadAuditSettings(name, DatabaseDriver.Odbc, "DSN=" + Dsn + ";UID=" + User + ";PWD=" + Password);
            AuditLog.SetContext(name, "BRILELIX", "00002", "0002", -50, "ZENDAVO");
            AuditLog.Context[name].Person.EnrollmentSent(personId, "Doe, Jane");
            AuditLog.Context[name].ApplicationAccess.LogOnAttemptInvalidLoginId("BRILELIX", "00003", "0003", 2, "jdoe", "station 1",
                new DataTrail { Field = "patientId", NewValue = personId.ToString() });

            SmartDataTable events = EventsOfPerson();
            Assert.Equal(1, events.Count);
            Assert.Equal("EnrollmentSent", events[0]["event_name"].GetString());
            Assert.Equal(-50, events[0]["user_id"].GetInt32());
            Assert.Equal("0002", events[0]["practice_id"].GetString());

            Assert.Equal(1m, db.ExecuteScalar("SELECT COUNT(*) FROM audit_event e JOIN audit_data_trail t ON t.event_id = e.event_id " +
                "WHERE e.event_name = 'LogOnAttemptInvalidLoginId' AND e.practice_id = '0003' AND e.user_id = -50 AND t.new_value = @person_id",
                new SmartParam("@person_id", personId.ToString())));
            db.ExecuteNonQuery("DELETE FROM audit_data_trail WHERE new_value = @person_id", new SmartParam("@person_id", personId.ToString()));
            db.ExecuteNonQuery("DELETE FROM audit_event WHERE event_name = 'LogOnAttemptInvalidLoginId' AND practice_id = '0003'");
        }

        [Fact]
        public void UnreachableAuditDatabaseIsReportedByStatusAndEventsThenFail()
        {
            AuditLog.LoadAuditSettings(AuditLog.DefaultContextName, "GalraNoAuditNoSuchDsn", User, Password, true);

            Assert.Equal(AuditStatus.InitializationFailed, AuditLog.Status);
            Assert.NotEqual(AuditStatus.Started, AuditLog.Status);
            Assert.True(AuditLog.SuppressAuditStatusMessages);
            Assert.False(string.IsNullOrEmpty(AuditLog.StatusMessage));
            Assert.Throws<SmartDBException>(() => AuditLog.Chart.ChartAccessed(personId, "Doe, Jane"));
        }
    }
}
