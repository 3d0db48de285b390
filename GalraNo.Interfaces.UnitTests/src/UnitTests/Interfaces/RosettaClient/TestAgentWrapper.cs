namespace GalraNo.Interfaces.UnitTests.Interfaces.RosettaClient
{
    using System;
    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.Common.Remoting;
    using GalraNo.Interfaces.Common.Remoting.Service;
    using GalraNo.Interfaces.Common.Remoting.UI;
    using GalraNo.Interfaces.RosettaClient;
    using NUnit.Framework;
    using Rhino.Mocks;

    /// <summary>
    /// Test AgentWrapper
    /// </summary>
    [TestFixture]
    public class TestAgentWrapper
    {
        #region Members
        /// <summary>
        /// System Under Test
        /// </summary>
        private AgentWrapper sut;

        /// <summary>
        /// Test Rosetta Server
        /// </summary>
        private IRosettaServerCommunication rosettaServer;

        /// <summary>
        /// UI Options Display
        /// </summary>
        private IAgentOptionsDisplay agentOptionsDisplay;

        /// <summary>
        /// Logger
        /// </summary>
        private ICoreLogger logger;

        /// <summary>
        /// The expected user name.
        /// </summary>
        private string expectedUserName = "The User Name";
        #endregion

        #region Set Up
        /// <summary>
        /// Set Up Run Before Every Test
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            // New mocks are made before every test, so calls recorded in one test never satisfy or
            // break the AssertWasCalled and AssertWasNotCalled checks of another.
            this.rosettaServer = MockRepository.GenerateMock<IRosettaServerCommunication>();
            this.agentOptionsDisplay = MockRepository.GenerateMock<IAgentOptionsDisplay>();
            this.logger = MockRepository.GenerateMock<ICoreLogger>();

            // The process-wide UserName variable is set so that the reset-metrics tests can expect
            // this exact user name to reach ResetMetricsForAgent. It stays set after the test run,
            // because nothing here restores the old value.
            Environment.SetEnvironmentVariable("UserName", this.expectedUserName);
        }
        #endregion

        #region Constructor Tests
        /// <summary>
        /// When the Options Display is null an ArgumentNullException should be thrown
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Agent_Options_Display_Throws_Exception()
        {
            // The display is null while the logger is supplied, so the ArgumentNullException can
            // only come from the display check.
            this.sut = new AgentWrapper(this.GetRunningAgentSummary1(), this.rosettaServer, null, this.logger);
        }

        /// <summary>
        /// When the Logger is null an ArgumentNullException should be thrown
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            // The logger is null while the display is supplied, isolating the logger check.
            this.sut = new AgentWrapper(this.GetRunningAgentSummary1(), this.rosettaServer, this.agentOptionsDisplay, null);
        }

        /// <summary>
        /// Public Properites should be Populated when AgentWrapper is constructed with AgentSummary
        /// </summary>
        [Test]
        public void Test_Wrapper_Public_Properties()
        {
            var summary = this.GetRunningAgentSummary1();

            // Create the sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Public Properties should be Populated
            Assert.AreEqual(this.sut.Name, summary.Name);
            // DSN is compared as a whole object reference, and Log is read through AgentLog. So
            // the wrapper must expose the same instances the summary holds.
            Assert.AreEqual(this.sut.Dsn, summary.DSN);
            Assert.AreEqual(this.sut.IsRunning, summary.IsRunning);
            Assert.AreEqual(this.sut.IsValidClass, summary.IsValidClass);
            Assert.AreEqual(this.sut.Log, summary.AgentLog.Log);
            Assert.AreEqual(this.sut.Metrics, summary.Metrics);
        }
        #endregion
       
        #region Update Agent Summary Test
        /// <summary>
        /// When the updated agent name doesn't match the current agent name nothing should be updated
        /// </summary>
        [Test]
        public void Test_Update_Agent_Summary_With_Non_Matching_Name_Returns()
        {
            var summary = this.GetRunningAgentSummary1();

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Update the Agent
            this.sut.UpdateAgentSummary(this.GetRunningAgentSummary2());

            // No Properties Should Have Been Updated.
            Assert.AreEqual(this.sut.Name, summary.Name);
            // The values are checked against the original summary, not the one with the other
            // name. So a rejected update must leave every property unchanged, not just Name.
            Assert.AreEqual(this.sut.Dsn, summary.DSN);
            Assert.AreEqual(this.sut.IsRunning, summary.IsRunning);
            Assert.AreEqual(this.sut.IsValidClass, summary.IsValidClass);
            Assert.AreEqual(this.sut.Log, summary.AgentLog.Log);
            Assert.AreEqual(this.sut.Metrics, summary.Metrics);
        }

        /// <summary>
        /// When the updated agent name matches the current agent name the agent should update
        /// </summary>
        [Test]
        public void Test_Update_Agent_Summary_With_Matching_Name_Updates()
        {
            var summary = this.GetRunningAgentSummary1();
            var updatedAgent = this.GetRunningAgentSummary3();

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Update the Agent
            this.sut.UpdateAgentSummary(updatedAgent);

            // Properties should have updated.
            Assert.AreEqual(this.sut.Name, updatedAgent.Name);
            // Every property, Metrics included, must now equal the new summary's values, which
            // shows the update replaces them rather than merging them.
            Assert.AreEqual(this.sut.Dsn, updatedAgent.DSN);
            Assert.AreEqual(this.sut.IsRunning, updatedAgent.IsRunning);
            Assert.AreEqual(this.sut.IsValidClass, updatedAgent.IsValidClass);
            Assert.AreEqual(this.sut.Log, updatedAgent.AgentLog.Log);
            Assert.AreEqual(this.sut.Metrics, updatedAgent.Metrics);
        }
        #endregion

        #region Start Tests
        /// <summary>
        /// When Agent is Invalid Agent calls start will not call Rosetta Server
        /// </summary>
        [Test]
        public void Test_Start_With_Invalid_Agent_Returns()
        {
            var summary = this.GetStoppedInvalidAgentSummary();

            // Create the sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Start the Agent
            this.sut.Start();

            // The Rosetta Server was not Asked To Start The Agent.
            this.rosettaServer.AssertWasNotCalled(r => r.StartAgent(Arg<string>.Is.Anything));
        }

        /// <summary>
        /// When the Agent is Running calling start will not call Rosetta Server
        /// </summary>
        [Test]
        public void Test_Start_With_Running_Agent_Returns()
        {
            var summary = this.GetRunningAgentSummary1();

            // Create the sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Start The Agent
            this.sut.Start();

            // The Rosetta Server was not Asked To Start The Agent.
            this.rosettaServer.AssertWasNotCalled(r => r.StartAgent(Arg<string>.Is.Anything));
        }

        /// <summary>
        /// When the Rosetta Server is not Registered Start will not call Rosetta Server
        /// </summary>
        [Test]
        public void Test_Start_With_Unregistered_Server_Returns()
        {
            var summary = this.GetStoppedAgentSummary1();

            // Create the sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // UnRegister the Server
            this.sut.UnRegister();

            // Start The Agent
            this.sut.Start();

            // The Rosetta Server was not Asked To Start The Agent.
            this.rosettaServer.AssertWasNotCalled(r => r.StartAgent(Arg<string>.Is.Anything));
        }

        /// <summary>
        /// When the Server is Registerd and the Agent is Stopped the Server should be Asked To Start the Agent
        /// </summary>
        [Test]
        public void Test_Start()
        {
            // The assertion uses sut.Name, so it ties StartAgent to the wrapper's current name,
            // "Robin", taken from the summary.
            var summary = this.GetStoppedAgentSummary1();

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Start the Agent
            this.sut.Start();

            // The Server Should Have Been Asked To Start The Agent
            this.rosettaServer.AssertWasCalled(r => r.StartAgent(this.sut.Name));
        }

        /// <summary>
        /// If the server throws an exception when start is called the exception is gracefully handled
        /// </summary>
        [Test]
        public void Test_Start_Handles_Exception()
        {
            var summary = this.GetStoppedAgentSummary1();
            // The expectation is set before the wrapper is built, and Throw makes the mock's
            // StartAgent fail. The test passes only if Start catches the exception instead of
            // letting it escape.
            this.rosettaServer.Expect(r => r.StartAgent(summary.Name)).Throw(new Exception());

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Start the Agent
            this.sut.Start();

            // The Server Should Have Been Asked To Start The Agent
            this.rosettaServer.AssertWasCalled(r => r.StartAgent(this.sut.Name));
        }
        #endregion

        #region Stop Tests
        /// <summary>
        /// Where the Agent is Invalid Stop will not call the Rosetta Server to stop the agent
        /// </summary>
        [Test]
        public void Test_Stop_With_Invalid_Agent_Returns()
        {
            var summary = this.GetRunningInvalidAgentSummary();

            // Create the sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Stop the Agent
            this.sut.Stop();

            // The Rosetta Server was not Asked To Stop The Agent.
            this.rosettaServer.AssertWasNotCalled(r => r.StopAgent(Arg<string>.Is.Anything));
        }

        /// <summary>
        /// When the Agent is Stopped Stop will not Call the Rosetta Server
        /// </summary>
        [Test]
        public void Test_Stop_With_Stopped_Agent_Returns()
        {
            var summary = this.GetStoppedAgentSummary1();

            // Create the sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Stop The Agent
            this.sut.Stop();

            // The Rosetta Server was not Asked To Stop The Agent.
            this.rosettaServer.AssertWasNotCalled(r => r.StopAgent(Arg<string>.Is.Anything));
        }

        /// <summary>
        /// When the Rosetta Server is not Registered Stop will not call Rosetta Server
        /// </summary>
        [Test]
        public void Test_Stop_With_Unregistered_Server_Returns()
        {
            var summary = this.GetRunningAgentSummary1();

            // Create the sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // UnRegister the Server
            this.sut.UnRegister();

            // Stop The Agent
            this.sut.Stop();

            // The Rosetta Server was not Asked To Stop The Agent.
            this.rosettaServer.AssertWasNotCalled(r => r.StopAgent(Arg<string>.Is.Anything));
        }

        /// <summary>
        /// When the Server is Registerd and the Agent is Running the Server should be Asked To Stop the Agent
        /// </summary>
        [Test]
        public void Test_Stop()
        {
            var summary = this.GetRunningAgentSummary1();

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Stop the Agent
            this.sut.Stop();

            // The Server Should Have Been Asked To Stop The Agent
            this.rosettaServer.AssertWasCalled(r => r.StopAgent(this.sut.Name));
        }

        /// <summary>
        /// If the server throws an exception when stop is called the exception is gracefully handled.
        /// </summary>
        [Test]
        public void Test_Stop_Handles_Exception()
        {
            var summary = this.GetRunningAgentSummary1();
            // StopAgent is made to throw, and Stop must swallow the failure. The later
            // AssertWasCalled proves the call was attempted, not skipped.
            this.rosettaServer.Expect(r => r.StopAgent(summary.Name)).Throw(new Exception());

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Stop the Agent
            this.sut.Stop();

            // The Server Should Have Been Asked To Stop The Agent
            this.rosettaServer.AssertWasCalled(r => r.StopAgent(this.sut.Name));
        }
        #endregion

        #region GetLogPath Tests
        /// <summary>
        /// When the server is not registered GetLogPath returns an empty string.
        /// </summary>
        [Test]
        public void Test_Get_Log_Path_With_Unregistered_Server_Returns_Empty()
        {
            var summary = this.GetRunningAgentSummary1();

            // Have the Server Respond Correctly.
            this.rosettaServer.Expect(r => r.GetAgentLogPath(summary.Name));

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // UnRegister the Server
            this.sut.UnRegister();

            // Get the LogPath
            var path = this.sut.GetLogPath();

            // Should Return Empty String
            Assert.AreEqual(path, string.Empty);

            // There should be no attempts to get the log path
            this.rosettaServer.AssertWasNotCalled(r => r.GetAgentLogPath(summary.Name));
        }

        /// <summary>
        /// If the Server throws an unexpected exception when GetLogPath is called the exception should be gracefully handled.
        /// </summary>
        [Test]
        public void Test_Get_Log_Path_Handles_Unexpected_Exception()
        {
            // The server fails here, and GetLogPath must turn that into an empty string while
            // still having made the call.
            var summary = this.GetRunningAgentSummary1();
            
            // Have the Server Throw an Exception
            this.rosettaServer.Expect(r => r.GetAgentLogPath(summary.Name)).Throw(new Exception());
            
            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Get the Path
            var path = this.sut.GetLogPath();

            // Should Return Empty String
            Assert.AreEqual(path, string.Empty);

            // The Server should have attempted to get the Agent Log
            this.rosettaServer.AssertWasCalled(r => r.GetAgentLogPath(summary.Name));
        }

        /// <summary>
        /// When GetLogPath is called the server should be called and the path should be return
        /// </summary>
        [Test]
        public void Test_Get_Log_Path()
        {
            var summary = this.GetRunningAgentSummary1();
            // The path is an arbitrary value. The test checks only that GetLogPath hands back
            // whatever the server returned for this agent's name.
            var expectedPath = @"c:\Egghead";

            //Have the Server Response Correctly.
            this.rosettaServer.Expect(r => r.GetAgentLogPath(summary.Name)).Return(expectedPath);

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Get the Log Path
            var path = this.sut.GetLogPath();

            // Return Expected Path
            Assert.AreEqual(path, expectedPath);
        }
        #endregion

        #region GetLogFolderPath Tests
        /// <summary>
        /// When the server is not registered GetLogFolderPath returns an empty string.
        /// </summary>
        [Test]
        public void Test_Get_Log_Folder_Path_With_Unregistered_Server_Returns_Empty()
        {
            var summary = this.GetRunningAgentSummary1();

            // Have the Server Respond Correctly
            this.rosettaServer.Expect(r => r.GetLogFilesPath());

            // Create the sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // UnRegister the Server
            this.sut.UnRegister();

            // Get the Log Folder Path
            var path = this.sut.GetLogFolderPath();

            // Should return an empty string
            Assert.AreEqual(path, string.Empty);

            // There should be no attempts to get the log path
            this.rosettaServer.AssertWasNotCalled(r => r.GetLogFilesPath());
        }

        /// <summary>
        /// When the server throws an unexpected exception the path is returned as an empty string
        /// </summary>
        [Test]
        public void Test_Get_Log_Folder_Path_Handles_Unexpected_Exception()
        {
            // GetLogFilesPath takes no agent name, so the folder path is the same for every agent.
            // A failure must still come back as an empty string.
            var summary = this.GetRunningAgentSummary1();

            // Have the Server Istantiate Throw the exception
            this.rosettaServer.Expect(r => r.GetLogFilesPath()).Throw(new Exception());

            // Create the sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Get the Log File Path
            var path = this.sut.GetLogFolderPath();

            // Should return an empty string
            Assert.AreEqual(path, string.Empty);

            // Server Should have been Asked for the LogFilePath
            this.rosettaServer.AssertWasCalled(r => r.GetLogFilesPath());
        }

        /// <summary>
        /// When GetLogFolderPath is called GetLogFilesPath is called on the rosetta servers and the expected path is returned
        /// </summary>
        [Test]
        public void Test_Get_Log_Folder_Path()
        {
            var summary = this.GetRunningAgentSummary1();
            var expected = @"c:\Egghead";

            // Have the Server Respond Correctly
            this.rosettaServer.Expect(r => r.GetLogFilesPath()).Return(expected);

            // Create the sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Get the Log File Path
            var path = this.sut.GetLogFolderPath();

            // Should return the expected path
            Assert.AreEqual(path, expected);
        }
        #endregion

        #region Open Agent Options Tests
        /// <summary>
        /// Open Agent When the user makes no change the Agent should not refresh its config.
        /// </summary>
        [Test]
        public void Test_Open_Agent_Options_When_User_Makes_No_Change()
        {
            var summary = this.GetRunningAgentSummary1();

            // A UserWill NOT Make a Change in the Options
            this.agentOptionsDisplay.Expect(a => a.GetWhetherOptionsChanged()).Return(false);

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Display the Agent Options
            this.sut.OpenAgentOptions();

            // The Configuration Should Not Have Ben Refreshed...
            this.agentOptionsDisplay.AssertWasCalled(a => a.SetAgentName(this.sut.Name));
            // The dialog is primed with the wrapper's own name and running state before Display.
            // These assertions pin those arguments to the values taken from the summary.
            this.agentOptionsDisplay.AssertWasCalled(a => a.SetAgentIsRunning(this.sut.IsRunning));
            this.agentOptionsDisplay.AssertWasCalled(a => a.Display());
            this.rosettaServer.AssertWasNotCalled(r => r.RefreshConfig());
        }

        /// <summary>
        /// Open Agent When the user makes changes the Agent should refresh its config.
        /// </summary>
        [Test]
        public void Test_Open_Agent_Options_When_User_Makes_Changes()
        {
            var summary = this.GetRunningAgentSummary1();

            // A UserWill Made a Change in the Options
            this.agentOptionsDisplay.Expect(a => a.GetWhetherOptionsChanged()).Return(true);

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Display the Agent Options
            this.sut.OpenAgentOptions();

            // The Configuration Should Have Been Refreshed...
            this.agentOptionsDisplay.AssertWasCalled(a => a.SetAgentName(this.sut.Name));
            this.agentOptionsDisplay.AssertWasCalled(a => a.SetAgentIsRunning(this.sut.IsRunning));
            this.agentOptionsDisplay.AssertWasCalled(a => a.Display());
            this.rosettaServer.AssertWasCalled(r => r.RefreshConfig());
        }

        /// <summary>
        /// When the Options Display throws this exception is gracefully handled...
        /// </summary>
        [Test]
        public void Test_Open_Agent_Options_Handles_Exception()
        {
            var summary = this.GetRunningAgentSummary1();

            // Display Throws an exception
            this.agentOptionsDisplay.Expect(a => a.GetWhetherOptionsChanged()).Throw(new Exception());

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Display the Agent Options
            this.sut.OpenAgentOptions();

            // The Options Should Have Been Displayed...
            this.agentOptionsDisplay.AssertWasCalled(a => a.SetAgentName(this.sut.Name));
            this.agentOptionsDisplay.AssertWasCalled(a => a.SetAgentIsRunning(this.sut.IsRunning));
            this.agentOptionsDisplay.AssertWasCalled(a => a.Display());
        }
        #endregion

        #region ResetAgentMetrices Tests
        /// <summary>
        /// When ResetAgentMetrices is called while the agent is running the Server should be asked to reset the
        /// Metrices for this Agent.
        /// </summary>
        [Test]
        public void Test_Reset_Agent_Metrices_When_Agent_Is_Running()
        {
            // This summary is running, so the reset is allowed. The user name checked below comes
            // from the environment variable set in SetUp, not from the summary.
            var summary = this.GetRunningAgentSummary1();

            // Create the Sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Reset the Agent Metrices
            this.sut.ResetAgentMetrices();

            // Assert that metrices were reset
            this.rosettaServer.AssertWasCalled(r => r.ResetMetricsForAgent(summary.Name, this.expectedUserName));
        }

        /// <summary>
        /// When Reset Metrices is called while the agent is stopped nothing is called on the server and metrices
        /// are set to null.
        /// </summary>
        [Test]
        public void Test_Reset_Agent_Metrices_When_Agent_Is_Stopped()
        {
            // This summary is stopped, which is the state in which the reset must not reach the
            // server.
            var summary = this.GetStoppedAgentSummary1();

            // Create the sut
            this.sut = new AgentWrapper(summary, this.rosettaServer, this.agentOptionsDisplay, this.logger);

            // Reset the Agent Matrices.
            this.sut.ResetAgentMetrices();

            // Assert Agent Reset was Not Called
            this.rosettaServer.AssertWasNotCalled(r => r.ResetMetricsForAgent(summary.Name, this.expectedUserName));

            // The Metrices Are Null
            Assert.AreEqual(summary.Metrics, null);
        }

        /// <summary>
        /// When Reset Agent Metrices is called when the server in null nothing should be called
        /// </summary>
        [Test]
        public void Test_Reset_Agent_Metrices_When_Server_Is_Null()
        {
            var summary = this.GetRunningAgentSummary1();

            // Create the sut
            this.sut = new AgentWrapper(summary, null, this.agentOptionsDisplay, this.logger);

            // Reset the Agent Matrices.
            this.sut.ResetAgentMetrices();

            // Assert Agent Reset was Not Called
            this.rosettaServer.AssertWasNotCalled(r => r.ResetMetricsForAgent(summary.Name, this.expectedUserName));
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Get Test Running Agent Summary
        /// </summary>
        /// <returns>Running Agent Summary</returns>
        private AgentSummary GetRunningAgentSummary1()
        {
            var dsnSummary = new DSNSummary("Riddler", "Penguin", "Mr. Freeze");
            // The AgentSummary arguments are name, DSN, running flag and valid-class flag, as the
            // helper names show. Metrics is given an instance so the Metrics comparisons check a
            // real object rather than two nulls.
            return new AgentSummary("Batman", dsnSummary, true, true) { Metrics = new AgentMetrics() };
        }

        /// <summary>
        /// Get Second Test Running Agent Summary
        /// </summary>
        /// <returns>Running Agent Summary</returns>
        private AgentSummary GetRunningAgentSummary2()
        {
            var dsnSummary = new DSNSummary("Joker", "Catwoman", "Twoface");
            // A different name, "Robin", is what makes UpdateAgentSummary ignore this summary. Its
            // other values differ too, so any update that leaked through would be caught.
            return new AgentSummary("Robin", dsnSummary, true, true) { Metrics = new AgentMetrics() };
        }

        /// <summary>
        /// Get Third Test Running Agent Summary
        /// </summary>
        /// <returns>Running Agent Summary</returns>
        private AgentSummary GetRunningAgentSummary3()
        {
            // Same Name as the First Agent.
            var dsnSummary = new DSNSummary("Joker", "Catwoman", "Twoface");
            // This summary keeps the name "Batman" so UpdateAgentSummary accepts it as the same
            // agent. Its DSN, running and valid flags all differ from the first summary, so a
            // property that failed to update would fail an assertion.
            return new AgentSummary("Batman", dsnSummary, false, false) { Metrics = new AgentMetrics() };
        }

        /// <summary>
        /// Get Running Invalid Agent Summary
        /// </summary>
        /// <returns>Running Invalid Agent</returns>
        private AgentSummary GetRunningInvalidAgentSummary()
        {
            var dsnSummary = new DSNSummary("Riddler", "Penguin", "Mr. Freeze");
            // Running but not a valid class, so the class check alone has to block Stop. Without
            // this, the running-state check could pass the test on its own.
            return new AgentSummary("Batman", dsnSummary, true, false);
        }

        /// <summary>
        /// Get Invalid Stopped Agent Summary
        /// </summary>
        /// <returns>Stopped Agent Summary</returns>
        private AgentSummary GetStoppedInvalidAgentSummary()
        {
            var dsnSummary = new DSNSummary("Riddler", "Penguin", "Mr. Freeze");
            // Stopped and not a valid class, so Start has to be blocked by the class check even
            // though the agent is stopped.
            return new AgentSummary("Batman", dsnSummary, false, false);
        }

        /// <summary>
        /// Get Test Stopped Valid Agent Summary
        /// </summary>
        /// <returns>Stopped Agent Summary</returns>
        private AgentSummary GetStoppedAgentSummary1()
        {
            var dsnSummary = new DSNSummary("Joker", "Catwoman", "Twoface");
            // This is a stopped but valid agent, the only state in which Start is expected to
            // reach the server. No Metrics are assigned here.
            return new AgentSummary("Robin", dsnSummary, false, true);
        }
        #endregion
    }
}
