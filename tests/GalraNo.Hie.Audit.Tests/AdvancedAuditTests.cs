using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Hie.Audit;
using GalraNo.Interfaces.Common;
using Xunit;

namespace GalraNo.Hie.Audit.Tests
{
    // Runs against the local database that db/setup.sh makes: DSN Interface58UD2, table audit_event.
    public class AdvancedAuditTests : IDisposable
    {
        private const string ConnectionString = "DSN=Interface58UD2;UID=testuser;PWD=<password>";
        private readonly DatabaseClient db = new DatabaseClient(new InstanceMgr("GalraNo.Hie.Audit.Tests"), DatabaseDriver.Odbc, ConnectionString);
        private readonly Guid personId = Guid.NewGuid();

        public void Dispose()
        {
            db.ExecuteNonQuery("DELETE FROM audit_event WHERE person_id = @person_id", new SmartParam("@person_id", personId, DBCommand.DbDataTypes.Guid));
            db.Dispose();
        }

        private SmartDataTable EntriesOfPerson()
        {
            return new SmartDataTable("SELECT category, event_name, product_id, enterprise_id, practice_id, user_id, details FROM audit_event WHERE person_id = @person_id",
                db, new SmartParam("@person_id", personId, DBCommand.DbDataTypes.Guid));
        }

        private class RecordingLogger : ICoreLogger
        {
            public readonly List<string> Errors = new List<string>();
            public void Trace(string message) { }
            public void Info(string message) { }
            public void Warning(string message) { }
            public void Error(string message) { Errors.Add(message); }
            public void Critical(string message) { Errors.Add(message); }
            public string LoggerName { get { return null; } }
        }

        [Fact]
        public void GatewayOperationIsAuditedUnderTheDefaultProduct()
        {
            Guid cqmProviderId = Guid.NewGuid();
            IAdvancedAudit audit = new AdvancedAudit(ConnectionString, null);

            audit.DoAdvancedAudit(personId, "RHIO1", "00001", "0001", 42, "PIX feed sent", HieGatewayOperation.PatientIdentityFeedAudit, cqmProviderId);

            SmartDataTable entries = EntriesOfPerson();
            Assert.Equal(1, entries.Count);
            Assert.Equal("AdvancedAudit", entries[0]["category"].GetString());
            Assert.Equal("PatientIdentityFeedAudit", entries[0]["event_name"].GetString());
            Assert.Equal("HIEGateway", entries[0]["product_id"].GetString());
            Assert.Equal("00001", entries[0]["enterprise_id"].GetString());
            Assert.Equal(42, entries[0]["user_id"].GetInt32());
            Assert.Equal("External System: RHIO1\nMessage: PIX feed sent\nCQM Provider: " + cqmProviderId, entries[0]["details"].GetString());
        }

        [Fact]
        public void AuditWithALoggerIsRecordedUnderRosetta()
        {
            var logger = new RecordingLogger();
            new AdvancedAudit(ConnectionString, "HIEGateway").DoAdvancedAudit(personId, "RHIO1", "00001", "0001", 7, "exported", HieGatewayOperation.Export, Guid.Empty, logger);

            SmartDataTable entries = EntriesOfPerson();
            Assert.Equal(1, entries.Count);
            Assert.Equal("Rosetta", entries[0]["product_id"].GetString());
            Assert.Equal("Export", entries[0]["event_name"].GetString());
            Assert.Empty(logger.Errors);
        }

        [Fact]
        public void UnreachableAuditDatabaseWritesNothingAndReachesNoCaller()
        {
            const string nowhere = "DSN=GalraNoNoSuchDsn";
            new AdvancedAudit(nowhere, "HIEGateway").DoAdvancedAudit(personId, "RHIO1", "00001", "0001", 7, "m", HieGatewayOperation.Export, Guid.Empty);

            var logger = new RecordingLogger();
            new AdvancedAudit(nowhere, "HIEGateway").DoAdvancedAudit(personId, "RHIO1", "00001", "0001", 7, "m", HieGatewayOperation.Export, Guid.Empty, logger);

            Assert.Equal(0, EntriesOfPerson().Count);
            Assert.Empty(logger.Errors);
        }

        [Fact]
        public void ConnectionStringIsRequired()
        {
            Assert.Throws<ArgumentNullException>(() => new AdvancedAudit(null, "HIEGateway"));
        }
    }
}
