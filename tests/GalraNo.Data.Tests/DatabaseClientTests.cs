using System;
using System.Data;
using GalraNo.Core;
using GalraNo.Data;
using Xunit;

namespace GalraNo.Data.Tests
{
    // Runs against the local database that db/setup.sh makes: DSN Interface58UD2, table user_pref.
    public class DatabaseClientTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string Enterprise = "T9999";
        private readonly DatabaseClient db;

        public DatabaseClientTests()
        {
            db = new DatabaseClient(new InstanceMgr("GalraNo.Data.Tests"), Dsn, User, Password);
            db.ExecuteNonQuery("DELETE FROM user_pref WHERE enterprise_id = @enterprise_id", new SmartParam("@enterprise_id", Enterprise));
        }

        public void Dispose()
        {
            db.ExecuteNonQuery("DELETE FROM user_pref WHERE enterprise_id = @enterprise_id", new SmartParam("@enterprise_id", Enterprise));
            db.Dispose();
        }

        private int Insert(int userId, string item, string value)
        {
            return db.ExecuteNonQuery(
                "INSERT INTO user_pref (enterprise_id, practice_id, user_id, item_name, item_value) VALUES (@enterprise_id, @practice_id, @user_id, @item_name, @item_value)",
                new SmartParam("@item_value", value), new SmartParam("@user_id", userId), new SmartParam("@enterprise_id", Enterprise),
                new SmartParam("@practice_id", "0001"), new SmartParam("@item_name", item));
        }

        [Fact]
        public void ParameterisedInsertThenSelectByName()
        {
            Assert.Equal(1, Insert(7, "Size", "it's 100|200"));
            var table = new SmartDataTable("SELECT item_name, item_value FROM user_pref WHERE enterprise_id = @enterprise_id AND user_id = @user_id",
                db, new SmartParam("@user_id", 7), new SmartParam("@enterprise_id", Enterprise));
            Assert.Equal(1, table.Count);
            Assert.Equal("it's 100|200", table[0]["item_value"].GetString());
        }

        [Fact]
        public void ScalarAndSmartValue()
        {
            Insert(1, "A", "x");
            Insert(2, "A", null);
            Assert.Equal(2m, db.ExecuteScalar("SELECT COUNT(*) FROM user_pref WHERE enterprise_id = @e", new SmartParam("e", Enterprise)));
            Assert.True(db.ExecuteSmartValue("SELECT item_value FROM user_pref WHERE enterprise_id = @e AND user_id = 2", new SmartParam("@e", Enterprise)).IsNull);
            Assert.True(db.ExecuteSmartValue("SELECT item_value FROM user_pref WHERE enterprise_id = @e AND user_id = 3", new SmartParam("@e", Enterprise)).IsNull);
        }

        [Fact]
        public void ReaderReadsEveryRowInOrder()
        {
            Insert(1, "B", "b");
            Insert(1, "A", "a");
            string seen = "";
            using (var reader = new SmartDataReader("SELECT item_name, user_id FROM user_pref WHERE enterprise_id = @e ORDER BY item_name", db, new SmartParam("@e", Enterprise)))
            {
                while (reader.Read())
                    seen += reader["item_name"].GetString() + reader["user_id"].GetInt32();
            }
            Assert.Equal("A1B1", seen);
        }

        [Fact]
        public void RolledBackTransactionLeavesNothing()
        {
            db.BeginSmartTransaction();
            Insert(1, "A", "a");
            Assert.Equal(1m, db.ExecuteScalar("SELECT COUNT(*) FROM user_pref WHERE enterprise_id = @e", new SmartParam("@e", Enterprise)));
            db.RollbackSmartTransaction();
            Assert.Equal(0m, db.ExecuteScalar("SELECT COUNT(*) FROM user_pref WHERE enterprise_id = @e", new SmartParam("@e", Enterprise)));

            db.BeginSmartTransaction();
            Insert(1, "A", "a");
            db.CommitSmartTransaction();
            Assert.Equal(1m, db.ExecuteScalar("SELECT COUNT(*) FROM user_pref WHERE enterprise_id = @e", new SmartParam("@e", Enterprise)));
        }

