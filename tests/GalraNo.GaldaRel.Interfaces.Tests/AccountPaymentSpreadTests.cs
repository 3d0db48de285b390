using System;
using System.Data.Odbc;
using GalraNo.GaldaRel.Interop;
using GalraNo.NextMD.Interop;
using Xunit;

namespace GalraNo.GaldaRel.Interfaces.Tests
{
    // An online account payment (001's NextMDEPMBizModel over 113's MITAREXBizModel, as the portal's queue processor
    // hands it over) on an account whose guarantor has an encounter with a charge: the account's charges are loaded
    // (ng_express_load_charges, db/505), the payment is spread over them by the practice's patient payment spread and
    // stored in the day's patient-pay batch.
    public class AccountPaymentSpreadTests : IDisposable
    {
        private const string Enterprise = "99583", Practice = "9583";
        private const int User = 99583;
        private readonly string person = Guid.NewGuid().ToString().ToUpper();
        private readonly string account = Guid.NewGuid().ToString().ToUpper();
        private readonly string encounter = Guid.NewGuid().ToString().ToUpper();
        private readonly string charge = Guid.NewGuid().ToString().ToUpper();
        private readonly string tranCode = Guid.NewGuid().ToString().ToUpper();

        private static OdbcConnection Open()
        {
            var connection = new OdbcConnection("DSN=" + RosettaInterfaceFactoryTests.Dsn + ";UID=" + RosettaInterfaceFactoryTests.User + ";PWD=" + RosettaInterfaceFactoryTests.Password);
            connection.Open();
            return connection;
        }

        private static void Exec(string sql, params object[] values)
        {
            using (var connection = Open())
            using (var command = connection.CreateCommand())
            {
                command.CommandText = sql;
                foreach (var value in values)
                    command.Parameters.AddWithValue("p", value);
                command.ExecuteNonQuery();
            }
        }

        private static string Value(string sql, params object[] values)
        {
            using (var connection = Open())
            using (var command = connection.CreateCommand())
            {
                command.CommandText = sql;
                foreach (var value in values)
                    command.Parameters.AddWithValue("p", value);
                object result = command.ExecuteScalar();
                return result == null || result is DBNull ? null : result.ToString();
            }
        }

        public AccountPaymentSpreadTests()
        {
            Remove();
            Exec("INSERT INTO enterprise (enterprise_id, enterprise_name, delete_ind) VALUES (?, 'Enterprise 99583', 'N')", Enterprise);
            Exec("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES (?, ?, 'Practice 9583', 'N')", Enterprise, Practice);
            Exec("INSERT INTO enterprise_prefs (enterprise_id) VALUES (?)", Enterprise);
            Exec("INSERT INTO user_mstr (user_id, login_id, password, pin_id, privacy_level, delete_ind, last_name, first_name) VALUES (?, 'epm9583', '', '', 0, 'N', 'User', 'Test')", User);
            Exec("INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (?, ?, ?, 'EPM tests')", User, Enterprise, Practice);
            Exec("INSERT INTO user_group_xref (user_id, group_id) VALUES (?, ?)", User, User);
            // The practice's online payment code and its spread of a patient's payment (first in, first out).
            Exec("INSERT INTO tran_code_mstr (tran_code_id, description, type, source, sign_type, delete_ind) VALUES (?::uuid, 'Online payment', 'C', 'P', -1, 'N')", tranCode);
            Exec("INSERT INTO practice_defaults (practice_id, def_etran_pay_tran, def_spread_type_pat_adj) VALUES (?, ?, 'F')", Practice, tranCode);
            Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (?, '9583001', ?, ?, 'Payne', 'Ann', '19700101', 'F')", person, Enterprise, Practice);
            Exec("INSERT INTO accounts (acct_id, acct_nbr, guar_id, guar_type, practice_id) VALUES (?, '9583', ?, 'P', ?)", account, person, Practice);
            Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, enc_status, billable_ind, guar_id, guar_type) VALUES (?::uuid, ?, ?, ?::uuid, 9583, now(), 'B', 'Y', ?::uuid, 'P')", encounter, Enterprise, Practice, person, person);
            Exec("INSERT INTO charges (enterprise_id, practice_id, charge_id, person_id, source_id, source_type, service_item_id, cpt4_code_id, amt, quantity, unit_price, cob1_amt, cob2_amt, cob3_amt, pat_amt, begin_date_of_service, end_date_of_service, status, seq_nbr, created_by, modified_by) VALUES (?, ?, ?::uuid, ?::uuid, ?::uuid, 'V', '99213', '99213', 100, 1, 100, 0, 0, 0, 100, '20240304', '20240304', 'B', 1, 1, 1)", Enterprise, Practice, charge, person, encounter);
        }

