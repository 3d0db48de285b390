/*
 * Tests AgentOptionsEngineFactory in two ways. Its constructor must reject a null preferences,
 * user or repository with ArgumentNullException, and CreateAgentOptionsEngine must return an
 * AgentOptionsEngine for a message. SetUp only builds fresh Rhino Mocks stubs for the three
 * dependencies. Each test then nulls one of them or leaves all in place and constructs the factory
 * itself, so the constructor call is the code under test.
 */
#region NameSpaces

using GalraNo.Interfaces.Proxy;
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Preferences;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Processing;
using Rhino.Mocks;
using System;

#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Processing
{
    [TestFixture]
    public class TestAgentOptionsEngineFactory
    {
        /// <summary>
        /// SetUp leaves this unassigned and each test assigns it; in the null tests the assignment
        /// never completes because the constructor throws.
        /// </summary>
        private AgentOptionsEngineFactory sut;
        private IPreferences preferences;
        private IUser user;
        private IIntrfQueueRepository repository;
        [SetUp]
        public void SetUp()
        {
            // NUnit runs SetUp before every test, so a field nulled by one test is a fresh mock
            // again in the next.
            preferences =
                MockRepository.GenerateMock<IPreferences>();
            user =
                MockRepository.GenerateMock<IUser>();
            repository =
                MockRepository.GenerateMock<IIntrfQueueRepository>();
        }

        /// <summary>
        /// The test passes only if the constructor throws ArgumentNullException; any other
        /// exception type, or no exception, fails it.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Preferences_Throws_Exception()
        {
            preferences = null;
            sut =
                new AgentOptionsEngineFactory(preferences,
                                              user,
                                              repository);
        }

        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Users_Throws_Exception()
        {
            user = null;
            sut =
                new AgentOptionsEngineFactory(preferences,
                                              user,
                                              repository);
        }

        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            repository = null;
            sut =
                new AgentOptionsEngineFactory(preferences,
                                              user,
                                              repository);
        }

        /// <summary>
        /// Builds the factory with all three mocks, none given any expectations, and checks the
        /// runtime type of the engine it creates for a default helper message. Comparing GetType
        /// with typeof means a subclass of AgentOptionsEngine would fail.
        /// </summary>
        [Test]
        public void Test_Create_Agent_Options_Engine()
        {
			//----------------- Arrange ------------------
            var message =
                new MessageRowTestHelper();

            sut =
                new AgentOptionsEngineFactory(preferences,
                                              user,
                                              repository);

		    //----------------- Act ----------------------
            var actualOptionsEngine =
                sut.CreateAgentOptionsEngine(message);
            
			//----------------- Assert ----------------------
            Assert.AreEqual(actualOptionsEngine.GetType(),
                            typeof(AgentOptionsEngine));
        }
    }
}