        [Fact]
        public void TableFindsByKeyAndWritesBackAddedAndChangedRows()
        {
            Insert(5, "Size", "1");
            const string sql = "SELECT enterprise_id, practice_id, user_id, item_name, item_value FROM user_pref WHERE enterprise_id = @e";
            var table = new SmartDataTable(sql, db, Concurrency.Current, new SmartParam("@e", Enterprise));
            table.Find(Enterprise, "0001", 5, "Size")["item_value"] = "2";
            Assert.Null(table.Find(Enterprise, "0001", 5, "Range"));
            SmartRow row = table.NewRow();
            row["enterprise_id"] = Enterprise;
            row["practice_id"] = "0001";
            row["user_id"] = 5;
            row["item_name"] = new SmartValue("Range");
            row["item_value"] = new SmartValue("30");
            table.Add(row);
            Assert.Equal(2, table.UpdateAndCount());

            var reread = new SmartDataTable(sql, db, new SmartParam("@e", Enterprise));
            Assert.Equal("2", reread.Find(Enterprise, "0001", 5, "Size")["item_value"].GetString());
            Assert.Equal("30", reread.Find(Enterprise, "0001", 5, "Range")["item_value"].GetString());
        }

        [Fact]
        public void InstanceAloneReachesTheDatabaseItsSettingsRegistered()
        {
            using (var again = new DatabaseClient(new InstanceMgr("GalraNo.Data.Tests")))
            {
                Assert.True(again.IsConnected);
                Assert.Equal(Dsn, again.DataSourceName);
                Assert.Equal(User, again.NGUserName);
            }
            Assert.Throws<SmartDBException>(() => new DatabaseClient(new InstanceMgr("no such instance")));
        }

        [Fact]
        public void DatabaseErrorsComeAsSmartDBException()
        {
            Insert(1, "A", "a");
            var ex = Assert.Throws<SmartDBException>(() => Insert(1, "A", "again"));
            Assert.Contains("user_pref", ex.Message);
            Assert.Throws<SmartDBException>(() => db.ExecuteSmartValue("SELECT no_such_column FROM user_pref"));
            Assert.Throws<SmartDBException>(() => new DatabaseClient(new InstanceMgr("x"), Dsn, User, "wrong password"));
            Assert.Throws<SmartDBException>(() => db.CommitSmartTransaction());
            var readOnly = new SmartDataTable("SELECT * FROM user_pref", db, Concurrency.ReadOnly);
            Assert.Throws<SmartDBException>(() => readOnly.Update());
        }

        // SQL Server's T-SQL on the PostgreSQL DSN: TOP, [names], a table hint, a quoted column alias and + on
        // strings, through the SQL Server stand-in's translation.
        [Fact]
        public void TSqlRunsOnThePostgreSqlDsn()
        {
            Insert(1, "B", "b");
            Insert(1, "A", "a");
            using (var reader = new SmartDataReader("SELECT TOP 1 [item_name] + ':' + item_value AS 'Shown' FROM user_pref WITH (NOLOCK) WHERE enterprise_id = @e ORDER BY item_name",
                db, new SmartParam("@e", Enterprise)))
            {
                Assert.True(reader.Read());
                Assert.Equal("A:a", reader["Shown"].GetString());
                Assert.False(reader.Read());
            }
            // A #temp table made by CREATE TABLE, as by SELECT ... INTO, lives for the connection.
            db.ExecuteNonQuery("CREATE TABLE #t34_names (item_name varchar(20))");
            db.ExecuteNonQuery("INSERT INTO #t34_names SELECT item_name FROM user_pref WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
            Assert.Equal(2m, db.ExecuteScalar("SELECT COUNT(*) FROM #t34_names"));
        }

        // A DSN whose driver is a SQL Server one (here FreeTDS's, at the port where PostgreSQL, which speaks no TDS,
        // answers) is opened through SqlClient at the server and port that odbc.ini gives it.
        [Fact]
        public void SqlServerDsnOpensThroughSqlClient()
        {
            string ini = System.IO.Path.GetTempFileName();
            string before = Environment.GetEnvironmentVariable("ODBCINI");
            try
            {
                System.IO.File.WriteAllText(ini, "[T34Sql]\nDriver=FreeTDS\nServer=127.0.0.1\nPort=5432\nDatabase=interface58ud2\n");
                Environment.SetEnvironmentVariable("ODBCINI", ini);
                var ex = Assert.Throws<SmartDBException>(() => new DatabaseClient(new InstanceMgr("T34"), "T34Sql", User, Password));
                Assert.IsType<System.Data.SqlClient.SqlException>(ex.InnerException);
            }
            finally
            {
                Environment.SetEnvironmentVariable("ODBCINI", before);
                System.IO.File.Delete(ini);
            }
        }
    }
}
