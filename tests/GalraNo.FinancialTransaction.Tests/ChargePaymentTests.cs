using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;
using GalraNo.Engine.FinancialTransaction;
using Xunit;

namespace GalraNo.FinancialTransaction.Tests
{
    // Runs against the local database that db/setup.sh makes (DSN Interface58UD2), tables of
    // db/150_financial_transaction.sql. The engines open their own clients on the process instance.
    [Collection("FinancialTransactionDatabase")]
    public class ChargePaymentTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string Practice = "9901";
        private readonly DatabaseClient db;
        private readonly Guid encounterId = Guid.NewGuid();
        private readonly Guid personId = Guid.NewGuid();
        private readonly Guid payerId = Guid.NewGuid();
        private readonly Guid libraryId = Guid.NewGuid();
        private readonly Guid locationId = Guid.NewGuid();
        private readonly Guid providerId = Guid.NewGuid();

        public ChargePaymentTests()
        {
            InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.FinancialTransaction.Tests"));
            db = new DatabaseClient(InstanceMgr.ProcessInstance, Dsn, User, Password);
            Clean();
        }

        public void Dispose()
        {
            Clean();
            db.Dispose();
        }

        private void Clean()
        {
            db.ExecuteNonQuery("DELETE FROM trans_detail WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM transactions WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM charges WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM patient_procedure WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM patient_encounter WHERE enc_id = @e", new SmartParam("@e", encounterId));
            db.ExecuteNonQuery("DELETE FROM financial_trans_result WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM enterprise_prefs WHERE enterprise_id = 'E9901'");
            db.ExecuteNonQuery("DELETE FROM practice_tax WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM practice_misc WHERE practice_id = @p", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("DELETE FROM service_item_mstr WHERE service_item_lib_id = @l", new SmartParam("@l", libraryId));
            db.ExecuteNonQuery("DELETE FROM cpt4_code_mstr WHERE cpt4_code_id = 'T9921'");
            db.ExecuteNonQuery("DELETE FROM library_mstr WHERE library_id = @l", new SmartParam("@l", libraryId));
            db.ExecuteNonQuery("DELETE FROM payer_mstr WHERE payer_id = @y", new SmartParam("@y", payerId.ToString().ToUpper()));
        }

        private ChargeData NewCharge(decimal amount)
        {
            return new ChargeData
            {
                EnterpriseId = "00001",
                PracticeId = Practice,
                ChargeId = Guid.NewGuid(),
                PersonId = personId,
                SourceId = encounterId,
                SourceType = "V",
                ServiceItemId = "99213",
                Cpt4CodeId = "99213",
                Amt = amount,
                Quantity = 1,
                UnitPrice = amount,
                BeginDateOfService = new DateTime(2024, 3, 4),
                EndDateOfService = new DateTime(2024, 3, 4),
                Status = "U",
                SeqNumber = 1,
                CreateTimestamp = DateTime.Now,
                ModifyTimestamp = DateTime.Now,
                StatementAgingDate = new DateTime(2024, 3, 4),
                CreatedBy = 7,
                ModifiedBy = 7
            };
        }

        private PatientProcedureData ProcedureFor(ChargeData charge)
        {
            return new PatientProcedureData
            {
                UniqId = Guid.NewGuid(),
                EnterpriseId = charge.EnterpriseId,
                PracticeId = Practice,
                PersonId = personId,
                EncounterId = encounterId,
                ServiceItemId = charge.ServiceItemId,
                Cpt4CodeId = charge.Cpt4CodeId,
                ServiceDate = charge.BeginDateOfService.Value,
                Units = 1,
                Amount = charge.Amt,
                CreatedBy = 7,
                ModifiedBy = 7,
                CreateTimestamp = DateTime.Now,
                ModifyTimestamp = DateTime.Now
            };
        }

        // The charge job: the engine splits a new charge to the payer, posts it with its procedure
        // through the data access in one transaction, and reads it back with its balance.
        [Fact]
        public void ChargeIsPostedWithItsProcedureAndReadBack()
        {
            var engine = new ChargeEngine();
            var charge = NewCharge(100m);
            engine.CalculateBucketsForANewCharge(charge, payerId);

            Assert.True(engine.AddPatientProceduresAndChargesForNewRentalEnc(new[] { charge }, new[] { ProcedureFor(charge) }));

            var read = engine.GetChargesBySource("V", encounterId).Single();
            Assert.Equal(charge.ChargeId, read.ChargeId);
            Assert.Equal(100m, read.Amt);
            Assert.Equal(100m, read.Cob1Amt);
            Assert.Equal(0m, read.PatientAmt);
            Assert.True(read.ProcClaimCob1Indicator);
            Assert.Equal(new DateTime(2024, 3, 4), read.BeginDateOfService);
            Assert.Equal(100m, read.LineItemBalance);
            Assert.True(engine.IsLineItemBalanced(read));
            Assert.Single(new PatientProcedureDataAccess().GetByCpt4Code("99213").Where(p => p.EncounterId == encounterId));
        }

        // A payer's payment as the posting screens write it: the transaction and its detail line
        // against the charge (these parts only read such lines; they post the contractual
        // adjustment on them).
        private void PostPayment(ChargeData charge, decimal paid)
        {
            var transId = Guid.NewGuid();
            db.ExecuteNonQuery(
                "INSERT INTO transactions (trans_id, practice_id, source_id, source_type, person_id, payer_id, type, tran_amt, post_ind, created_by, modified_by) " +
                "VALUES (@trans_id, @practice_id, @source_id, 'V', @person_id, @payer_id, 'P', @tran_amt, 'Y', 7, 7)",
                new SmartParam("@trans_id", transId), new SmartParam("@practice_id", Practice), new SmartParam("@source_id", encounterId),
                new SmartParam("@person_id", personId), new SmartParam("@payer_id", payerId), new SmartParam("@tran_amt", paid));
            db.ExecuteNonQuery(
                "INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, paid_amt, post_ind, created_by, modified_by) " +
                "VALUES (@trans_id, @charge_id, @practice_id, @source_id, 'V', @paid_amt, 'Y', 7, 7)",
                new SmartParam("@trans_id", transId), new SmartParam("@charge_id", charge.ChargeId), new SmartParam("@practice_id", Practice),
                new SmartParam("@source_id", encounterId), new SmartParam("@paid_amt", paid));
        }

        // The payment job: a payment and its contractual adjustment on a posted charge lower the
        // line balance the engine reads; the buckets written back through the engine balance it again.
        [Fact]
        public void PaymentAndAdjustmentLowerTheBalanceAndBucketsFollow()
        {
            var engine = new ChargeEngine();
            var charge = NewCharge(100m);
            engine.CalculateBucketsForANewCharge(charge, payerId);
            Assert.True(engine.AddPatientProceduresAndChargesForNewRentalEnc(new[] { charge }, new[] { ProcedureFor(charge) }));

            PostPayment(charge, -60m);
            new TransDetailDataAccess().UpdateContractualAutoAdjustmentAmount(charge.ChargeId, -15m);

            Assert.True(new TransDetailEngine().ChargeTransactionDetailPresent(charge.ChargeId));
            var detail = new TransDetailDataAccess().GetByCharge(charge.ChargeId).Single();
            Assert.Equal(-60m, detail.PaidAmt);
            Assert.Equal(-15m, detail.AdjustAmt);
            Assert.Equal(-60m, new TransactionDataAccess().GetByEncounter(encounterId).Single().TranAmt);

            var read = engine.GetChargesBySource("V", encounterId).Single();
            Assert.Equal(-75m, read.SumOfTransactionDetail);
            Assert.Equal(25m, read.LineItemBalance);
            Assert.False(engine.IsLineItemBalanced(read));

            read.Cob1Amt = read.LineItemBalance;
            engine.UpdateChargeAmounts(new[] { read });
            Assert.True(engine.IsLineItemBalanced(engine.GetChargeById(charge.ChargeId)));
        }

        // The payment job as the program joins it: a payment on a posted charge, then 194's manager
        // recalculates the charge (113's charge screens call RecalculateChargeForEncounter) through 114's
        // engines and 036's data access. None of 194, 114 and 036 has a member that writes a payment, so
        // the payment line is the posting screens' (above). An encounter of the test's own enterprise and
        // practice with its payer (the tax step reads the payer's master row): its library prices the item,
        // the practice has taxes off. The run's report row is saved.
        [Fact]
        public void ManagerRecalculatesAPaidChargeAndSavesItsReport()
        {
            var engine = new ChargeEngine();
            var charge = NewCharge(100m);
            charge.EnterpriseId = "E9901";
            charge.ServiceItemLibraryId = libraryId;
            charge.LocationId = locationId;
            charge.RenderingId = providerId;
            engine.CalculateBucketsForANewCharge(charge, payerId);
            Assert.True(engine.AddPatientProceduresAndChargesForNewRentalEnc(new[] { charge }, new[] { ProcedureFor(charge) }));
            PostPayment(charge, -60m);
            var posted = engine.GetChargeById(charge.ChargeId);
            posted.Cob1Amt = posted.LineItemBalance;
            engine.UpdateChargeAmounts(new[] { posted });
            db.ExecuteNonQuery("INSERT INTO payer_mstr (payer_id, payer_name) VALUES (@y, 'Test Health Plan')", new SmartParam("@y", payerId.ToString().ToUpper()));
            db.ExecuteNonQuery("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, location_id, rendering_provider_id, cob1_payer_id) VALUES (@e, 'E9901', @p, @person, 1, @t, @loc, @prov, @y)",
                new SmartParam("@e", encounterId), new SmartParam("@p", Practice), new SmartParam("@person", personId),
                new SmartParam("@t", new DateTime(2024, 3, 4)),
                new SmartParam("@loc", locationId.ToString()), new SmartParam("@prov", providerId.ToString()), new SmartParam("@y", payerId));

            db.ExecuteNonQuery("INSERT INTO library_mstr (library_id, description, delete_ind) VALUES (@l, 'Test fees', 'N')", new SmartParam("@l", libraryId));
            db.ExecuteNonQuery("INSERT INTO enterprise_prefs (enterprise_id) VALUES ('E9901') ");
            db.ExecuteNonQuery("INSERT INTO practice_misc (practice_id, service_item_lib_id) VALUES (@p, @l)", new SmartParam("@p", Practice), new SmartParam("@l", libraryId));
            db.ExecuteNonQuery("INSERT INTO practice_tax (practice_id, enable_tx_charges_ind) VALUES (@p, 'N')", new SmartParam("@p", Practice));
            db.ExecuteNonQuery("INSERT INTO cpt4_code_mstr (cpt4_code_id, description) VALUES ('T9921', 'Office visit')");
            db.ExecuteNonQuery("INSERT INTO service_item_mstr (service_item_lib_id, service_item_id, description, cpt4_code_id, current_price, eff_date, exp_date, delete_ind) " +
                "VALUES (@l, '99213', 'Office visit', 'T9921', 120, '20200101', '20301231', 'N')", new SmartParam("@l", libraryId));

            var manager = new GalraNo.Manager.EPM.FinancialTransaction.EpmFinancialTransactionManager();
            var results = manager.RecalculateChargeForEncounter(charge.ChargeId, encounterId).ToList();

            // The library's price (120) replaces the charge's 100; the paid 60 stays, the payer owes the rest.
            Assert.DoesNotContain(results, r => r.Failure);
            Assert.Contains(results, r => r.Code == "Q");
            var recalculated = engine.GetChargeById(charge.ChargeId);
            Assert.Equal(120m, recalculated.UnitPrice);
            Assert.Equal(120m, recalculated.Amt);
            Assert.Equal(60m, recalculated.LineItemBalance);
            Assert.Equal(60m, recalculated.Cob1Amt);
            Assert.Equal(0m, recalculated.PatientAmt);
            Assert.Equal("Encounter was successfully recalculated.", db.ExecuteSmartValue(
                "SELECT message_result FROM financial_trans_result WHERE source_id = @e AND source_type = 'V' AND code = 'Q'", new SmartParam("@e", encounterId)).GetString());
        }

        [Fact]
        public void AdjustmentOnAChargeWithoutDetailLinesIsRefused()
        {
            var ex = Assert.Throws<Exception>(() => new TransDetailDataAccess().UpdateContractualAutoAdjustmentAmount(Guid.NewGuid(), -15m));
            Assert.Contains("charge id was not found", ex.Message);
        }

        // Without a payer a new charge is the patient's; a price cut comes off COB1 first, then COB2,
        // and the patient bucket last.
        [Fact]
        public void BucketsOfANewChargeAndOfAPriceCut()
        {
            var engine = new ChargeEngine();
            var selfPay = NewCharge(80m);
            engine.CalculateBucketsForANewCharge(selfPay, null);
            Assert.Equal(80m, selfPay.PatientAmt);
            Assert.Equal(0m, selfPay.Cob1Amt);
            Assert.False(selfPay.ProcClaimCob1Indicator);

            var split = NewCharge(60m);
            split.Cob1Amt = 30m;
            split.Cob2Amt = 20m;
            split.Cob3Amt = 0m;
            split.PatientAmt = 10m;
            split.LineItemBalance = 60m;
            engine.ProrateCharge(split, 20m, false);
            Assert.Equal(0m, split.Cob1Amt);
            Assert.Equal(10m, split.Cob2Amt);
            Assert.Equal(10m, split.PatientAmt);
            Assert.False(split.ProcClaimCob1Indicator);
            Assert.True(split.ProcClaimCob2Indicator);
        }

        // A practice without a tax row charges no tax: its tax mode is not set.
        [Fact]
        public void TaxModeOfAPracticeWithoutTaxSettingsIsNotSet()
        {
            Assert.Equal(ChargeData.TaxMode.NotSet, new ChargeEngine().TaxMode(Practice, locationId, payerId, "V", encounterId, new DateTime(2024, 3, 4)));
        }

        // On a charge with a credit balance (the patient's bucket at -20) a price rise and a price cut
        // move the patient's bucket, so the buckets still add up to the balance.
        [Fact]
        public void PriceChangesOnACreditBalanceKeepTheChargeBalanced()
        {
            var engine = new ChargeEngine();
            var credit = NewCharge(100m);
            credit.Cob1Amt = 0m;
            credit.PatientAmt = -20m;
            credit.SumOfTransactionDetail = -120m;
            credit.LineItemBalance = -20m;
            engine.ProrateCharge(credit, 110m, false);
            credit.LineItemBalance = -10m;
            Assert.Equal(-10m, credit.PatientAmt);
            engine.ProrateCharge(credit, 90m, false);
            credit.LineItemBalance = -30m;
            Assert.Equal(-30m, credit.PatientAmt);
            Assert.True(engine.IsLineItemBalanced(credit));
        }
    }
}
