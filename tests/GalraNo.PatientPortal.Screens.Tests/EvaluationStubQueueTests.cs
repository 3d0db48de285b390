using System;
using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.JALNOTIA.Appointments;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.JALNOTIA.Appointments;
using Xunit;

namespace GalraNo.PatientPortal.Screens.Tests
{
    // The email stub's queue of evaluation requests (258, NgwebEvaluationRequestCollection on SQL Server):
    // a request marked 'R' for a new stub is listed only while it is not deleted.
    public class EvaluationStubQueueTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string EvaluationId = "EVAL-258-STUBQ";

        private readonly ClientDatabaseConnection cdb;

        public EvaluationStubQueueTests()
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
        }

        [Fact]
        public void DeletedRequestMarkedForAStubIsNotListed()
        {
            NgwebEvaluationRequest req = new NgwebEvaluationRequest();
            req.Id = Guid.NewGuid().ToString().ToUpper();
            req.EvaluationId = EvaluationId;
            req.PracticeId = "0258";
            req.HROName = "Base Clinic";
            req.EvaluationType = "Annual";
            req.DateReceived = DateTime.Now;
            req.Status = AppointmentStatuses.Booked;
            Assert.True(req.Save(cdb, new NGWebObject("U1", "tester")), req.LastErrorMessage);
            cdb.ExecuteNonQuery("UPDATE ngweb_evaluation_req SET stub_processed = @stub, delete_ind = @del, date_processed = @processed WHERE evaluation_id = @id",
                new SmartParam("@stub", "R"), new SmartParam("@del", "Y"), new SmartParam("@processed", DateTime.Now), new SmartParam("@id", EvaluationId));

            foreach (NgwebEvaluationRequest listed in new NgwebEvaluationRequestCollection(cdb))
                Assert.NotEqual(EvaluationId, listed.EvaluationId);

            cdb.ExecuteNonQuery("UPDATE ngweb_evaluation_req SET delete_ind = @del WHERE evaluation_id = @id",
                new SmartParam("@del", "N"), new SmartParam("@id", EvaluationId));
            Assert.Contains(new NgwebEvaluationRequestCollection(cdb), r => r.EvaluationId == EvaluationId);
        }
    }
}
