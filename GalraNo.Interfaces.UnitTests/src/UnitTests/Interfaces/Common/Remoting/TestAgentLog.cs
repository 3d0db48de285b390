/*
 * Unit tests for AgentLog, which stores each entry as its text followed by "\r\n" and counts the
 * entries it holds. The tests show that adding an entry and constructing with one give the same
 * result, that AppendLog concatenates another log's text, and that the log keeps at most 200
 * entries by dropping the oldest ones first. GetIndexOfOccurence is tested as a one-based search
 * for the nth occurrence of a substring.
 */
using GalraNo.Interfaces.Common.Remoting;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.Remoting
{
	[TestFixture]
	public class TestAgentLog
	{
		AgentLog Log1 { get; set; }
		AgentLog Log2 { get; set; }
		
		[Test]
		public void Test_Empty_Agent_Log()
		{
			Log1 = new AgentLog();
			Assert.IsTrue(string.IsNullOrEmpty(Log1.Log));
			Assert.AreEqual(0, Log1.Entries);
		}
		
		[Test]
		public void Test_Alternate_Constructor()
		{
			string s = "This is a single Entry.";
			Log1 = new AgentLog(s);
			Assert.AreEqual(1, Log1.Entries);
			// A single entry is stored with a trailing "\r\n", so the constructor argument alone
			// is not equal to Log.
			Assert.AreEqual(s + "\r\n", Log1.Log);
		}
		
		[Test]
		public void Test_Add_Single_Entry_1()
		{
			string s = "The best laid schemes";
			Log1 = new AgentLog(s);
			Log2 = new AgentLog();
			Log2.AddSingleEntry(s);
			Assert.AreEqual(Log1.Log, Log2.Log);
			Assert.AreEqual(Log1.Entries, Log2.Entries);
		}
		
		[Test]
		public void Test_Add_Single_Entry_2()
		{
			string s1 = "The best laid schemes of mice and men";
			string s2 = "Go often awry";
			string s3 = "And leave us nothing but grief and pain";
			string s4 = "For promised joy";
			Log1 = new AgentLog();
			Log1.AddSingleEntry(s1);
			Log1.AddSingleEntry(s2);
			Log1.AddSingleEntry(s3);
			Log1.AddSingleEntry(s4);
			// The expected text is the four entries in insertion order, each terminated by "\r\n",
			// with no separator between them.
			string s5 = s1 + "\r\n" + s2 + "\r\n" + s3 + "\r\n" + s4 + "\r\n";
			Assert.AreEqual(s5, Log1.Log);
			Assert.AreEqual(4, Log1.Entries);
		}
		
		[Test]
		public void Test_Append_Log_1()
		{
			Log1 = new AgentLog();
			Log1.AddSingleEntry("One Entry.");
			Log1.AddSingleEntry("One Entry.");
			Log1.AddSingleEntry("One Entry.");
			Log1.AddSingleEntry("One Entry.");
			Log1.AddSingleEntry("One Entry.");
			string s1 = Log1.Log;
			Log2 = new AgentLog();
			Log2.AddSingleEntry("Two Entry.");
			Log2.AddSingleEntry("Two Entry.");
			Log2.AddSingleEntry("Two Entry.");
			Log2.AddSingleEntry("Two Entry.");
			Log2.AddSingleEntry("Two Entry.");
			string s2 = Log2.Log;
			Log1.AppendLog(Log2);
			Assert.AreEqual(10, Log1.Entries);
			// Five plus five entries stay under the limit, so nothing is dropped and the text is
			// Log1's followed by Log2's.
			Assert.AreEqual(s1 + s2, Log1.Log);
		}
		
		[Test]
		public void Test_Append_Log_2()
		{
			Log1 = new AgentLog();
			Log2 = new AgentLog();
			for (int i = 0; i < 200; i++)
			{
				Log1.AddSingleEntry("An Entry.");
			}
			for (int i = 0; i < 200; i++)
			{
				Log2.AddSingleEntry("Another Entry.");
			}
			Log1.AppendLog(Log2);
			// 200 existing entries plus 200 appended exceed the 200 limit by 200, so every
			// original "An Entry." line is dropped.
			Assert.AreEqual(200, Log1.Entries);
			// Counting "\r\n" checks that exactly 200 complete lines remain after trimming.
			Assert.AreEqual(200, CountInstancesOfString(Log1.Log, "\r\n"));
			Assert.IsTrue(Log1.Log.StartsWith("Another Entry."));
			Assert.IsTrue(Log1.Log.EndsWith("Another Entry.\r\n"));
			Assert.AreEqual(0, CountInstancesOfString(Log1.Log, "An Entry."));
			Assert.AreEqual(200, CountInstancesOfString(Log1.Log, "Another Entry."));
		}
		
		[Test]
		public void Test_Append_Log_3()
		{
			Log1 = new AgentLog();
			Log2 = new AgentLog();
			for (int i = 0; i < 150; i++)
			{
				Log1.AddSingleEntry("An Entry.");
			}
			for (int i = 0; i < 150; i++)
			{
				Log2.AddSingleEntry("Another Entry.");
			}
			Log1.AppendLog(Log2);
			// 150 plus 150 gives 300 entries; the 100 oldest are dropped, leaving 50 of Log1's
			// entries followed by all 150 of Log2's.
			Assert.AreEqual(200, Log1.Entries);
			Assert.AreEqual(200, CountInstancesOfString(Log1.Log, "\r\n"));
			Assert.IsTrue(Log1.Log.StartsWith("An Entry."));
			Assert.IsTrue(Log1.Log.EndsWith("Another Entry.\r\n"));
			Assert.AreEqual(50, CountInstancesOfString(Log1.Log, "An Entry."));
			Assert.AreEqual(150, CountInstancesOfString(Log1.Log, "Another Entry."));
		}
		
		[Test]
		public void Test_Clear()
		{
			Log1 = new AgentLog("Who");
			Log1.AddSingleEntry("What");
			Log1.AddSingleEntry("Why");
			Log1.Clear();
			Assert.AreEqual(0, Log1.Entries);
			Assert.IsTrue(string.IsNullOrEmpty(Log1.Log));
		}
		
		[Test]
		public void Test_Get_Index_Of_Occurence()
		{
			Log1 = new AgentLog();
			string s = "123123123123123";
			// Occurrences count from 1. In "123123123123123" the third "12" starts at index 6 and
			// the fifth "23" starts at index 13.
			Assert.AreEqual(Log1.GetIndexOfOccurence(s, "1", 1), 0);
			Assert.AreEqual(Log1.GetIndexOfOccurence(s, "12", 1), 0);
			Assert.AreEqual(Log1.GetIndexOfOccurence(s, "12", 3), 6);
			Assert.AreEqual(Log1.GetIndexOfOccurence(s, "23", 5), 13);
			Assert.AreEqual(Log1.GetIndexOfOccurence(s, "3", 5), 14);
		}
		
		/// <summary>
		/// Counts non-overlapping occurrences and returns 0 for an empty totalString, because the
		/// loop body never runs.
		/// </summary>
		private int CountInstancesOfString(string totalString, string searchString)
		{
			int count = 0;
			int startIndex = 0;
			while (startIndex < totalString.Length)
			{
				int currIndex = totalString.IndexOf(searchString, startIndex);
				if (currIndex == -1)
				{
					break;
				}
				count++;
				// Resuming the search past the whole match keeps occurrences from overlapping,
				// e.g. "aa" is counted once in "aaa".
				startIndex = currIndex + searchString.Length;
			}
			return count;
		}
	}
}
