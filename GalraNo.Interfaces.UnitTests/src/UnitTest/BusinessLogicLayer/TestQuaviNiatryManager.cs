/*
 * Checks how QuaviNiatryManager.UpdateBatch changes a stored batch row when it is handed a queue
 * entry in a given state. Each test seeds a batch with chosen state and counts through
 * AddEntryToDb, adds a patient and a queue entry, and then loads that entry. It sets the entry's
 * state and BatchId in memory, calls UpdateBatch, and reloads the batch by id to assert its state
 * and counts. The shared agentInfo is rebuilt in SetUp and disposed in TearDown. DBFlush clears
 * earlier batches by their name prefix.
 */
using System;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.BusinessLogicLayer;

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
  /// <summary>
  /// Tests for QuaviNiatryManager.UpdateBatch against a live database: each test seeds one batch row
  /// and one queue entry, then reads the batch back to check its state and counts.
  /// </summary>
  [TestFixture]
  public class TestQuaviNiatryManager
  {
    /// <summary>
    /// Per-test agent whose options and database client every helper and manager in the fixture
    /// uses; created in Init and disposed in TearDown.
    /// </summary>
    AgentInfo agentInfo;

    [SetUp]
    public void Init()
    {
      // Practice_Id "0001" matches the PracticeID that AddEntryToDb writes on each batch.
      agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Both, AgentBehaviorInfo.DTLFormatEnum.XML, AgentBehaviorInfo.ProcessingTypeEnum.Full);
      agentInfo.Options["Interface_User_Id"] = new NGValue(0);
      agentInfo.Options["Practice_Id"] = new NGValue("0001");
      agentInfo.Options["Time_Zone"] = new NGValue("Default Behavior");
      agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
      agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
      // Clearing batches at setup keeps rows left by an earlier run from being read back by a test
      // that reuses the same batch name.
      DBFlush();
    }

    /// <summary>
    /// Deletes every batch whose name starts with Helpers.LastName, which is the prefix that
    /// BatchName puts on each test's batch name.
    /// </summary>
    private void DBFlush()
    {
      using (var client = agentInfo.CreateDBClient())
        client.ExecuteNonQuery(string.Format("DELETE FROM intrf_batch WHERE batch_name like '{0}%'", Helpers.LastName));
    }

    /// <summary>
    /// Writes one batch row through QuaviNiatryCollection (New, fill, AddToCollection, Commit) and
    /// returns its new GUID, which tests use to link the queue entry and reload the row. The state
    /// is stored as the enum member's name.
    /// </summary>
    private Guid AddEntryToDb(QuaviNiatryState.State state, string batchName, string agentName, int totalItemInBatch, int successCount, int failedCount)
    {
      //Create batch
      Guid batchId = Guid.NewGuid();
      // The client is passed to Commit and disposed once the row is written.
      using (var dbClient = agentInfo.CreateDBClient())
      {
        var quaviNiatryCollection = new QuaviNiatryCollection(agentInfo);
        var quaviNiatry = quaviNiatryCollection.New();
        quaviNiatry.BatchId = batchId;
        quaviNiatry.EnterpriseID = "00001";
        quaviNiatry.PracticeID = "0001";
        quaviNiatry.AgentName = agentName;
        quaviNiatry.BatchName = batchName;
        quaviNiatry.CreatedBy = 0;
        quaviNiatry.ModifiedBy = 0;
        quaviNiatry.State = state.ToString();
        quaviNiatry.TotalItemsInBatch = totalItemInBatch;
        quaviNiatry.SuccessCount = successCount;
        quaviNiatry.FailureCount = failedCount;
        quaviNiatryCollection.AddToCollection(quaviNiatry);
        quaviNiatryCollection.Commit(dbClient);
      }

      return batchId;
    }

    [TearDown]
    public void TearDown()
    {
      if (agentInfo != null)
      {
        agentInfo.Dispose();
        agentInfo = null;
      }
    }

    [Test]
    public void Test_That_Batch_State_And_Count_Does_Not_Update_On_New_Queue_Items()
    {
      Guid batchId = AddEntryToDb(GalraNo.Interfaces.Common.QuaviNiatryState.State.QueuingInProgress, BatchName("Test_That_Queue_Doesnt_Update"), Helpers.agentName, 10, 0, 0);
      Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_That_Queue_Doesnt_Update", false);
      // The entry is created with empty GUIDs and empty text; only the state and BatchId set
      // afterwards on the loaded object matter to UpdateBatch here.
      Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, Purpose.Template, Guid.Empty, string.Empty);

      var queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
      QueueEntry queueEntry = queueEntryCollection[0];

      // Queued is the case that must leave the batch untouched: it stays QueuingInProgress with
      // both counts at 0.
      queueEntry.State = GalraNo.Interfaces.Common.QueueEntryState.State.Queued.ToString();
      queueEntry.BatchId = batchId;

      var batchManager = new QuaviNiatryManager(agentInfo);
      batchManager.UpdateBatch(queueEntry);

      // Reloading by batchId makes the assertions check what UpdateBatch stored, not an in-memory
      // copy.
      var quaviNiatryCollection = new QuaviNiatryCollection(agentInfo, batchId);
      QuaviNiatry quaviNiatry = quaviNiatryCollection[0];
      Assert.IsTrue(quaviNiatry.State == GalraNo.Interfaces.Common.QuaviNiatryState.State.QueuingInProgress.ToString());
      Assert.IsTrue(quaviNiatry.SuccessCount == 0);
      Assert.IsTrue(quaviNiatry.FailureCount == 0);
    }

    [Test]
    public void Test_That_State_Updates_To_Inprocess()
    {
      Guid batchId = AddEntryToDb(GalraNo.Interfaces.Common.QuaviNiatryState.State.QueuingInProgress, BatchName("Test_That_State_Updates_To_Inprocess"), Helpers.agentName, 10, 0, 0);
      Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_That_State_Updates_To_Inprocess", false);
      Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, Purpose.Template, Guid.Empty, string.Empty);

      var queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
      QueueEntry queueEntry = queueEntryCollection[0];

      // An Inprocess entry against a QueuingInProgress batch is expected to move the batch to
      // Inprocess and raise SuccessCount from 0 to 1.
      queueEntry.State = GalraNo.Interfaces.Common.QueueEntryState.State.Inprocess.ToString();
      queueEntry.BatchId = batchId;

      var batchManager = new QuaviNiatryManager(agentInfo);
      batchManager.UpdateBatch(queueEntry);

      var quaviNiatryCollection = new QuaviNiatryCollection(agentInfo, batchId);
      QuaviNiatry quaviNiatry = quaviNiatryCollection[0];
      Assert.IsTrue(quaviNiatry.State == GalraNo.Interfaces.Common.QuaviNiatryState.State.Inprocess.ToString());
      Assert.IsTrue(quaviNiatry.SuccessCount == 1);
      Assert.IsTrue(quaviNiatry.FailureCount == 0);
    }

    [Test]
    public void Test_That_State_Updates_To_Success()
    {
      // The batch starts at 5 successes and 4 failures out of 10, so one more success brings the
      // processed total to 10.
      Guid batchId = AddEntryToDb(GalraNo.Interfaces.Common.QuaviNiatryState.State.Inprocess, BatchName("Test_That_State_Updates_To_Success"), Helpers.agentName, 10, 5, 4);
      Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_That_State_Updates_To_Success", false);
      Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, Purpose.Template, Guid.Empty, string.Empty);

      var queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
      QueueEntry queueEntry = queueEntryCollection[0];

      queueEntry.State = GalraNo.Interfaces.Common.QueueEntryState.State.Inprocess.ToString();
      queueEntry.BatchId = batchId;

      var batchManager = new QuaviNiatryManager(agentInfo);
      batchManager.UpdateBatch(queueEntry);

      var quaviNiatryCollection = new QuaviNiatryCollection(agentInfo, batchId);
      QuaviNiatry quaviNiatry = quaviNiatryCollection[0];
      // 5 + 1 = 6 successes plus 4 failures equals the 10 total items, so the batch is expected to
      // reach Success.
      Assert.IsTrue(quaviNiatry.State == GalraNo.Interfaces.Common.QuaviNiatryState.State.Success.ToString());
      Assert.IsTrue(quaviNiatry.SuccessCount == 6);
    }

    [Test]
    public void Test_That_Failed_Count_Increments()
    {
      Guid batchId = AddEntryToDb(GalraNo.Interfaces.Common.QuaviNiatryState.State.Inprocess, BatchName("Test_That_Failed_Count_Increments"), Helpers.agentName, 10, 0, 0);
      Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_That_Failed_Count_Increments", false);
      Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, Purpose.Template, Guid.Empty, string.Empty);

      var queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
      QueueEntry queueEntry = queueEntryCollection[0];

      // A Failed entry raises FailureCount from 0 to 1 while the batch stays Inprocess, since 1 of
      // 10 items is far from the total.
      queueEntry.State = GalraNo.Interfaces.Common.QueueEntryState.State.Failed.ToString();
      queueEntry.BatchId = batchId;

      var batchManager = new QuaviNiatryManager(agentInfo);
      batchManager.UpdateBatch(queueEntry);

      var quaviNiatryCollection = new QuaviNiatryCollection(agentInfo, batchId);
      QuaviNiatry quaviNiatry = quaviNiatryCollection[0];
      Assert.IsTrue(quaviNiatry.State == GalraNo.Interfaces.Common.QuaviNiatryState.State.Inprocess.ToString());
      Assert.IsTrue(quaviNiatry.FailureCount == 1);

      // The same entry is reused as Ineligible, and the test expects it to count as a failure too.
      queueEntry.State = GalraNo.Interfaces.Common.QueueEntryState.State.Ineligible.ToString();
      queueEntry.BatchId = batchId;

      // A new manager is used, so the count of 2 must build on the stored count of 1 rather than
      // on any state held by the manager.
      batchManager = new QuaviNiatryManager(agentInfo);
      batchManager.UpdateBatch(queueEntry);

      quaviNiatryCollection = new QuaviNiatryCollection(agentInfo, batchId);
      quaviNiatry = quaviNiatryCollection[0];
      Assert.IsTrue(quaviNiatry.State == GalraNo.Interfaces.Common.QuaviNiatryState.State.Inprocess.ToString());
      Assert.IsTrue(quaviNiatry.FailureCount == 2);
    }

    /// <summary>
    /// For example, "Test_That_Failed_Count_Increments" becomes the LastName value, an underscore,
    /// then that text, which is the prefix DBFlush matches.
    /// </summary>
    private string BatchName(string batchName)
    {
      return string.Format("{0}_{1}", Helpers.LastName, batchName);
    }
  }
}