        private void Remove()
        {
            Exec("DELETE FROM trans_detail WHERE practice_id = ?", Practice);
            Exec("DELETE FROM transactions WHERE practice_id = ?", Practice);
            Exec("DELETE FROM charges WHERE practice_id = ?", Practice);
            Exec("DELETE FROM patient_encounter WHERE practice_id = ?", Practice);
            Exec("DELETE FROM accounts WHERE practice_id = ?", Practice);
            Exec("DELETE FROM person WHERE person_nbr = '9583001' AND practice_id = ?", Practice);
            Exec("DELETE FROM batches WHERE practice_id = ?", Practice);
            Exec("DELETE FROM batch_groups WHERE practice_id = ?", Practice);
            Exec("DELETE FROM practice_defaults WHERE practice_id = ?", Practice);
            Exec("DELETE FROM tran_code_mstr WHERE description = 'Online payment' AND tran_code_id::text = lower(?)", tranCode);
            Exec("DELETE FROM user_group_xref WHERE user_id = ?", User);
            Exec("DELETE FROM security_groups WHERE group_id = ?", User);
            Exec("DELETE FROM user_mstr WHERE user_id = ?", User);
            Exec("DELETE FROM enterprise_prefs WHERE enterprise_id = ?", Enterprise);
            Exec("DELETE FROM practice WHERE practice_id = ?", Practice);
            Exec("DELETE FROM enterprise WHERE enterprise_id = ?", Enterprise);
        }

        public void Dispose()
        {
            Remove();
        }

        private NextMDEPMBizModel Model()
        {
            NextMDEPMBizModel model = new NextMDEPMBizModel("NGProd", RosettaInterfaceFactoryTests.User, RosettaInterfaceFactoryTests.Password);
            model.EnterpriseID = Enterprise;
            model.PracticeID = Practice;
            model.User = User;
            return model;
        }

        private static string Payment(string source)
        {
            return Value("SELECT t.batch_nbr || ' ' || t.type || ' ' || t.source_type || ' ' || t.tran_amt || ' ' || t.tracking_desc_40 FROM transactions t WHERE t.practice_id = ? AND t.source_id::text = lower(?) AND t.batch_date = current_date", Practice, source);
        }

        private static string Paid(string chargeId)
        {
            return Value("SELECT string_agg(td.source_type || ' ' || td.paid_amt, ';') FROM trans_detail td WHERE td.practice_id = ? AND td.charge_id::text = lower(?)", Practice, chargeId);
        }

        // A payment of 10.00 on the account is stored in the day's patient-pay batch as the guarantor's payment on the
        // account, spread to the encounter's charge.
        [Fact]
        public void PaymentIsStoredAndSpreadToTheAccountsCharge()
        {
            Assert.Equal(ReturnCodeConstants.mmReturnCodeSuccess, Model().CreateAccountPayment(new Guid(account), "A1", "CC", "4111111111111111", 10m));

            Assert.Equal("0001 C A -10.00 NextMD  CC 4111111111111111 A1", Payment(account));
            Assert.Equal("V -10.00", Paid(charge));
        }

        // The account's charges are those of the encounters its guarantor is guarantor of: a charge of another
        // guarantor's encounter in the practice takes nothing of the payment.
        [Fact]
        public void ChargesOfAnotherGuarantorAreNotPaid()
        {
            string other = Guid.NewGuid().ToString().ToUpper(), otherEncounter = Guid.NewGuid().ToString().ToUpper(), otherCharge = Guid.NewGuid().ToString().ToUpper();
            Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, enc_status, billable_ind, guar_id, guar_type) VALUES (?::uuid, ?, ?, ?::uuid, 9584, now(), 'B', 'Y', ?::uuid, 'P')", otherEncounter, Enterprise, Practice, other, other);
            Exec("INSERT INTO charges (enterprise_id, practice_id, charge_id, person_id, source_id, source_type, service_item_id, cpt4_code_id, amt, quantity, unit_price, cob1_amt, cob2_amt, cob3_amt, pat_amt, begin_date_of_service, end_date_of_service, status, seq_nbr, created_by, modified_by) VALUES (?, ?, ?::uuid, ?::uuid, ?::uuid, 'V', '99213', '99213', 100, 1, 100, 0, 0, 0, 100, '20240101', '20240101', 'B', 1, 1, 1)", Enterprise, Practice, otherCharge, other, otherEncounter);

            Model().CreateAccountPayment(new Guid(account), "A1", "CC", "4111111111111111", 10m);

            Assert.Equal("V -10.00", Paid(charge));
            Assert.Null(Paid(otherCharge));
        }
    }
}
