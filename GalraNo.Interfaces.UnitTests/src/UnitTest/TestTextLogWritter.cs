using System;
using System.IO;
using System.Threading;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Config;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.UnitTest
{
	/// <summary>
	/// This test checks LogWritter
	/// </summary>
	[TestFixture]
	public class TestTextLogWritter
	{
		/// <summary>
		/// This string is hold the log file name.
		/// </summary>
		private string logPath;
		private string logName = "TestTextLogWritter";
		/// <summary>
		/// Log folder sits under the working directory and is named from Helpers.LastName.
		/// </summary>
		private string topDir = String.Format(@".\{0}Log", Helpers.LastName);

		/// <summary>
		/// Initialize
		/// </summary>
		[SetUp]
		public void Init()
		{		
			logPath = String.Format(@"{0}\TestLog\{1}.log", topDir, logName);

			// The folder is deleted recursively before every test so each one starts with no log
			// file.
			if(Directory.Exists(topDir))
			{
				System.IO.DirectoryInfo dirInfo  = new System.IO.DirectoryInfo(topDir);
				dirInfo.Delete(true);
			}
		}
		
		/// <summary>
		/// Kill the current logger.
		/// </summary>
		[TearDown]
		public void TearDown()
		{
			// Stops the shared logger, waiting up to 1000, so the next test can start a fresh
			// writer on the same path.
			GalraNo.Core.Logging.Logger.StopLogging(1000);
		}

		/// <summary>
		/// This test checks that the path is created correctly.
		/// </summary>
		[Test]
		public void Test_PathCreation()
		{
			// Test missing path.
			Assert.IsTrue(!File.Exists(logPath));
			using(LogWriter log = new TextLogWriter(logName, logPath))
			{
				GalraNo.Core.Logging.Logger.StartLogging(log);
				// The file must exist as soon as logging starts, before anything is written.
				Assert.IsTrue(File.Exists(logPath));
			}
		}

		/// <summary>
		/// This test checks opening an existing file.
		/// </summary>
		[Test]
		public void Test_PathExists()
		{
			// Create existing file.
			Assert.IsTrue(!File.Exists(logPath));
			System.IO.FileInfo fi = new System.IO.FileInfo(logPath);
			
			// Create the directory.
			fi.Directory.Create();

			// Check existing empty file.
			System.IO.FileStream fs = fi.Create();
			fs.Close();
			DateTime accessTime = fi.LastAccessTime;
			// The pauses give file times and the write a chance to settle before the checks.
			Thread.Sleep(100);

			WriteLog();
			Thread.Sleep(100);

			// Check where log was appended.
			Assert.IsTrue(File.ReadAllText(logPath).IndexOf("Test") != -1);

			// Check it uses the exsting date.
			Thread.Sleep(100);
			System.IO.FileInfo fi2 = new System.IO.FileInfo(logPath);
			// An unchanged creation time shows the writer appended to the existing file instead of
			// recreating it.
			Assert.IsTrue(fi.CreationTime == fi2.CreationTime);
		}

		private void WriteLog()
		{
			using(LogWriter log = new TextLogWriter(logName, logPath))
			{
				GalraNo.Core.Logging.Logger.StartLogging(log);
                log.WriteMessage(new QueueMsg("Test"));
			}
		}
	}
}
