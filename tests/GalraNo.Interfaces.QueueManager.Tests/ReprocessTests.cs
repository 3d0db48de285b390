using System;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Database;
using GalraNo.Interfaces.QueueManager.Processing;
using Xunit;

namespace GalraNo.Interfaces.QueueManager.Tests
{
    /// <summary>
    /// Reprocessing a parked message: the holding tank agent re-runs the row through the engine's CDT import,
    /// which no part holds; the run stops there and the row goes back to the holding tank with the reason.
    /// </summary>
    public class ReprocessTests
    {
        private readonly Guid m_QueueId = Guid.NewGuid();

        public ReprocessTests()
        {
            using (var db = Database.Open())
            {
                Database.AddPractice(db);
                Database.Execute(db, "DELETE FROM intrf_queue WHERE practice_id = @p0", Database.PracticeId);
                Database.Execute(db,
                    "INSERT INTO intrf_queue (queue_id, enterprise_id, practice_id, last_name, type, state, agent_name, agent_type, internal_msg, modified_internal_msg) " +
                    "VALUES (@p0, @p1, @p2, 'Parked', 'LabOrder', 'HOLDINGTANKMOD', 'Lab Import', 'HL7 Lab Import', '<iREM/>', '<iREM/>')",
                    m_QueueId, Database.EnterpriseId, Database.PracticeId);
            }
        }

        [Fact]
        public void ProcessMessage_StopsAtTheEnginesImportAndPutsTheRowBackInTheHoldingTank()
        {
            IMessageRow row = new IntrfQueueRepository(new LogWriterWrapper(Logger.DefaultLogTarget)).GetQueueInterfaceRow(m_QueueId.ToString());
            Assert.NotNull(row);

            using (var agent = new HoldingTankAgent(new AgentInfo("Lab Import", "HL7 Lab Import", null, Database.Dsn, Database.DbUser, Database.DbPassword)))
            {
                agent.ProcessMessage(row);
            }

            Assert.Equal(QueueEntryState.State.HoldingTank, row.State);
            Assert.StartsWith("Reprocessed by Holding Tank : Exception : ", row.Comments);
            Assert.Contains("CDT import", row.Comments);
        }
    }
}
