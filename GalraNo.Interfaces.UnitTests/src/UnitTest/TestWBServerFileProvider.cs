/*
 * Checks that DorbeNiaServerFileProvider picks up a single input file and raises exactly one
 * OnReceive. The fixture creates its own Input and Processed folders under the temp path once,
 * empties both before each test, and deletes the whole tree in the fixture teardown. The test
 * copies one file into Input and one into the archive and starts the provider. It waits until the
 * provider's thread reports running, then until 6 seconds pass with no new receive, before
 * checking the count.
 */
using System;
using System.Threading;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Core.Logging;
using GalraNo.Core.Configuration;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core;
using System.IO;


using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest 
{        
    [TestFixture]
    public class TestWBServerFileProvider
    {
        /// <summary>
        /// Manual-reset; OnReceive sets it, and Init and the waiting loop reset it after each
        /// signal.
        /// </summary>
        private ManualResetEvent evtFileProcessed = new ManualResetEvent(false);
        private int countProcessed = 0;
        private AgentInfo agentInfo;
        private string dirPath = string.Empty;
        private string inputFolder = string.Empty;
        private string archiveFolder = string.Empty;
            
        public TestWBServerFileProvider()
        {
            this.dirPath = System.IO.Path.GetTempPath() + System.IO.Path.GetFileNameWithoutExtension(System.IO.Path.GetRandomFileName());
            this.inputFolder = System.IO.Directory.CreateDirectory(this.dirPath + @"\Input").FullName;
            this.archiveFolder = System.IO.Directory.CreateDirectory(this.dirPath + @"\Processed").FullName;            
        }

        private void OnReceive(object sender, ProviderEventArgs e)
        {
            this.countProcessed++;
            this.evtFileProcessed.Set();
        }           

        [SetUp]  
        public void Init()  
        {            
            this.evtFileProcessed.Reset();
            this.countProcessed = 0;

            // Both folders are emptied so that files from an earlier test can't be picked up or
            // counted.
            foreach (string filename in Directory.GetFiles(this.inputFolder))
            {
                File.Delete(filename);
            }

            foreach (string filename in Directory.GetFiles(this.archiveFolder))
            {
                File.Delete(filename);
            }                        
        }
  
        [TestFixtureTearDown]  
        public void ExitTestSuite()  
        { 
            if (Directory.Exists(this.dirPath))
            {
                Directory.Delete(this.dirPath, true);
            }
        }  

        [Test]
        public void Should_Find_And_Process_One_Message()
        {
            // AgentInfo is built inside the test rather than in SetUp, with default processing
            // options.
            this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password);

            File.Copy(@"TestFiles\imfTest.txt", this.inputFolder + @"\imfTest.txt", true);
            // prv.txt goes into the archive before the start, so the provider begins with a file
            // already archived; imfTest.txt is the only input.
            File.Copy(@"TestFiles\prv.txt", this.archiveFolder + @"\prv.txt", true);
                                    
            agentInfo.Options["Input"] = new GalraNo.Core.NGValue(this.inputFolder);
            agentInfo.Options["Archive"] = new GalraNo.Core.NGValue(this.archiveFolder);
            agentInfo.Options["Exp_Thread_Sleep_Time"] = new GalraNo.Core.NGValue(500);
            
            DorbeNiaServerFileProvider DorbeNiaServerFileProvider = new DorbeNiaServerFileProvider(this.agentInfo);
                        
            DorbeNiaServerFileProvider.OnReceive += new EventHandler<ProviderEventArgs>(OnReceive);

            DorbeNiaServerFileProvider.Start();
                       
            //Give it a second to start processing
            while (DorbeNiaServerFileProvider.ThreadIsRunning == false)
            {
                // Polls every 50 ms, with no time limit, until the provider's thread is running.
                Thread.Sleep(50);
            }

            //Wait as long as there are received messages by waiting on evtFileProcessed,
            //if any wait longer than 6 sec, then we can assume we are done.                        
            while (this.evtFileProcessed.WaitOne(new TimeSpan(0, 0, 6), false))
            {
                // Each signal resets the event and restarts the 6-second wait, so the loop ends
                // only after a quiet spell; exactly one receive is expected.
                this.evtFileProcessed.Reset();
            }

            Assert.AreEqual(1, this.countProcessed);

            // Stop is called without waiting for the thread to exit or removing the handler.
            DorbeNiaServerFileProvider.Stop();
         }
    }
}
