using System;
using GalraNo.Audit.Client;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Common.Data;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.Data;
using GalraNo.Manager.Audit.Reporting;
using GalraNo.Proxy.Audit.Reporting;
using Xunit;

namespace GalraNo.Managers.Tests
{
    // Audit reporting (075's proxy, the manager over the audit log): an event that the audit client
    // (GalraNo.Audit.Client) logs for the tests' practice, user and person.
    [Collection("Managers")]
    public class AuditReportingTests : IDisposable
    {
        private const string PracticeName = "Audit Report Test Practice";
        private readonly Guid m_PersonId = Guid.NewGuid();

        public AuditReportingTests()
        {
            using (DatabaseClient db = Services.Open())
            {
                db.ExecuteNonQuery("DELETE FROM practice WHERE practice_id = @p", new SmartParam("@p", Services.Practice));
                db.ExecuteNonQuery("INSERT INTO practice (enterprise_id, practice_id, practice_name) VALUES (@e, @p, @name)",
                    new SmartParam("@e", Services.Enterprise), new SmartParam("@p", Services.Practice), new SmartParam("@name", PracticeName));
            }
        }

        public void Dispose()
        {
            using (DatabaseClient db = Services.Open())
            {
                db.ExecuteNonQuery("DELETE FROM audit_data_trail WHERE event_id IN (SELECT event_id FROM audit_event WHERE person_id = @id)",
                    new SmartParam("@id", m_PersonId, DBCommand.DbDataTypes.Guid));
                db.ExecuteNonQuery("DELETE FROM audit_event WHERE person_id = @id", new SmartParam("@id", m_PersonId, DBCommand.DbDataTypes.Guid));
                db.ExecuteNonQuery("DELETE FROM practice WHERE practice_id = @p", new SmartParam("@p", Services.Practice));
            }
        }

        [Fact]
        public void LoggedEventIsListedInTheReportAndItsDetailOpens()
        {
            AuditLog.LoadAuditSettings(AuditLog.DefaultContextName, "Interface58UD2", "testuser", "<password>", false);
            AuditLog.SetContext("EPM", Services.Enterprise, Services.Practice, Services.UserId, "Tester, Ann");
            DateTime start = DateTime.Now.AddMinutes(-1);
            AuditLog.Person.AddressChanged(m_PersonId, "Doe, Jane", "Moved", new DataTrail("person", "city", "Springfield", "Shelbyville", "City"));

            using (var proxy = new AuditReportingProxy(Services.BaseAddress(typeof(AuditReportingManager))))
            {
                // The proxy finds its operation by the arguments' types, so a list not filtered by is passed empty.
                AuditReportResult report = proxy.GenerateReport(new string[0], new[] { PracticeName }, new[] { Services.UserId }, new[] { m_PersonId },
                    new Guid[0], new AuditAction[0], start, DateTime.Now.AddMinutes(1), 0);

                AuditEvent listed = Assert.Single(report.Events);
                Assert.Equal("Person", listed.Category);
                Assert.Equal("AddressChanged", listed.EventName);
                Assert.Equal("Doe, Jane", listed.PersonName);

                PersonDetail detail = proxy.GetPersonDetail(listed.EventId);
                Assert.Equal("Shelbyville", Assert.Single(detail.DataTrail).NewValue);
            }
        }
    }
}
