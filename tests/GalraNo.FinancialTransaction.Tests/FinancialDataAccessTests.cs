using System;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;
using Xunit;

namespace GalraNo.FinancialTransaction.Tests
{
    // 036's data access on the local database (DSN Interface58UD2): a missing charge, closing an
    // encounter's transactions and the payer's patient-responsibility flag.
    [Collection("FinancialTransactionDatabase")]
    public class FinancialDataAccessTests : IDisposable
    {
        private const string Practice = "9907";
        private readonly DatabaseClient db;
        private readonly Guid encounterId = Guid.NewGuid();
        private readonly Guid libraryId = Guid.NewGuid();
        private readonly Guid payerId = Guid.NewGuid();

        public FinancialDataAccessTests()
        {
            InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.FinancialTransaction.Tests"));
            db = new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>");
            Clean();
        }

        public void Dispose()
        {
            Clean();
            db.Dispose();
        }

        private void Clean()
        {
            db.ExecuteNonQuery("DELETE FROM transactions WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM sim_lib_payer_groups WHERE service_item_lib_id = @l", new SmartParam("@l", libraryId));
            db.ExecuteNonQuery("DELETE FROM service_item_mstr WHERE service_item_lib_id = @l", new SmartParam("@l", libraryId));
        }

        [Fact]
        public void ChargeThatIsNotThereIsReadAsNull()
        {
            Assert.Null(new ChargeDataAccess().GetChargeById(Guid.NewGuid()));
        }

        // Closing stamps the posted visit transactions only: an unposted one stays open.
        [Fact]
        public void ClosingAnEncounterLeavesItsUnpostedTransactionOpen()
        {
            var posted = Guid.NewGuid();
            var unposted = Guid.NewGuid();
            foreach (var t in new[] { Tuple.Create(posted, "Y", "20240304"), Tuple.Create(unposted, "N", (string)null) })
            {
                db.ExecuteNonQuery(
                    "INSERT INTO transactions (trans_id, practice_id, source_id, source_type, type, tran_amt, post_ind, post_date, created_by, modified_by) " +
                    "VALUES (@trans_id, @practice_id, @source_id, @source_type, @type, @tran_amt, @post_ind, @post_date, @created_by, @modified_by)",
                    new SmartParam("@trans_id", t.Item1), new SmartParam("@practice_id", Practice), new SmartParam("@source_id", encounterId),
                    new SmartParam("@source_type", "V"), new SmartParam("@type", "P"), new SmartParam("@tran_amt", 10m),
                    new SmartParam("@post_ind", t.Item2), new SmartParam("@post_date", t.Item3), new SmartParam("@created_by", 7), new SmartParam("@modified_by", 7));
            }

            new PatientEncounterDataAccess().UpdateClosingDatesAndStatus(encounterId, 'C', new DateTime(2024, 3, 31), new ChargeData[0], 7);

            Func<Guid, decimal> closed = id => db.ExecuteScalar("SELECT count(*) FROM transactions WHERE trans_id = @t AND closing_date = @d",
                new SmartParam("@t", id), new SmartParam("@d", "20240331"));
            Assert.Equal(1m, closed(posted));
            Assert.Equal(0m, closed(unposted));
        }

        // A payer-group row that carries other settings, its force flag off, leaves the payer responsible.
        [Fact]
        public void PayerGroupRowWithoutTheForceFlagIsNotPatientResponsibility()
        {
            db.ExecuteNonQuery("INSERT INTO service_item_mstr (service_item_lib_id, service_item_id, description, delete_ind) VALUES (@l, @s, @n, @x)",
                new SmartParam("@l", libraryId), new SmartParam("@s", "99213"), new SmartParam("@n", "Office visit"), new SmartParam("@x", "N"));
            db.ExecuteNonQuery("INSERT INTO sim_lib_payer_groups (service_item_lib_id, service_item_id, payer_id, force_pat_resp_ind) VALUES (@l, @s, @y, @x)",
                new SmartParam("@l", libraryId), new SmartParam("@s", "99213"), new SmartParam("@y", payerId), new SmartParam("@x", "N"));

            Assert.False(new ServiceItemDataAccess().IsPatientResponsibleForSimForPayer("99213", libraryId, payerId));
        }
    }
}
