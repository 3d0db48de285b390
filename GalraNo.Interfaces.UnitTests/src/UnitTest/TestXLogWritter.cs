/*
 * Checks that an XLogWriter creates its log file when none exists and, when the file is already
 * there, writes into it instead of replacing it. Init deletes the top directory, whose name
 * includes Helpers.LastName, before each test so every test starts without the log; TearDown stops
 * the logger after each test.
 */
using System;
using System.IO;
using System.Threading;
using GalraNo.Core.Logging;
using GalraNo.EMR.Common;
using GalraNo.Interfaces.Common;
using NUnit.Framework;
#pragma warning disable 1591

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestXLogWritter
    {
        /// <summary>
        /// Name of the log written by these tests.
        /// </summary>
        private string logName = "TestXLogWritter";

        private string topDir = string.Format(@".\{0}XLog", Helpers.LastName);
        private string logPath;

        [SetUp]
        public void Init()
        {
            // logPath lies under topDir, so removing topDir below also removes the log file and
            // its TestLog folder.
            logPath = string.Format(@"{0}\TestLog\{1}.log", topDir, logName);

            if (Directory.Exists(topDir))
            {
                DirectoryInfo tempInfo = new DirectoryInfo(topDir);
                DirectoryInfo[] subDirs = tempInfo.GetDirectories();
                foreach (DirectoryInfo dirInfo in subDirs)
                {
                    FileInfo[] files = dirInfo.GetFiles();
                    foreach (FileInfo file in files)
                    {
                        file.Delete();
                    }
                    dirInfo.Delete(true);
                }
                // The recursive delete also removes files stored directly in the top directory,
                // which the loop above does not touch.
                tempInfo.Delete(true);
            }
        }

        [TearDown]
        public void TearDown()
        {
            Logger.StopLogging(1000);
        }

        [Test]
        public void Test_PathCreation()
        {
            // This holds only because Init has just removed topDir.
            Assert.IsTrue(!File.Exists(logPath));

            using (XLogWriter writer = new XLogWriter(logName, logPath, LogArchiveManager.Instance.LogArchivePath, true))
            {
                Logger.StartLogging(writer);
                Assert.IsTrue(File.Exists(logPath));
            }
        }

        [Test]
        public void Test_PathExists()
        {
            Assert.IsTrue(!File.Exists(logPath));

            // Create the log file and its directory before the writer starts.
            FileInfo fileInfo = new FileInfo(logPath);
            fileInfo.Directory.Create();
            FileStream fs = fileInfo.Create();
            fs.Close();

            Thread.Sleep(100); //Wait for creation

            // The text written here must contain an encrypted element set to True for the check
            // below to pass.
            WriteLog();

            Thread.Sleep(100); //Wait for write

            // We want the file to created, but not overwritten.
            Assert.IsTrue(File.ReadAllText(logPath).IndexOf("<encrypted>True</encrypted>") != -1);

            Thread.Sleep(100); //Wait for creation

            FileInfo fileInfoTest = new FileInfo(logPath);

            // Compares against the FileInfo that created the file, to check that the writer reused
            // the existing file rather than making a new one.
            Assert.IsTrue(fileInfo.CreationTime == fileInfoTest.CreationTime);

        }

        private void WriteLog()
        {
            using (XLogWriter writer = new XLogWriter(logName, logPath, LogArchiveManager.Instance.LogArchivePath, true))
            {
                Logger.StartLogging(writer);
                
                writer.WriteMessage(new QueueMsg("Test"));
            }
        }
    }
}
