using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Database;
using Xunit;

namespace GalraNo.Interfaces.QueueManager.Tests
{
    /// <summary>
    /// The queue screen behind the login, as the main window wires it for a signed-in user: its refresh reads the
    /// practice's holding-tank rows of the interface queue (intrf_queue) into the queue grid.
    /// </summary>
    public class QueueScreenTests
    {
        private readonly Guid m_Parked = Guid.NewGuid();
        private readonly Guid m_Second = Guid.NewGuid();
        private readonly Guid m_Imported = Guid.NewGuid();

        public QueueScreenTests()
        {
            using (var db = Database.Open())
            {
                Database.AddPractice(db);
                Database.SetPreference(db, 1518, "100");
                Database.Execute(db, "DELETE FROM intrf_queue WHERE practice_id = @p0", Database.PracticeId);
                AddRow(db, m_Parked, "HOLDINGTANK", "Parked");
                AddRow(db, m_Second, "HOLDINGTANK", "Second");
                AddRow(db, m_Imported, "SUCCESS", "Imported");
            }
        }

        private static void AddRow(GalraNo.Data.DatabaseClient db, Guid queueId, string state, string lastName)
        {
            Database.Execute(db,
                "INSERT INTO intrf_queue (queue_id, enterprise_id, practice_id, last_name, first_name, type, state, agent_name, agent_type, comments) " +
                "VALUES (@p0, @p1, @p2, @p3, 'Tank', 'LabOrder', @p4, 'Lab Import', 'HL7 Lab Import', 'parked')",
                queueId, Database.EnterpriseId, Database.PracticeId, lastName, state);
        }

        /// <summary>The signed-in user (behind the login) with the View permission.</summary>
        private class SignedInUser : IUser, IUserPermissions
        {
            public string UserId { get { return "91460"; } }
            public string PracticeId { get { return Database.PracticeId; } }
            public string PracticeName { get; set; }
            public string EnterpriseId { get { return Database.EnterpriseId; } }
            public string EnterpriseName { get { return Database.EnterpriseName; } }
            public IUserPermissions Permissions { get { return this; } }
            public ChangePracticeReturnStatus ChangePracticeReturnSuccess(string practiceId) { throw new NotSupportedException(); }
            public bool Add { get { return true; } }
            public bool Delete { get { return true; } }
            public bool View { get { return true; } }
            public bool Update { get { return true; } }
            public bool ViewOrphaned { get { return true; } }
            public bool BatchExport { get { return true; } }
            public bool AllowOrphan { get { return true; } }
        }

        /// <summary>The main window's status bar counts and orphan indication.</summary>
        private class StatusBar : IRowCountListener, IOrphanedRecordsListener
        {
            public int Visible = -1, Total = -1;
            public void SetVisibleRowCount(int visibleRowCount) { Visible = visibleRowCount; }
            public void SetTotalRowCount(int totalRowCount) { Total = totalRowCount; }
            public void SetVisibleAndTotalRowCounts(int visibleRowCount, int totalRowCount) { Visible = visibleRowCount; Total = totalRowCount; }
            public void SetOrphanedRecordsIndication(bool orphanedRecordsExist) { }
        }

        [Fact]
        public void Refresh_ListsThePracticesHoldingTankRowsOfTheInterfaceQueue()
        {
            var status = new StatusBar();
            List<string> listed = null, messages = null;
            Exception error = null;
            var thread = new Thread(() =>
            {
                try
                {
                    using (var closer = new DialogCloser())
                    using (var form = new Form())
                    {
                        messages = closer.Messages;
                        var grid = new InterfaceQueueGridControl { Dock = DockStyle.Fill };
                        form.Controls.Add(grid);
                        form.Show();
                        ICoreLogger logger = new LogWriterWrapper(Logger.DefaultLogTarget);
                        var preferences = new GalraNo.Interfaces.QueueManager.Preferences.Preferences(new PreferenceRepository(logger, new DefaultDatabaseClientProvider()));
                        var refresh = new RefreshBusinessLogic(new SignedInUser(), grid, new IntrfQueueRepository(logger),
                            LocalUserSettings.LocalUserSettings.Instance, logger, preferences, status, status);
                        refresh.Refresh();
                        Application.DoEvents();
                        listed = grid.GetAllMessages().Select(m => m.QueueId.ToLower()).ToList();
                    }
                }
                catch (Exception ex) { error = ex; }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start();
            Assert.True(thread.Join(60000), "the refresh did not return");
            Assert.Null(error);
            Assert.Empty(messages);

            Assert.Equal(new[] { m_Second.ToString(), m_Parked.ToString() }.OrderBy(x => x), listed.OrderBy(x => x));
            Assert.Equal(2, status.Visible);
            Assert.Equal(2, status.Total);
        }
    }
}
