/*
 * Checks BatchStateHelper.CalculateProgress, which turns a BatchProcessState into a whole
 * percentage. The expected values fit (Successes + Failures) * 100 / Size, clamped to the range 0
 * to 100.
 */
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing {
  [TestFixture]
  public class TestBatchStateHelper {
    [Test]
    public void Test_Calculate_Progress_For_New_State() {
      BatchProcessState state = new BatchProcessState();


      int progress = BatchStateHelper.CalculateProgress(state);

      Assert.AreEqual(0, progress);
    }

    [Test]
    public void Test_Calculate_Progress_Doesnt_Return_Negative() {
      BatchProcessState state = new BatchProcessState() {
        Failures = (-1),
        Pending = (-1),
        Size = 5,
        Successes = (-1)
      };

      int progress = BatchStateHelper.CalculateProgress(state);

      Assert.AreEqual(0, progress);
    }

    [Test]
    public void Test_Calculate_Progress_Does_Not_Exceed_100() {
      BatchProcessState state = new BatchProcessState() {
        Failures = 2,
        Pending = 0,
        Size = 4,
        Successes = 3
      };

      int progress = BatchStateHelper.CalculateProgress(state);

      Assert.AreEqual(100, progress);
    }

    [Test]
    public void Test_Calculate_Progress_For_25_Percent() {
      BatchProcessState state = new BatchProcessState() {
        Failures = 0,
        Pending = 3,
        Size = 4,
        Successes = 1
      };

      int progress = BatchStateHelper.CalculateProgress(state);

      Assert.AreEqual(25, progress);
    }

    [Test]
    public void Test_Calculate_Progress_For_50_Percent() {
      BatchProcessState state = new BatchProcessState() {
        Failures = 0,
        Pending = 2,
        Size = 4,
        Successes = 2
      };

      int progress = BatchStateHelper.CalculateProgress(state);

      Assert.AreEqual(50, progress);
    }

    [Test]
    public void Test_Calculate_Progress_For_100_Percent() {
      BatchProcessState state = new BatchProcessState() {
        Failures = 2,
        Pending = 0,
        Size = 4,
        Successes = 2
      };

      int progress = BatchStateHelper.CalculateProgress(state);

      Assert.AreEqual(100, progress);
    }

    [Test]
    public void Test_Calculate_Progress_For_33_Percent() {
      BatchProcessState state = new BatchProcessState() {
        Failures = 1,
        Pending = 6,
        Size = 9,
        Successes = 2
      };

      int progress = BatchStateHelper.CalculateProgress(state);

      Assert.AreEqual(33, progress);
    }
  }
}
