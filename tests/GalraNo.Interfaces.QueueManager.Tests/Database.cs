using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

// The classes share the program's process instance, its rows and one display: one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace GalraNo.Interfaces.QueueManager.Tests
{
    /// <summary>
    /// The local database (db/setup.sh) set up for the program's process instance ("Rosetta Holding Tank
    /// Manager", which its Main names), and the rows of a practice of the tests' own.
    /// </summary>
    internal static class Database
    {
        public const string InstanceName = "Rosetta Holding Tank Manager";
        public const string Dsn = "Interface58UD2";
        public const string DbUser = "testuser";
        public const string DbPassword = "<password>";
        public const string EnterpriseId = "01460";
        public const string PracticeId = "1460";
        public const string EnterpriseName = "Holding Tank Enterprise";
        public const string PracticeName = "Holding Tank Practice";

        /// <summary>
        /// The EPM database that 170 opens for the licence check, as db/setup.sh leaves a machine: the SQL Server
        /// stand-in on 127.0.0.1:1433 (started here when none listens) and NGConfig.INI naming its DSN (NGProd) in the
        /// Windows folder, here one of the run's own.
        /// </summary>
        public static void EpmWindowsFolder()
        {
            if (!Listening())
            {
                string exe = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer.exe");
                var server = System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo("mono", "\"" + exe + "\" 1433") { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
                server.BeginOutputReadLine();
                server.BeginErrorReadLine();
                AppDomain.CurrentDomain.ProcessExit += (s, e) => { if (!server.HasExited) server.Kill(); };
                for (int i = 0; i < 100 && !Listening(); i++)
                    System.Threading.Thread.Sleep(100);
            }
            string windows = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "queue-manager-windows");
            System.IO.Directory.CreateDirectory(windows);
            // 110's significant-event log names the file in lower case.
            foreach (string name in new[] { "NGConfig.INI", "ngconfig.ini" })
                System.IO.File.WriteAllLines(System.IO.Path.Combine(windows, name),
                    new[] { "[Data Sources]", "Source1=NGProd", "[NGProd]", "UID=" + DbUser, "PWD=" + DbPassword });
            Environment.SetEnvironmentVariable("WINDIR", windows);
        }

        private static bool Listening()
        {
            try
            {
                using (var c = new System.Net.Sockets.TcpClient())
                {
                    c.Connect("127.0.0.1", 1433);
                    return true;
                }
            }
            catch (System.Net.Sockets.SocketException)
            {
                return false;
            }
        }

        public static DatabaseClient Open()
        {
            if (InstanceMgr.ProcessInstance == null)
                InstanceMgr.InitializeProcessInstance(new InstanceMgr(InstanceName));
            // The settings are kept under the instance's name: the program's own clients find them there.
            return new DatabaseClient(new InstanceMgr(InstanceName), Dsn, DbUser, DbPassword);
        }

        public static void Execute(DatabaseClient db, string sql, params object[] values)
        {
            var parameters = new List<SmartParam>();
            for (int i = 0; i < values.Length; i++)
                parameters.Add(new SmartParam("@p" + i, values[i]));
            db.ExecuteNonQuery(sql, parameters.ToArray());
        }

        public static void AddPractice(DatabaseClient db)
        {
            Execute(db, "DELETE FROM practice WHERE practice_id = @p0", PracticeId);
            Execute(db, "DELETE FROM enterprise WHERE enterprise_id = @p0", EnterpriseId);
            Execute(db, "INSERT INTO enterprise (enterprise_id, enterprise_name, delete_ind) VALUES (@p0, @p1, 'N')", EnterpriseId, EnterpriseName);
            Execute(db, "INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES (@p0, @p1, @p2, 'N')", EnterpriseId, PracticeId, PracticeName);
        }

        /// <summary>A user of the practice in one security group, the password hashed as the sign-on hashes it.</summary>
        public static void AddUser(DatabaseClient db, int userId, string loginId, string password)
        {
            string hash = new GalraNo.Shared.Crypto.SHA1().GetHash(loginId.ToLower() + "nghash" + password);
            Execute(db, "DELETE FROM user_group_xref WHERE user_id = @p0", userId);
            Execute(db, "DELETE FROM user_mstr WHERE user_id = @p0", userId);
            Execute(db, "DELETE FROM security_groups WHERE group_id = @p0", userId);
            Execute(db, "INSERT INTO user_mstr (user_id, login_id, password, pin_id, privacy_level, delete_ind, last_name, first_name) VALUES (@p0, @p1, @p2, '', 0, 'N', 'Tester', @p3)", userId, loginId, hash, loginId);
            Execute(db, "INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (@p0, @p1, @p2, @p3)", userId, EnterpriseId, PracticeId, "Group " + userId);
            Execute(db, "INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p1)", userId, userId);
        }

        /// <summary>A system-wide (user -1) preference.</summary>
        public static void SetPreference(DatabaseClient db, int preferenceId, string value)
        {
            Execute(db, "DELETE FROM preference_list WHERE user_id = -1 AND preference_id = @p0", preferenceId);
            Execute(db, "INSERT INTO preference_list (user_id, preference_id, preference_value) VALUES (-1, @p0, @p1)", preferenceId, value);
        }
    }
}
