/*
 * Runs a threaded export queue manager against the real intrf_queue table and checks which rows it
 * delivers, in what batch sizes, and that it starts and stops cleanly. Before each test, Init
 * builds fresh events and handler delegates, resets the counters, deletes all rows for both agent
 * names and creates a new, stopped DerivedExportQueueManager. A test seeds rows with AddEntryToDb,
 * confirms them with DBCount, then calls SafeStart, which attaches the handlers and waits until
 * the worker reports it is running. From then on, HandleQueueEvent on the worker thread and the
 * test thread pass each delivered entry through evtQueueEntry: the handler records the entry and
 * sets the event, and the test waits on it and resets it. SafeStop ends the worker, detaches the
 * handlers and asserts that the thread is gone.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Threading;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestQueueManager
    {
        /// <summary>
        /// Static lock that guards logList, so HandleLogEvent's Add and Init's Clear never run at
        /// the same time.
        /// </summary>
        private static readonly Object padlock = new Object();
        /// <summary>
        /// A second agent name. Its rows are seeded only by Test_Agent_Filter, must be left alone
        /// by the manager, and are deleted by DBFlush along with our own rows.
        /// </summary>
        private const string otherAgent = "OtherAgent";

        private IConfiguration options;

        /// <summary>
        /// Set by HandleThreadExitedEvent. SafeStop waits on it for up to 30 seconds after calling
        /// Stop.
        /// </summary>
        private ManualResetEvent evtThreadExited;
        /// <summary>
        /// Manual-reset handshake for each entry. It stays signalled until the test thread calls
        /// Reset, and HandleQueueEvent will not record the next entry while it is signalled.
        /// </summary>
        private ManualResetEvent evtQueueEntry;
        /// <summary>
        /// Delegates are kept in fields so that SafeStop removes exactly the handlers that
        /// SafeStart added.
        /// </summary>
        private EventHandler<EventArgs> evtHandlerThreadExit;
        private EventHandler<QueueEntryEventArgs> evtHandlerQueueEntry;
        /// <summary>
        /// Incremented only by HandleQueueEvent and set to 0 in Init. Tests compare it with the
        /// number of rows they seeded after all their waits are done.
        /// </summary>
        private int entryCount;

        // Signal that a batch has been completed
        private ManualResetEvent evtBatchComplete;
        /// <summary>
        /// Delegate for HandleBatchComplete. It is attached and detached alongside the other two.
        /// </summary>
        private EventHandler<EventArgs> evtHandlerBatchComplete;

        /// <summary>
        /// Re-created in every SetUp, so each test starts with a manager whose thread has not been
        /// started.
        /// </summary>
        private DerivedExportQueueManager exportMgr;
        private ArrayList logList = new ArrayList();

        /// <summary>
        /// Supplies the options and the database client for every helper and for the manager.
        /// </summary>
        private AgentInfo agentInfo;
        /// <summary>
        /// The last entry that HandleQueueEvent recorded. The batch tests read its
        /// ParentCollection.Count to see how many entries were delivered together.
        /// </summary>
        private QueueEntry currentItem;

        // constructors and destructors
        public TestQueueManager()
        {
            // The log is started when the fixture object is built and stopped in the finalizer, so
            // its shutdown happens whenever garbage collection runs.
            Helpers.InitLog();
        }

        ~TestQueueManager()
        {
            Helpers.StopLog();
        }

        private void HandleQueueEvent(Object sender, QueueEntryEventArgs e)
        {
            // Runs on the worker thread. entryCount and currentItem are read by the test thread
            // only after it waits on evtQueueEntry. The previous signal must be consumed (Reset)
            // before the next entry is recorded, so no signal or item is overwritten.
            while (evtQueueEntry.WaitOne(0, false)) Thread.Sleep(10);
            entryCount++;
            currentItem = e.Entry;
            // The handler writes the state onto the delivered entry object itself. The rows still
            // count toward the totals that are checked later.
            e.Entry.State = QueueEntryState.State.COMPLETED.ToString();
            evtQueueEntry.Set();
        }

        /// <summary>
        /// Takes lock(this), the same lock Test_Multiple_Batches holds when it resets
        /// evtBatchComplete. A Set and a Reset therefore never interleave.
        /// </summary>
        private void HandleBatchComplete(Object sender, EventArgs e)
        {
            lock (this)
            {
                evtBatchComplete.Set();
            }
        }

        /// <summary>
        /// Lets SafeStop block on the worker's own exit notice instead of polling ThreadRunning.
        /// </summary>
        private void HandleThreadExitedEvent(Object sender, EventArgs e)
        {
            evtThreadExited.Set();
        }

        private void HandleLogEvent(object sender, LogEventArgs e)
        {
            lock (padlock)
            {
                logList.Add(e);
            }
        }

        /// <summary>
        /// Deletes the rows of both agent names, so every per-agent COUNT a test asserts starts
        /// from zero. Init calls it before building the manager.
        /// </summary>
        private void DBFlush()
        {
            using (var dbc = agentInfo.CreateDBClient())
            {
                // Delete our entries
                string sqlStmt = "DELETE FROM intrf_queue WHERE agent_name = @agent_name";
                dbc.ExecuteNonQuery(sqlStmt, new SmartParam("@agent_name", Helpers.agentName));
                dbc.ExecuteNonQuery(sqlStmt, new SmartParam("@agent_name", otherAgent));
            }
        }

        /// <summary>
        /// Each pass opens its own client and commits a collection holding one new entry, so
        /// exactly count rows are inserted and a count of 0 inserts none. QueueID and PersonID are
        /// fresh GUIDs, AgentType copies agentName, and Type is always ExportDocuments.
        /// </summary>
        private void AddEntryToDb(int count, QueueEntryState.State state, string agentName)
        {
            for (int ii = 0; ii < count; ii++)
            {
                using (var dbc = agentInfo.CreateDBClient())
                {
                    QueueEntryCollection queueMgr = new QueueEntryCollection(agentInfo);
                    QueueEntry entry = queueMgr.New();
                    entry.QueueID = Guid.NewGuid();
                    entry.AgentName = agentName;
                    entry.AgentType = agentName;
                    entry.CreatedBy = 0;
                    entry.ModifiedBy = 0;
                    entry.State = state.ToString();
                    entry.Type = Purpose.ExportDocuments.ToString();
                    entry.PersonID = Guid.NewGuid();

                    queueMgr.AddToCollection(entry);
                    queueMgr.Commit(dbc);
                }
            }
        }

        /// <summary>
        /// The unboxing cast requires ExecuteScalar to return a boxed int. Any other type, or null,
        /// throws instead of returning a count.
        /// </summary>
        private int DBCount(string sql, params SmartParam[] dbParams)
        {
            using (var dbc = agentInfo.CreateDBClient())
            {
                return (int)dbc.ExecuteScalar(sql, dbParams);
            }
        }

        /// <summary>
        /// Handlers are attached before Start so that no event raised by the new worker is missed.
        /// The poll afterwards has no timeout and only returns once ThreadRunning is true.
        /// </summary>
        private void SafeStart()
        {
            exportMgr.ThreadExitedEventHandler += evtHandlerThreadExit;
            exportMgr.OnQueueEntryAvailable += evtHandlerQueueEntry;
            exportMgr.OnBatchComplete += evtHandlerBatchComplete;
            exportMgr.Start();
            while (!exportMgr.ThreadRunning) Thread.Sleep(50);
        }

        private void SafeStop()
        {
            exportMgr.Stop();
            // The wait's result is ignored. If the worker does not exit within 30 seconds, the
            // ThreadRunning assert below is what fails.
            evtThreadExited.WaitOne(new TimeSpan(0, 0, 30), false);
            exportMgr.OnBatchComplete -= evtHandlerBatchComplete;
            exportMgr.OnQueueEntryAvailable -= evtHandlerQueueEntry;
            exportMgr.ThreadExitedEventHandler -= evtHandlerThreadExit;
            Assert.IsTrue(!exportMgr.ThreadRunning);
        }

        /// <summary>
        /// Runs before every test. Log entries are cleared under padlock because HandleLogEvent may
        /// add to the list at the same moment.
        /// </summary>
        [SetUp] 
        public void Init()
        {
            lock (padlock)
            {
                logList.Clear();
            }
            // New events start unsignalled, so a signal left over from an earlier test cannot
            // satisfy a wait in this one.
            evtThreadExited = new ManualResetEvent(false);
            evtQueueEntry = new ManualResetEvent(false);
            evtBatchComplete = new ManualResetEvent(false);

            evtHandlerThreadExit = new EventHandler<EventArgs>(HandleThreadExitedEvent);
            evtHandlerQueueEntry = new EventHandler<QueueEntryEventArgs>(HandleQueueEvent);
            evtHandlerBatchComplete = new EventHandler<EventArgs>(HandleBatchComplete);
            entryCount = 0;

            // Setup our parameters
            options = new SubClassAgentOptions();
            // Max_Export_Records_Per_Cycle is 5, the same as the max that every test seeds.
            // Database_Query_Timeout is given as the string "60", while the other options are
            // integers.
            options["Exp_Thread_Sleep_Time"] = new NGValue(500);
            options["Max_Export_Records_Per_Cycle"] = new NGValue(5);
            options["Interface_User_Id"] = new NGValue(0);
            options["Database_Query_Timeout"] = new NGValue("60");
            agentInfo = new AgentInfo(Helpers.agentName,
                                      Helpers.agentName,
                                      options,
                                      DBInfo.Instance.DSN,
                                      DBInfo.Instance.Login,
                                      DBInfo.Instance.Password,
                                      null,
                                      AgentBehaviorInfo.DirectionEnum.Bidirectional,
                                      AgentBehaviorInfo.DTLFormatEnum.EDI834,
                                      AgentBehaviorInfo.ProcessingTypeEnum.Synchronous);

            // Flushing before the manager is created means the manager starts with only the rows
            // this test seeds.
            DBFlush();
            exportMgr = new DerivedExportQueueManager(Helpers.agentName, agentInfo);
        }

        /// <summary>
        /// Does nothing. Rows left by a test stay until the next Init runs DBFlush.
        /// </summary>
        [TearDown]
        public void TearDown()
        {
        }

        // our test cases
        [Test]
        public void Test_Instance()
        {
            // Constructing the manager alone must not start its thread.
            Assert.IsFalse(exportMgr.ThreadRunning);
        }

        [Test]
        public void Test_StartStopThread()
        {
            Assert.IsFalse(exportMgr.ThreadRunning);

            SafeStart();
            Assert.IsTrue(exportMgr.ThreadRunning);

            SafeStop();
            Assert.IsFalse(exportMgr.ThreadRunning);
        }

        [Test]
        public void Test_StartThreadTwice()
        {
            SafeStart();
            Assert.IsTrue(exportMgr.ThreadRunning);
            // A second Start on a running manager must leave it running, and a single SafeStop
            // must still shut it down.
            exportMgr.Start();
            Assert.IsTrue(exportMgr.ThreadRunning);

            SafeStop();
            Assert.IsFalse(exportMgr.ThreadRunning);
        }

        [Test]
        public void Test_StopThreadTwice()
        {
            SafeStart();
            Assert.IsTrue(exportMgr.ThreadRunning);
            SafeStop();
            Assert.IsFalse(exportMgr.ThreadRunning);
            // Stop on a manager that is already stopped must not throw and must leave it stopped.
            exportMgr.Stop();
            Assert.IsFalse(exportMgr.ThreadRunning);
        }

        [Test]
        public void Test_ProcessEntries()
        {
            int max = 5;

            AddEntryToDb(max,
                QueueEntryState.State.PENDING,
                Helpers.agentName);

            // Make sure it's there
            string sql = "SELECT COUNT(*) FROM intrf_queue WHERE agent_name = @agent_name AND state = @state";
            var dbParams = new List<SmartParam>();
            dbParams.Add(new SmartParam("@agent_name", Helpers.agentName));
            dbParams.Add(new SmartParam("@state", QueueEntryState.State.PENDING.ToString()));
            Assert.AreEqual(max, DBCount(sql, dbParams.ToArray()));

            SafeStart();

            // Each pass waits up to 5 seconds and then resets, which releases HandleQueueEvent to
            // record the next entry. A timeout is not reported here; the entryCount assert catches
            // it.
            for (int ii = 0; ii < max; ii++)
            {
                evtQueueEntry.WaitOne(new TimeSpan(0, 0, 5), false);
                evtQueueEntry.Reset();
            }

            // Waiting for the batch notice before counting gives the worker time to finish the
            // whole batch.
            evtBatchComplete.WaitOne(new TimeSpan(0, 0, 5), false);
            Assert.IsTrue(entryCount == max);

            SafeStop();
        }

        [Test]
        public void Test_State_Filter()
        {
            int max = 5;
            AddEntryToDb(max,
                         QueueEntryState.State.PENDING,
                         Helpers.agentName);

            // Make sure it's there
            string sql = "SELECT COUNT(*) FROM intrf_queue WHERE agent_name = @agent_name AND state = @state";
            var dbParams = new List<SmartParam>();
            dbParams.Add(new SmartParam("@agent_name", Helpers.agentName));
            dbParams.Add(new SmartParam("@state", QueueEntryState.State.PENDING.ToString()));
            Assert.AreEqual(max, DBCount(sql, dbParams.ToArray()));

            // Five COMPLETED rows are added beside the five PENDING ones. Only the PENDING rows
            // are expected to be delivered.
            AddEntryToDb(max,
                         QueueEntryState.State.COMPLETED,
                         Helpers.agentName);

            dbParams.Clear();
            dbParams.Add(new SmartParam("@agent_name", Helpers.agentName));
            dbParams.Add(new SmartParam("@state", QueueEntryState.State.COMPLETED.ToString()));
            Assert.AreEqual(max, DBCount(sql, dbParams.ToArray()));

            SafeStart();

            // Wait for our entries
            for (int ii = 0; ii < max; ii++)
            {
                evtQueueEntry.WaitOne(new TimeSpan(0, 0, 5), false);
                evtQueueEntry.Reset();
            }
            SafeStop();

            // Make sure we handled the item
            Assert.AreEqual(entryCount, max);
            // With no state filter, the count must be 5 + 5 = 10, so the manager's processing
            // removed neither kind of row.
            dbParams.Clear();
            dbParams.Add(new SmartParam("@agent_name", Helpers.agentName));
            // And the other should still be there
            Assert.AreEqual(max * 2,
                DBCount("SELECT COUNT(*) FROM intrf_queue WHERE agent_name = @agent_name", dbParams.ToArray()));
        }

        [Test]
        public void Test_Agent_Filter()
        {
            int max = 5;
            // Five PENDING rows belong to otherAgent. They match the state but not the manager's
            // agent name.
            AddEntryToDb(max,
                         QueueEntryState.State.PENDING,
                         otherAgent);

            // Make sure it's there
            string sql = "SELECT COUNT(*) FROM intrf_queue WHERE agent_name = @agent_name AND state = @state";
            var dbParams = new List<SmartParam>();
            dbParams.Add(new SmartParam("@agent_name", otherAgent));
            dbParams.Add(new SmartParam("@state", QueueEntryState.State.PENDING.ToString()));
            Assert.AreEqual(max, DBCount(sql, dbParams.ToArray()));

            AddEntryToDb(max,
                         QueueEntryState.State.PENDING,
                         Helpers.agentName);
            dbParams.Clear();
            dbParams.Add(new SmartParam("@agent_name", Helpers.agentName));
            dbParams.Add(new SmartParam("@state", QueueEntryState.State.PENDING.ToString()));
            Assert.AreEqual(max, DBCount(sql, dbParams.ToArray()));

            SafeStart();

            // Wait for our entries
            for (int ii = 0; ii < max; ii++)
            {
                evtQueueEntry.WaitOne(new TimeSpan(0, 0, 5), false);
                evtQueueEntry.Reset();
            }
            SafeStop();

            // Make sure we handled the item
            Assert.AreEqual(entryCount, max);
            // And the other should still be there
            dbParams.Clear();
            dbParams.Add(new SmartParam("@agent_name", otherAgent));
            dbParams.Add(new SmartParam("@state", QueueEntryState.State.PENDING.ToString()));
            // otherAgent's rows must still be PENDING after the run, so none of them were
            // delivered.
            Assert.AreEqual(max, DBCount(sql, dbParams.ToArray()));
        }

        [Test]
        public void Test_Multiple_Batches()
        {
            int max = 5;
            AddEntryToDb(max, QueueEntryState.State.PENDING, Helpers.agentName);

            // Make sure it's there
            string sql = "SELECT COUNT(*) FROM intrf_queue WHERE agent_name = @agent_name AND state = @state";
            var dbParams = new List<SmartParam>();
            dbParams.Add(new SmartParam("@agent_name", Helpers.agentName));
            dbParams.Add(new SmartParam("@state", QueueEntryState.State.PENDING.ToString()));
            Assert.AreEqual(max, DBCount(sql, dbParams.ToArray()));

            // BatchSize is set before SafeStart, so the worker uses 2 from its first batch.
            exportMgr.BatchSize = 2;
            SafeStart();

            // Any batch signal raised before this point is cleared under the same lock as
            // HandleBatchComplete, so the loop only sees signals that come later.
            lock (this)
            {
                evtBatchComplete.Reset();
            }
            int ii;
            for (ii = 0; ii < max; ii++)
            {
                evtQueueEntry.WaitOne(new TimeSpan(0, 0, 5), false);
                // The item is copied before Reset, because once the event is reset
                // HandleQueueEvent may overwrite currentItem with the next entry.
                QueueEntry item = currentItem;
                evtQueueEntry.Reset();
                // With max 5 and BatchSize 2, ii = 2 and ii = 4 begin a new batch, so the test
                // first waits for the previous batch's completion signal.
                if (ii > 0 && ii % exportMgr.BatchSize == 0)
                {
                    evtBatchComplete.WaitOne(new TimeSpan(0, 0, 5), false);
                    lock (this)
                    {
                        evtBatchComplete.Reset();
                    }
                }

                // (max - ii) / BatchSize is 0 only at ii = 4 (1 / 2 = 0), where the last batch
                // should hold 5 % 2 = 1 entry. At ii = 0 to 3 it is 2 or 1, so those batches
                // should hold 2. The expected batch sizes are therefore 2, 2, 1.
                if (((max - ii)/exportMgr.BatchSize) == 0)
                {
                    Assert.AreEqual(item.ParentCollection.Count, max%exportMgr.BatchSize);
                }
                else
                {
                    Assert.AreEqual(item.ParentCollection.Count, exportMgr.BatchSize);
                }
            }

            // Waits for the completion of the final one-entry batch before stopping.
            evtBatchComplete.WaitOne(new TimeSpan(0, 0, 5), false);

            SafeStop();

            Assert.IsTrue(entryCount == max);
        }

        [Test]
        public void Test_Batch_Is_0()
        {
            int max = 5;

            AddEntryToDb(max, QueueEntryState.State.PENDING, Helpers.agentName);

            // Make sure it's there
            string sql = "SELECT COUNT(*) FROM intrf_queue WHERE agent_name = @agent_name AND state = @state";
            var dbParams = new List<SmartParam>();
            dbParams.Add(new SmartParam("@agent_name", Helpers.agentName));
            dbParams.Add(new SmartParam("@state", QueueEntryState.State.PENDING.ToString()));
            Assert.AreEqual(max, DBCount(sql, dbParams.ToArray()));

            // The test expects a BatchSize of 0 to deliver all pending rows as one collection.
            exportMgr.BatchSize = 0;
            SafeStart();
            for (int ii = 0; ii < max; ii++)
            {
                evtQueueEntry.WaitOne(new TimeSpan(0, 0, 5), false);
                evtQueueEntry.Reset();
                // Every delivered entry is expected to share one parent collection of all 5
                // entries.
                Assert.AreEqual(currentItem.ParentCollection.Count, max);
            }

            SafeStop();

            Assert.IsTrue(entryCount == max);
        }
    }
}
