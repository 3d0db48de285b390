using System;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Engine.FinancialTransaction;
using Xunit;

namespace GalraNo.FinancialTransaction.Tests
{
    // An encounter's recalculation as 113's prorate asks 194's manager for it (RecalculateEncounter): 114's encounter
    // engine first looks for approval tasks still pending on the encounter or its payments (036), then each charge is
    // priced again from the practice's library. A paid encounter of the test's own practice, as in ChargePaymentTests.
    [Collection("FinancialTransactionDatabase")]
    public class EncounterRecalculationTests : IDisposable
    {
        private const string Practice = "9944";
        private const string Enterprise = "E9944";
        private readonly DatabaseClient db;
        private readonly Guid encounterId = Guid.NewGuid();
        private readonly Guid personId = Guid.NewGuid();
        private readonly Guid payerId = Guid.NewGuid();
        private readonly Guid libraryId = Guid.NewGuid();
        private readonly Guid locationId = Guid.NewGuid();
        private readonly Guid providerId = Guid.NewGuid();
        private readonly Guid paymentId = Guid.NewGuid();
        private readonly Guid chargeId = Guid.NewGuid();
        private readonly string taskId = Guid.NewGuid().ToString().ToUpper();

        public EncounterRecalculationTests()
        {
            InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.FinancialTransaction.Tests"));
            try
            {
                db = new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>");
            }
            catch (SmartDBException)
            {
                // Seen only in whole runs on a fresh machine: the first connection after the confirmation service's
                // tests ends at the ODBC login timeout ("timeout expired"), and the next one opens at once.
                db = new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>");
            }
            Clean();
            var engine = new ChargeEngine();
            var charge = new ChargeData
            {
                EnterpriseId = Enterprise, PracticeId = Practice, ChargeId = chargeId, PersonId = personId, SourceId = encounterId,
                SourceType = "V", ServiceItemId = "99213", Cpt4CodeId = "T9944", ServiceItemLibraryId = libraryId, LocationId = locationId, RenderingId = providerId, Amt = 100m,
                Quantity = 1, UnitPrice = 100m, BeginDateOfService = new DateTime(2024, 3, 4), EndDateOfService = new DateTime(2024, 3, 4),
                Status = "U", SeqNumber = 1, CreateTimestamp = DateTime.Now, ModifyTimestamp = DateTime.Now,
                StatementAgingDate = new DateTime(2024, 3, 4), CreatedBy = 7, ModifiedBy = 7
            };
            engine.CalculateBucketsForANewCharge(charge, payerId);
            var procedure = new PatientProcedureData
            {
                UniqId = Guid.NewGuid(), EnterpriseId = Enterprise, PracticeId = Practice, PersonId = personId, EncounterId = encounterId,
                ServiceItemId = "99213", Cpt4CodeId = "T9944", ServiceDate = new DateTime(2024, 3, 4), Units = 1, Amount = 100m,
                CreatedBy = 7, ModifiedBy = 7, CreateTimestamp = DateTime.Now, ModifyTimestamp = DateTime.Now
            };
            Assert.True(engine.AddPatientProceduresAndChargesForNewRentalEnc(new[] { charge }, new[] { procedure }));
            Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, person_id, payer_id, type, tran_amt, post_ind, created_by, modified_by) VALUES (@a, @p, @e, 'V', @b, @c, 'P', -60, 'Y', 7, 7)",
                paymentId, Practice, encounterId, personId, payerId);
            Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, paid_amt, post_ind, created_by, modified_by) VALUES (@a, @b, @p, @e, 'V', -60, 'Y', 7, 7)",
                paymentId, chargeId, Practice, encounterId);
            var posted = engine.GetChargeById(chargeId);
            posted.Cob1Amt = posted.LineItemBalance;
            engine.UpdateChargeAmounts(new[] { posted });
            Exec("INSERT INTO payer_mstr (payer_id, payer_name) VALUES (@a, 'Test Health Plan 9944')", payerId.ToString().ToUpper());
            Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, location_id, rendering_provider_id, cob1_payer_id) VALUES (@e, @a, @p, @b, 1, @t, @l, @r, @c)",
                encounterId, Enterprise, Practice, personId, new DateTime(2024, 3, 4), locationId.ToString(), providerId.ToString(), payerId);
            Exec("INSERT INTO library_mstr (library_id, description, delete_ind) VALUES (@a, 'Test fees 9944', 'N')", libraryId);
            Exec("INSERT INTO enterprise_prefs (enterprise_id) VALUES (@a)", Enterprise);
            Exec("INSERT INTO practice_misc (practice_id, service_item_lib_id) VALUES (@p, @a)", Practice, libraryId);
            Exec("INSERT INTO practice_tax (practice_id, enable_tx_charges_ind) VALUES (@p, 'N')", Practice);
            Exec("INSERT INTO cpt4_code_mstr (cpt4_code_id, description) VALUES ('T9944', 'Office visit')");
            Exec("INSERT INTO service_item_mstr (service_item_lib_id, service_item_id, description, cpt4_code_id, current_price, eff_date, exp_date, delete_ind) VALUES (@a, '99213', 'Office visit', 'T9944', 120, '20200101', '20301231', 'N')", libraryId);
        }

        // Runs a statement with its values as its parameters (@a, @p, ...), given in the order the names first appear.
        private void Exec(string sql, params object[] values)
        {
            var names = System.Text.RegularExpressions.Regex.Matches(sql, "@[a-z]").Cast<System.Text.RegularExpressions.Match>()
                .Select(m => m.Value).Distinct().ToList();
            db.ExecuteNonQuery(sql, names.Select((name, i) => new SmartParam(name, values[i])).ToArray());
        }

        private void Clean()
        {
            db.ExecuteNonQuery("DELETE FROM task_trans_approval_xref WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM task_enc_approval_xref WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM task_mstr WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM trans_detail WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM transactions WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM charges WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM patient_procedure WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM patient_encounter WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM financial_trans_result WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM enterprise_prefs WHERE enterprise_id = @a", new SmartParam("@a", Enterprise));
            db.ExecuteNonQuery("DELETE FROM practice_tax WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM practice_misc WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM service_item_mstr WHERE service_item_lib_id = @l", new SmartParam("@l", libraryId));
            db.ExecuteNonQuery("DELETE FROM cpt4_code_mstr WHERE cpt4_code_id = 'T9944'");
            db.ExecuteNonQuery("DELETE FROM library_mstr WHERE library_id = @l", new SmartParam("@l", libraryId));
            db.ExecuteNonQuery("DELETE FROM payer_mstr WHERE payer_id = @y", new SmartParam("@y", payerId.ToString().ToUpper()));
        }

        public void Dispose()
        {
            Clean();
            db.Dispose();
        }

        private void Task(string id, int status, string deleted)
        {
            Exec("INSERT INTO task_mstr (task_id, enterprise_id, practice_id, subject, task_status, delete_ind) VALUES (@a, @b, @p, 'Approve', @c, @d)",
                id, Enterprise, Practice, status, deleted);
        }

        private System.Collections.Generic.List<FinancialTransactionResult> Recalculate()
        {
            return new GalraNo.Manager.EPM.FinancialTransaction.EpmFinancialTransactionManager().RecalculateEncounter(encounterId, false).ToList();
        }

        private const string Pending = "Unable to recalculate Encounter.  Encounter contains pending task approvals.";

        // The encounter is recalculated: its charge takes the library's price (120), the paid 60 stays and the payer
        // owes the rest; the run's report row is saved.
        [Fact]
        public void EncounterIsRecalculatedFromTheLibrary()
        {
            var results = Recalculate();

            Assert.DoesNotContain(results, r => r.Failure);
            var charge = new ChargeEngine().GetChargeById(chargeId);
            Assert.Equal(new decimal?[] { 120m, 60m, 60m, 0m }, new decimal?[] { charge.Amt, charge.LineItemBalance, charge.Cob1Amt, charge.PatientAmt });
            Assert.Equal("Encounter was successfully recalculated.", db.ExecuteSmartValue(
                "SELECT message_result FROM financial_trans_result WHERE source_id = @e AND source_type = 'V' AND code = 'Q'", new SmartParam("@e", encounterId)).GetString());
        }

        // A payment of the encounter awaiting approval (its task open) holds the recalculation: the run reports it and
        // the charge keeps its price.
        [Fact]
        public void PaymentAwaitingApprovalHoldsTheRecalculation()
        {
            Task(taskId, 1, "N");
            Exec("INSERT INTO task_trans_approval_xref (task_id, practice_id, trans_id, source_id, person_id, approval_amt) VALUES (@a, @p, @b, @e, @c, -60)",
                taskId, Practice, paymentId, encounterId, personId);

            var results = Recalculate();

            Assert.Contains(results, r => r.Failure && r.StatusMessage.Contains(Pending));
            Assert.Equal(100m, new ChargeEngine().GetChargeById(chargeId).Amt);
        }

        // The encounter itself awaiting approval holds it the same way.
        [Fact]
        public void EncounterAwaitingApprovalHoldsTheRecalculation()
        {
            Task(taskId, 1, "N");
            Exec("INSERT INTO task_enc_approval_xref (task_id, practice_id, enc_id, person_id) VALUES (@a, @p, @e, @b)", taskId, Practice, encounterId, personId);

            var results = Recalculate();

            Assert.Contains(results, r => r.Failure && r.StatusMessage.Contains(Pending));
            Assert.Equal(100m, new ChargeEngine().GetChargeById(chargeId).Amt);
        }

        // An approval task that is completed (status 2) or deleted holds nothing.
        [Fact]
        public void CompletedOrDeletedApprovalTaskHoldsNothing()
        {
            string deletedTask = Guid.NewGuid().ToString().ToUpper();
            Task(taskId, 2, "N");
            Exec("INSERT INTO task_trans_approval_xref (task_id, practice_id, trans_id, source_id, person_id, approval_amt) VALUES (@a, @p, @b, @e, @c, -60)",
                taskId, Practice, paymentId, encounterId, personId);
            Task(deletedTask, 1, "Y");
            Exec("INSERT INTO task_enc_approval_xref (task_id, practice_id, enc_id, person_id) VALUES (@a, @p, @e, @b)", deletedTask, Practice, encounterId, personId);

            var results = Recalculate();

            Assert.DoesNotContain(results, r => r.StatusMessage != null && r.StatusMessage.Contains(Pending));
            Assert.Equal(120m, new ChargeEngine().GetChargeById(chargeId).Amt);
        }

        // A charge entered without a date of service is priced at the encounter's date.
        [Fact]
        public void ChargeWithoutADateOfServiceIsRecalculatedAtTheEncounterDate()
        {
            Exec("UPDATE charges SET begin_date_of_service = NULL WHERE charge_id = @a", chargeId);

            var results = Recalculate();

            Assert.DoesNotContain(results, r => r.Failure);
            Assert.Equal(120m, new ChargeEngine().GetChargeById(chargeId).Amt);
        }

        // A rental billed by the month, copied forward onto a new rental encounter for 15 January to 20 March: two whole
        // months and part of a third, so the copied charge bills 3 units.
        [Fact]
        public void RentalCopiedForwardBillsEveryMonthBegun()
        {
            var rentalId = Guid.NewGuid();
            Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, location_id, rendering_provider_id, cob1_payer_id, rental_ind) VALUES (@e, @a, @p, @b, @n, @t, @l, @r, @c, @y)",
                rentalId, Enterprise, Practice, personId, 2, new DateTime(2025, 1, 15), locationId.ToString(), providerId.ToString(), payerId, "Y");
            Exec("UPDATE service_item_mstr SET rental_duration_per_unit = @d WHERE service_item_lib_id = @a", "2", libraryId);

            new GalraNo.Manager.EPM.FinancialTransaction.EpmFinancialTransactionManager().CopyForwardChargesForRentalEncounter(encounterId, rentalId, new DateTime(2025, 1, 15), new DateTime(2025, 3, 20), "U");

            Assert.Equal(3m, Assert.Single(new ChargeEngine().GetChargesBySource("V", rentalId)).Quantity);
        }

        // A batch of rental encounters to convert that names an encounter no longer there reports that one as failed
        // instead of stopping the batch.
        [Fact]
        public void RentalConversionOfAMissingEncounterIsReportedAsFailed()
        {
            var missing = Guid.NewGuid();
            try
            {
                var results = new GalraNo.Manager.EPM.FinancialTransaction.EpmFinancialTransactionManager()
                    .ConvertRentalWipEncounters(new[] { missing }, null, 7).ToList();

                Assert.Contains(results, r => r.Failure && r.Code == "V" && r.StatusMessage.Contains(missing.ToString()));
            }
            finally
            {
                db.ExecuteNonQuery("DELETE FROM financial_trans_result WHERE source_id IS NULL AND message_result LIKE @m", new SmartParam("@m", "%" + missing + "%"));
            }
        }
    }
}
