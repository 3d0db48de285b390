/*
 * Checks that AlertSystemConfiguration removes or renames an agent across every alert in its
 * AlertList. Each test starts from a new configuration. The populated tests load a sample list in
 * which four alerts carry the same three agent names and four carry no agent list. The alerts are
 * fetched back by fixed Guids and cast to their concrete types, so the assertions can read each
 * AgentList after the operation.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Common.EmailNotification;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.EmailNotification
{
    [TestFixture]
    public class TestAlertSystemConfiguration
    {
        private AlertSystemConfiguration sut;
        /// <summary>
        /// The fixed ids are the AlertList keys the assertions use to look each alert up again
        /// after DeleteAgent or RenameAgent. Each Guid must match the Id given to the alert of the
        /// same type in GetSampleAlertList.
        /// </summary>
        private readonly Guid IdleAlertId = new Guid("c857d6a7-e7c9-42ed-a3ba-ce5594d16687");
        private readonly Guid AgentStartedAlertId = new Guid("ed54c6cb-f28d-4ba7-98fd-07684c35ecd2");
        private readonly Guid AgentStoppedAlertId = new Guid("d28bed3a-3f79-40e7-816f-be4f200a72f0");
        private readonly Guid ServiceStartedAlertId = new Guid("80a30b98-86e7-4677-ae45-8e9554160556");
        private readonly Guid ServiceStoppedAlertId = new Guid("33005e34-62de-434f-b671-fc7c4df7219d");
        private readonly Guid ServiceStoppedByUserAlertId = new Guid("f5b38ca3-786f-4c1c-a45c-544b54759430");
        private readonly Guid StatusAlertId = new Guid("6d27ce95-bd69-4af5-8e40-95a4fd8f624c");
        private readonly Guid ThresholdAlertId = new Guid("b8e249b5-902f-4131-8bd1-c6b401046e23");

        [SetUp]
        public void SetUp()
        {
            sut = new AlertSystemConfiguration();
        }

        [Test]
        public void Test_Delete_Agent_With_Empty_Alert_List_Doesnt_Throw_Exception()
        {
            // There is no assertion here, so the test passes as long as DeleteAgent on a new
            // configuration with no alerts added does not throw.
            sut.DeleteAgent("myAgent");
        }

        /// <summary>
        /// Deleting agent2 must remove it from all four agent lists. The list also holds the
        /// service and status alerts, which have no agent list, and the call must not throw on
        /// them.
        /// </summary>
        [Test]
        public void Test_Delete_Agent()
        {
            //Arrange
            sut.AlertList = GetSampleAlertList();

            //Act
            sut.DeleteAgent("agent2");

            //Assert
            Assert.IsFalse(((AgentIdleAlert)sut.AlertList[IdleAlertId]).AgentList.Contains("agent2"));
            Assert.IsFalse(((AgentStartedAlert)sut.AlertList[AgentStartedAlertId]).AgentList.Contains("agent2"));
            Assert.IsFalse(((AgentStoppedAlert)sut.AlertList[AgentStoppedAlertId]).AgentList.Contains("agent2"));
            Assert.IsFalse(((ThresholdAlert)sut.AlertList[ThresholdAlertId]).AgentList.Contains("agent2"));
        }

        /// <summary>
        /// Renaming must replace agent3 in place, at index 2, in each of the four lists. Each count
        /// stays 3 and agent1 and agent2 keep their positions, so a rename that removes and appends
        /// would still pass only because agent3 was last.
        /// </summary>
        [Test]
        public void Test_Rename_Agent()
        {
            //Arrange
            sut.AlertList = GetSampleAlertList();

            //Act
            sut.RenameAgent("agent3", "agentX");

            //Assert
            Assert.AreEqual(((AgentIdleAlert)sut.AlertList[IdleAlertId]).AgentList.Count, 3);
            Assert.AreEqual(((AgentIdleAlert)sut.AlertList[IdleAlertId]).AgentList[0], "agent1");
            Assert.AreEqual(((AgentIdleAlert)sut.AlertList[IdleAlertId]).AgentList[1], "agent2");
            Assert.AreEqual(((AgentIdleAlert)sut.AlertList[IdleAlertId]).AgentList[2], "agentX");

            Assert.AreEqual(((AgentStartedAlert)sut.AlertList[AgentStartedAlertId]).AgentList.Count, 3);
            Assert.AreEqual(((AgentStartedAlert)sut.AlertList[AgentStartedAlertId]).AgentList[0], "agent1");
            Assert.AreEqual(((AgentStartedAlert)sut.AlertList[AgentStartedAlertId]).AgentList[1], "agent2");
            Assert.AreEqual(((AgentStartedAlert)sut.AlertList[AgentStartedAlertId]).AgentList[2], "agentX");

            Assert.AreEqual(((AgentStoppedAlert)sut.AlertList[AgentStoppedAlertId]).AgentList.Count, 3);
            Assert.AreEqual(((AgentStoppedAlert)sut.AlertList[AgentStoppedAlertId]).AgentList[0], "agent1");
            Assert.AreEqual(((AgentStoppedAlert)sut.AlertList[AgentStoppedAlertId]).AgentList[1], "agent2");
            Assert.AreEqual(((AgentStoppedAlert)sut.AlertList[AgentStoppedAlertId]).AgentList[2], "agentX");

            Assert.AreEqual(((ThresholdAlert)sut.AlertList[ThresholdAlertId]).AgentList.Count, 3);
            Assert.AreEqual(((ThresholdAlert)sut.AlertList[ThresholdAlertId]).AgentList[0], "agent1");
            Assert.AreEqual(((ThresholdAlert)sut.AlertList[ThresholdAlertId]).AgentList[1], "agent2");
            Assert.AreEqual(((ThresholdAlert)sut.AlertList[ThresholdAlertId]).AgentList[2], "agentX");
        }

        /// <summary>
        /// There are eight alerts in total, and only the idle, started, stopped and threshold
        /// alerts get an AgentList, each a separate list holding agent1, agent2 and agent3 in that
        /// order. The other four are present so the delete and rename operations must cope with
        /// alerts that have no agents.
        /// </summary>
        private AlertList GetSampleAlertList()
        {
            var sampleList = new AlertList();

            sampleList.Add(new AgentIdleAlert
                           {
                               Id = IdleAlertId,
                               AgentList = new List<string> { "agent1", "agent2", "agent3" }
                           });

            sampleList.Add(new AgentStartedAlert
                           {
                               Id = AgentStartedAlertId,
                               AgentList = new List<string> { "agent1", "agent2", "agent3" }
                           });

            sampleList.Add(new AgentStoppedAlert
                           {
                               Id = AgentStoppedAlertId,
                               AgentList = new List<string> { "agent1", "agent2", "agent3" }
                           });

            sampleList.Add(new ServiceStartedAlert { Id = ServiceStartedAlertId });
            sampleList.Add(new ServiceStoppedAlert { Id = ServiceStoppedAlertId });
            sampleList.Add(new ServiceStoppedByUserAlert { Id = ServiceStoppedByUserAlertId });
            sampleList.Add(new StatusAlert { Id = StatusAlertId });

            sampleList.Add(new ThresholdAlert
                           {
                               Id = ThresholdAlertId,
                               AgentList = new List<string> { "agent1", "agent2", "agent3" }
                           });

            return sampleList;
        }
    }
}
