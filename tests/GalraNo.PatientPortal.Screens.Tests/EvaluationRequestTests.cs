using System;
using System.Text;
using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.JALNOTIA.Appointments;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.JALNOTIA.Appointments;
using Xunit;

namespace GalraNo.PatientPortal.Screens.Tests
{
    // The portal's evaluation requests (258) on the local database of db/setup.sh (DSN Interface58UD2,
    // tables ngweb_evaluation_req / ngweb_evaluation_xref / person): a request is saved for a practice
    // and listed by the practice's pending requests; a covered person is read from the EHR, or from the
    // request's XML where the EHR has no row for the id.
    public class EvaluationRequestTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string PracticeId = "0258";
        private const string EvaluationId = "EVAL-258-TEST";
        private const string PersonId = "25800000-0000-0000-0000-000000000001";

        private readonly ClientDatabaseConnection cdb;

        public EvaluationRequestTests()
        {
            cdb = new ClientDatabaseConnection(new OdbcDataSource(Dsn, User, Password));
            Clean();
        }

        public void Dispose()
        {
            Clean();
            cdb.Dispose();
        }

        private void Clean()
        {
            cdb.ExecuteNonQuery("DELETE FROM ngweb_evaluation_req WHERE evaluation_id = @id", new SmartParam("@id", EvaluationId));
            cdb.ExecuteNonQuery("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", PersonId));
        }

        private static NgwebEvaluationRequest Request()
        {
            NgwebEvaluationRequest req = new NgwebEvaluationRequest();
            req.Id = Guid.NewGuid().ToString().ToUpper();
            req.EvaluationId = EvaluationId;
            req.PracticeId = PracticeId;
            req.HROName = "Base Clinic";
            req.EvaluationType = "Annual";
            req.DateReceived = DateTime.Now;
            req.Status = AppointmentStatuses.Pending;
            return req;
        }

        [Fact]
        public void SavedRequestIsListedAmongThePracticesPendingRequests()
        {
            NgwebEvaluationRequest req = Request();
            Assert.True(req.Save(cdb, new NGWebObject("U1", "tester")), req.LastErrorMessage);

            NgwebEvaluationRequestCollection pending = new NgwebEvaluationRequestCollection(cdb, AppointmentStatuses.Pending, PracticeId);
            NgwebEvaluationRequest read = Assert.Single(pending);
            Assert.Equal(EvaluationId, read.EvaluationId);
            Assert.Equal("Base Clinic", read.HROName);
            Assert.Equal("Pending", read.StatusText);
            Assert.Empty(new NgwebEvaluationRequestCollection(cdb, AppointmentStatuses.Booked, PracticeId));
        }

        [Fact]
        public void CoveredPersonComesFromTheEhrElseFromTheRequestXml()
        {
            NgwebEvaluationXref xref = new NgwebEvaluationXref();
            xref.PersonId = PersonId;
            xref.EvaluationPersonIndicator = EvaluationPersonIndicators.Employee;
            xref.XMLData = Encoding.UTF8.GetBytes("<Applicant><LastName>Doe</LastName><FirstName>Jane</FirstName><MiddleName>Q</MiddleName><OtherId>X1</OtherId></Applicant>");

            EmrPerson fromXml = xref.LoadPerson(cdb);
            Assert.Equal("Doe", fromXml.LastName);
            Assert.Equal("X1", fromXml.PersonNumber);

            cdb.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name) VALUES (@id, '00001', '0258', '258', 'Roe', 'Rick')",
                new SmartParam("@id", PersonId));
            Assert.Equal("Roe", xref.LoadPerson(cdb).LastName);
        }
    }
}
