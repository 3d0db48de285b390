/*
 * Exercises ServerFileProvider and HL7ServerFileProvider against a private Input and Processed
 * folder pair, created once per fixture instance and deleted in the fixture teardown. Most tests
 * build a provider through InitProvider and start it with SafeStartProvider, which polls
 * ThreadIsRunning. They stop it with SafeStopProvider, which waits up to 30 seconds for the
 * thread-exit event and detaches both handlers. Tests drop files into Input, and the receive
 * handler counts each OnReceive and sets evtFileProcessed, so a test can wait on that event and
 * then assert on countProcessed or the archive contents. SetUp resets the counter and events
 * before each test.
 */
using System;
using System.Collections;
using System.IO;
using System.Threading;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Core.Logging;
using GalraNo.Core.Configuration;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core;

using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest 
{
    [TestFixture]
    public class TestServerFileProvider
    {
        private ServerFileProvider serverProvider = null;
        /// <summary>
        /// Manual-reset, so once OnReceive sets it, it stays signalled until Init or a waiting loop
        /// resets it; a second wait after one file arrives returns at once.
        /// </summary>
        private ManualResetEvent evtFileProcessed = new ManualResetEvent(false);
        /// <summary>
        /// Recreated in every SetUp instead of being reset, and set only from the provider's
        /// thread-exit handler; SafeStopProvider waits on it.
        /// </summary>
        private ManualResetEvent queueThreadExitedEvtRecv = null;
        private ArrayList logList = new ArrayList();
        /// <summary>
        /// Number of OnReceive calls since the last SetUp; tests compare it with the files or
        /// messages they expect.
        /// </summary>
        private int countProcessed = 0;
        /// <summary>
        /// When true, the thread-exit handler sleeps one second before signalling; SetUp clears it.
        /// </summary>
        private bool slowExit = false;

        private EventHandler<ProviderEventArgs> evtHandlerOnReceive;
        private EventHandler<EventArgs> evtHandlerThreadExit;
        private LogEventHandler evtHandlerLog;

        private AgentInfo agentInfo;

        private string dirPath = string.Empty;
        private string inputFolder = string.Empty;        
        private string archiveFolder = string.Empty;
            
        public TestServerFileProvider()
        {
            // A random file name without its extension gives a fresh folder under the temp path,
            // so separate fixture runs don't share files.
            this.dirPath = System.IO.Path.GetTempPath() + System.IO.Path.GetFileNameWithoutExtension(System.IO.Path.GetRandomFileName());
            this.inputFolder = System.IO.Directory.CreateDirectory(this.dirPath + @"\Input").FullName;
            this.archiveFolder = System.IO.Directory.CreateDirectory(this.dirPath + @"\Processed").FullName;
            
            Helpers.InitLog();          
            Logger.LevelSettings.LogWarning = true; //extra logging  
            // Log events raised through Logger are collected into logList; the handler is detached
            // again in ExitTestSuite.
            this.evtHandlerLog = new LogEventHandler(HandleLogEvent);
            Logger.LogEvents.MessageLogged += evtHandlerLog;

            //Turning off GUI since this can be a web app or windows service
            ExceptionHandler.ShowGUI = false;            
        }

        private void HandleThreadExitedEvent(Object sender, EventArgs e)
        {
            if (this.slowExit)
            {
                Thread.Sleep(1000);
            }

            this.queueThreadExitedEvtRecv.Set();
        }

        private void OnReceive(object sender, ProviderEventArgs e)
        {
            this.countProcessed++;
            this.evtFileProcessed.Set();
        }

        private void SafeStartProvider()
        {
            this.InitProvider();
            this.serverProvider.Start();

            // Polls every 50 ms, with no upper limit, until the provider reports its thread
            // running, so callers can assert on a running provider.
            while (this.serverProvider.ThreadIsRunning == false)
            {
                Thread.Sleep(50);
            }
        }

        private void SafeStopProvider()
        {
            this.serverProvider.Stop();
            
            //Wait on queue thread event just in case it is still running, max of 30sec
            this.queueThreadExitedEvtRecv.WaitOne(new TimeSpan(0, 0, 30), false);

            // The WaitOne result is ignored: if the exit event doesn't arrive within 30 seconds
            // the method carries on and the ThreadIsRunning assertion decides. The handlers are
            // then removed so this provider no longer updates the fixture's counter or events.
            this.serverProvider.OnReceive -= this.evtHandlerOnReceive;
            this.serverProvider.ThreadExitedEventHandler -= this.evtHandlerThreadExit;
            Assert.IsTrue(this.serverProvider.ThreadIsRunning == false);
        }

        private void HandleLogEvent(object sender, LogEventArgs e)
        {
            this.logList.Add(e);
        }

        private void InitProvider()
        {
            // Each call builds a fresh AgentInfo and provider and replaces any earlier ones in the
            // fields; the options point the provider at this fixture's Input and Processed
            // folders.
            this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password);
            agentInfo.Options["Input"] = new GalraNo.Core.NGValue(inputFolder);
            agentInfo.Options["Archive"] = new GalraNo.Core.NGValue(archiveFolder);
            agentInfo.Options["Exp_Thread_Sleep_Time"] = new GalraNo.Core.NGValue(500);
            // Test_ArchiveClean relies on this retention value, ageing an archived file to 100
            // days so that it falls outside it.
            agentInfo.Options["Archived_Days_To_Keep"] = new GalraNo.Core.NGValue("5 Days");

            this.serverProvider = new ServerFileProvider(this.agentInfo);
            this.evtHandlerOnReceive = new EventHandler<ProviderEventArgs>(OnReceive);            
            this.serverProvider.OnReceive += this.evtHandlerOnReceive;
            this.evtHandlerThreadExit = new EventHandler<EventArgs>(HandleThreadExitedEvent);
            this.serverProvider.ThreadExitedEventHandler += this.evtHandlerThreadExit;
        }

        [SetUp]  
        public void Init()  
        {
            // A new event each test, because a ManualResetEvent left set by the previous test's
            // thread exit would let SafeStopProvider return without waiting.
            this.queueThreadExitedEvtRecv = new ManualResetEvent(false);
            this.evtFileProcessed.Reset();
            this.countProcessed = 0;
            this.slowExit = false;

            // Empties only the archive folder, so archive file counts in assertions start from
            // zero.
            foreach (string filename in Directory.GetFiles(this.archiveFolder))
            {
                File.Delete(filename);
            }            
        }
  
        [TestFixtureTearDown]  
        public void ExitTestSuite()  
        {
            Logger.LogEvents.MessageLogged -= this.evtHandlerLog;

            if (Directory.Exists(this.dirPath))
            {
                Directory.Delete(this.dirPath, true);
            }
        }  

        [Test]
        public void Test_Instance()
        {
            InitProvider();
            // A provider that has been constructed but never started is expected not to report a
            // running thread; Stop is then called on it without a Start.
            Assert.IsTrue(this.serverProvider.ThreadIsRunning == false);
            this.serverProvider.OnReceive -= this.evtHandlerOnReceive;
            this.serverProvider.ThreadExitedEventHandler -= this.evtHandlerThreadExit;
            this.serverProvider.Stop();
        }

        [Test]
        public void Test_StartStop()
        {
            // The file is already in Input before the provider starts, so it has to be picked up
            // from the startup contents; the 10-second wait returns as soon as OnReceive fires.
            File.WriteAllText(string.Format(@"{0}\{1}", this.inputFolder, "test.txt"), "line1");

            SafeStartProvider();
            this.evtFileProcessed.WaitOne(new TimeSpan(0, 0, 10), false);
            Assert.IsTrue(this.serverProvider.ThreadIsRunning == true);

            SafeStopProvider();
            Assert.IsTrue(countProcessed == 1);
        }

        [Test]
        public void Test_StartThreadTwice()
        {
            SafeStartProvider();
            Assert.IsTrue(this.serverProvider.ThreadIsRunning == true); //first time started       

            //start again
            this.serverProvider.Start();
            // A second Start on a running provider is expected to leave it running and not throw.
            Assert.IsTrue(this.serverProvider.ThreadIsRunning == true);

            SafeStopProvider();
        }

        [Test]
        [ExpectedException(typeof(ApplicationException))]
        public void Test_MissingInputFolder()
        {
            InitProvider();
            // A relative folder name that is never created; Start is expected to throw
            // ApplicationException, which the ExpectedException attribute counts as a pass.
            this.agentInfo.Options["Input"] = new GalraNo.Core.NGValue("SomeFolderNotCreated");
            this.agentInfo.Options["Archive"] = new GalraNo.Core.NGValue(archiveFolder);
            this.serverProvider = new ServerFileProvider(this.agentInfo);
            this.serverProvider.Start(); 
        }

        [Test]
        [ExpectedException(typeof(ApplicationException))]
        public void Test_MissingArchiveFolder()
        {
            InitProvider();
            this.agentInfo.Options["Input"] = new GalraNo.Core.NGValue(this.inputFolder);
            // Same as the input-folder case, but with the archive folder missing.
            this.agentInfo.Options["Archive"] = new GalraNo.Core.NGValue("SomeFolderNotCreated");
            this.serverProvider = new ServerFileProvider(this.agentInfo);
            this.serverProvider.Start();
        }

        [Test]
        public void Test_EmptyFile()
        {
            // Empty content is expected to produce no OnReceive call; there is no wait, so the
            // count is checked right after the stop.
            File.WriteAllText(string.Format(@"{0}\{1}", this.inputFolder, "test.txt"), "");

            SafeStartProvider();
            Assert.IsTrue(this.serverProvider.ThreadIsRunning == true);

            SafeStopProvider();
            Assert.IsTrue(this.countProcessed == 0);
        }
             
        [Test]
        public void Test_MoveFile()
        {
            string filename = "MoveFile.txt";                      
            string fromPath = string.Format(@"{0}\{1}", this.archiveFolder, filename);
            string toPath = string.Format(@"{0}\{1}", this.inputFolder, filename);
            // The file is written to the archive first and moved into Input only after the
            // provider is running, so it has to be picked up as a file that appears while the
            // provider watches.
            File.WriteAllText(fromPath, "line1");

            SafeStartProvider();                        
            File.Move(fromPath, toPath); // Try a rename            
            this.evtFileProcessed.WaitOne(new TimeSpan(0, 0, 10), false);            
            
            SafeStopProvider();
            Assert.IsTrue(countProcessed == 1);
        }

        [Test]
        public void Test_FileAlreadyExists()
        {
            string filename = "FileExists.txt";
            string archivePath = string.Format(@"{0}\{1}", this.archiveFolder, filename);
            string inputPath = string.Format(@"{0}\{1}", this.inputFolder, filename);
            // The same name is in both folders. After processing, the archive is expected to hold
            // two files, so the archived input must sit beside the existing copy rather than
            // overwrite it.
            File.WriteAllText(archivePath, "line1");
            File.WriteAllText(inputPath, "line1");
            
            SafeStartProvider();
            this.evtFileProcessed.WaitOne(new TimeSpan(0, 0, 20), false);            

            SafeStopProvider();

            Assert.IsTrue(countProcessed == 1);
            Assert.AreEqual(Directory.GetFiles(this.archiveFolder).Length, 2);                           
        }

        [Test]
        public void Test_ArchiveClean()
        {
            File.WriteAllText(string.Format(@"{0}\{1}", this.archiveFolder, "test.txt"), "line1");

            FileInfo fi = new FileInfo(string.Format(@"{0}\{1}", this.archiveFolder, "test.txt"));
            // Ageing the file by 100 days puts it well past the 5 Days retention set in
            // InitProvider, and the test expects the provider to delete it within about a second.
            fi.LastWriteTime = DateTime.Now.AddDays(-100);

            SafeStartProvider();
            Assert.IsTrue(this.serverProvider.ThreadIsRunning == true);

            //Give it a second to trigger event and process
            Thread.Sleep(1000);

            SafeStopProvider();
            Assert.IsTrue(Directory.GetFiles(this.archiveFolder).Length == 0);
        }

        [Test]
        public void Test_HL7MultipleMessages()
        {           
            // The base provider is started here to set up the agent, and is stopped again before
            // the HL7 provider uses the input folder.
            this.SafeStartProvider();
            // After this stop, agentInfo still holds the options InitProvider set; the folder
            // options are set again below before the HL7 provider is built.
            this.SafeStopProvider();

            // Copied from the test's working directory, with overwrite allowed.
            File.Copy(@"MultipleHL7Messages.txt", this.inputFolder + @"\MultipleHL7Messages.txt", true);

            this.agentInfo.Options["Input"] = new GalraNo.Core.NGValue(this.inputFolder);
            this.agentInfo.Options["Archive"] = new GalraNo.Core.NGValue(this.archiveFolder);
            HL7ServerFileProvider hl7ServProvider = new HL7ServerFileProvider(this.agentInfo);
            hl7ServProvider.OnReceive += new EventHandler<ProviderEventArgs>(OnReceive);
            hl7ServProvider.Start();

            //Give it a second to start processing
            while (hl7ServProvider.ThreadIsRunning == false)
            {
                Thread.Sleep(50);
            }

            //Wait as long as there are received messages by waiting on evtFileProcessed,
            //if any wait longer than 5 sec, then we can assume we are done.                        
            while (this.evtFileProcessed.WaitOne(new TimeSpan(0, 0, 5), false))
            {
                // Resetting after each signal means the loop ends only after 5 seconds pass with
                // no new message; the file is expected to yield four OnReceive calls in total.
                this.evtFileProcessed.Reset();
            }

            Assert.AreEqual(4, this.countProcessed);

            // Stopped directly rather than through SafeStopProvider, which works only on
            // serverProvider.
            hl7ServProvider.Stop();
        }
    }
}
