using System;
using System.Data.Odbc;
using GalraNo.NextMD.Interop;
using Xunit;

namespace GalraNo.GaldaRel.Interfaces.Tests
{
    // An online account payment as the portal's queue processor (095's NGBizModelProxy) hands it to the EPM business
    // model wrapper (001's NextMDEPMBizModel over 113's MITAREXBizModel): the wrapper is given the EPM database's DSN
    // (NGProd, the SQL Server stand-in of db/setup.sh) and the practice's user, and the payment goes into the day's
    // patient-pay batch of the practice, which it finds or makes (batches and batch_groups).
    public class AccountPaymentBatchTests : IDisposable
    {
        private const string Enterprise = "99552", Practice = "9552";
        private const int User = 99552;
        private readonly string person = Guid.NewGuid().ToString().ToUpper();
        private readonly string account = Guid.NewGuid().ToString().ToUpper();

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

        public AccountPaymentBatchTests()
        {
            Remove();
            Exec("INSERT INTO enterprise (enterprise_id, enterprise_name, delete_ind) VALUES (?, 'Enterprise 99552', 'N')", Enterprise);
            Exec("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES (?, ?, 'Practice 9552', 'N')", Enterprise, Practice);
            Exec("INSERT INTO enterprise_prefs (enterprise_id) VALUES (?)", Enterprise);
            Exec("INSERT INTO user_mstr (user_id, login_id, password, pin_id, privacy_level, delete_ind, last_name, first_name) VALUES (?, 'epm9552', '', '', 0, 'N', 'User', 'Test')", User);
            Exec("INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (?, ?, ?, 'EPM tests')", User, Enterprise, Practice);
            Exec("INSERT INTO user_group_xref (user_id, group_id) VALUES (?, ?)", User, User);
            Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (?, '9552001', ?, ?, 'Payne', 'Ann', '19700101', 'F')", person, Enterprise, Practice);
            Exec("INSERT INTO accounts (acct_id, acct_nbr, guar_id, guar_type, practice_id) VALUES (?, '9552', ?, 'P', ?)", account, person, Practice);
        }

        private void Remove()
        {
            Exec("DELETE FROM accounts WHERE practice_id = ?", Practice);
            Exec("DELETE FROM person WHERE person_nbr = '9552001' AND practice_id = ?", Practice);
            Exec("DELETE FROM batches WHERE practice_id = ?", Practice);
            Exec("DELETE FROM batch_groups WHERE practice_id = ?", Practice);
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

        private static string Batches()
        {
            return Value("SELECT string_agg(batch_nbr || ' ' || batch_group_nbr || ' ' || batch_type || ' ' || description, ';' ORDER BY batch_nbr) FROM batches WHERE practice_id = ? AND batch_date = current_date", Practice);
        }

        private static string BatchGroups()
        {
            return Value("SELECT string_agg(batch_group_nbr || ' ' || batch_cnt || ' ' || description, ';' ORDER BY batch_group_nbr) FROM batch_groups WHERE practice_id = ? AND batch_group_date = current_date", Practice);
        }

        // The practice's first online payment of the day makes its patient-pay batch, numbered 0001 in group 0001.
        [Fact]
        public void FirstPaymentOfTheDayMakesThePatientPayBatch()
        {
            Model().CreateAccountPayment(new Guid(account), "A1", "CC", "4111111111111111", 10m);

            Assert.Equal("0001 0001 X NextMD Patient Pay Batch", Batches());
            Assert.Equal("0001 1 NextMD Patient Pay Batch", BatchGroups());
        }

        // A later payment of the same day goes into the open batch: no second batch or group is made.
        [Fact]
        public void LaterPaymentOfTheDayUsesTheOpenBatch()
        {
            Model().CreateAccountPayment(new Guid(account), "A1", "CC", "4111111111111111", 10m);
            Model().CreateAccountPayment(new Guid(account), "A2", "CC", "4111111111111111", 5m);

            Assert.Equal("0001 0001 X NextMD Patient Pay Batch", Batches());
            Assert.Equal("0001 1 NextMD Patient Pay Batch", BatchGroups());
        }

        // With the day's batch 0041 (group 0007) closed and a batch not numbered, the new batch and group take the next
        // numbers after the highest numeric ones.
        [Fact]
        public void NewBatchTakesTheNextNumbersOfTheDay()
        {
            Exec("INSERT INTO batch_groups (practice_id, batch_group_date, batch_group_nbr, description, batch_cnt, batch_status) VALUES (?, current_date, '0007', 'Closed', 1, '01')", Practice);
            Exec("INSERT INTO batches (practice_id, batch_date, batch_nbr, batch_group_date, batch_group_nbr, description, batch_type, batch_status) VALUES (?, current_date, '0041', current_date, '0007', 'Closed', 'X', '01')", Practice);
            Exec("INSERT INTO batches (practice_id, batch_date, batch_nbr, batch_group_date, batch_group_nbr, description, batch_type, batch_status) VALUES (?, current_date, 'MISC', current_date, '0007', 'Closed', 'X', '01')", Practice);

            Model().CreateAccountPayment(new Guid(account), "A1", "CC", "4111111111111111", 10m);

            Assert.Equal("0041 0007 X Closed;0042 0008 X NextMD Patient Pay Batch;MISC 0007 X Closed", Batches());
            Assert.Equal("0007 1 Closed;0008 1 NextMD Patient Pay Batch", BatchGroups());
        }
    }
}
