using System;
using System.IO;
using GalraNo.Core;
using GalraNo.Data;
using Xunit;

namespace GalraNo.Interfaces.NgEpmWrapper.Tests
{
    // The interface task (173's TaskAction.CreateTask, as an import agent calls it) on the local database: the wrapper
    // opens the EPM database object from the DSN it is given (NGProd, the SQL Server stand-in that build.sh starts) and
    // the INI in the Windows directory (WINDIR, as the EPM's start command names it), then 211 raises the task of the
    // practice's rule for the interface event and writes the details to it.
    public class InterfaceTaskTests
    {
        private const string PracticeId = "9444";
        private const int AgentTypeAction = 114;
        private const string PersonId = "c4440000-0000-0000-0000-000000000001";
        private const string EncId = "c4440000-0000-0000-0000-000000000002";

        private static DatabaseClient Open()
        {
            if (InstanceMgr.ProcessInstance == null)
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.Interfaces.NgEpmWrapper.Tests"));
            return new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>");
        }

        private static void Exec(string sql, params object[] values)
        {
            var pars = new SmartParam[values.Length];
            for (int i = 0; i < values.Length; i++) pars[i] = new SmartParam("@p" + i, values[i], System.Data.ParameterDirection.Input);
            using (var db = Open()) db.ExecuteNonQuery(sql, pars);
        }

        private static object Value(string sql, params object[] values)
        {
            var pars = new SmartParam[values.Length];
            for (int i = 0; i < values.Length; i++) pars[i] = new SmartParam("@p" + i, values[i], System.Data.ParameterDirection.Input);
            using (var db = Open()) { var v = db.ExecuteSmartValue(sql, pars); return v.IsNull ? null : v.Value; }
        }

        private static void Rule(bool remove)
        {
            Exec("DELETE FROM task_mstr WHERE practice_id = @p0", PracticeId);
            Exec("DELETE FROM task_type_action WHERE task_type_action_id = 'T444-A'");
            Exec("DELETE FROM task_type_action_members WHERE practice_id = @p0", PracticeId);
            Exec("DELETE FROM task_type_mstr WHERE task_type_id = '74440000-0000-0000-0000-000000000001'");
            Exec("DELETE FROM task_actions WHERE task_action_id = @p0 AND description = 'T444'", AgentTypeAction);
            if (remove) return;
            Exec("INSERT INTO task_actions (task_action_id, description) VALUES (@p0, 'T444')", AgentTypeAction);
            Exec("INSERT INTO task_type_action (task_type_action_id, task_action_id, action_type, source_type) VALUES ('T444-A', @p0, '1', 'BB')", AgentTypeAction);
            Exec("INSERT INTO task_type_action_members (task_type_action_member_id, task_type_action_id, practice_id, task_type_id) VALUES ('T444-M', 'T444-A', @p0, '74440000-0000-0000-0000-000000000001')", PracticeId);
            Exec("INSERT INTO task_type_mstr (task_type_id, description, delete_ind) VALUES ('74440000-0000-0000-0000-000000000001', 'Review the lab import', 'N')");
        }

        // The practice's rule for the interface event raises its task for the person, with the interface's details.
        [Fact]
        public void CreateTaskRaisesThePracticesInterfaceTask()
        {
            string windows = Path.Combine(Path.GetTempPath(), "epm-windows-" + System.Diagnostics.Process.GetCurrentProcess().Id);
            Directory.CreateDirectory(windows);
            foreach (string name in new[] { "NGConfig.INI", "ngconfig.ini" })
                File.WriteAllLines(Path.Combine(windows, name), new[] { "[Data Sources]", "Source1=NGProd", "[NGProd]", "UID=testuser", "PWD=<password>", "[ENVIRONMENT]", "LocalDirectory=" + windows + "\\" });
            Environment.SetEnvironmentVariable("WINDIR", windows);
            Environment.SetEnvironmentVariable("windir", windows);
            Rule(false);
            try
            {
                var task = new TaskAction { EnterpriseId = "94404", PracticeId = PracticeId, PersonId = PersonId, EncId = EncId, Details = "HL7 result for Ann Payne", InterfaceName = "LabImport" };
                task.Initialize("NGProd", "testuser", "<password>");
                task.CreateTask();
                Assert.Equal("Review the lab import/HL7 result for Ann Payne/" + PersonId, Value("SELECT subject || '/' || task_details || '/' || source1_id FROM task_mstr WHERE practice_id = @p0", PracticeId));
            }
            finally
            {
                Rule(true);
            }
        }
    }
}
