/*
 * NUnit tests for AgentIdleAlert covering when Evaluate reports an agent as idle, how Update
 * copies settings, and the XML round trip. SetUp builds a fresh alert before each test, so the
 * per-agent evaluation state Evaluate keeps never carries between tests. The Evaluate tests set
 * RateLimit and IdleTimeLimit to NoLimit and then expect the first two calls for a listed agent to
 * return false and the third true, while agents missing from AgentList never fire. The serialize
 * and deserialize tests share one XML string, so together they pin both directions of the format.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.EmailNotification
{
    using System;
    using System.Collections.Generic;

    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.Common.EmailNotification;
    using GalraNo.Interfaces.Common.Remoting;

    using NUnit.Framework;

    [TestFixture]
    public class TestAgentIdleAlert
    {
        #region Private Fields

        private AgentIdleAlert sut;

        #endregion

        #region Public Methods

        [SetUp]
        public void SetUp()
        {
            this.sut = new AgentIdleAlert();
        }

        [Test]
        public void Test_Evaluate_Doesnt_Violate_Agents_Rate_Limit()
        {
            AgentSummary a = this.GetAgentSummary1();

            this.sut.RateLimit = FireRateLimits.NoLimit;
            this.sut.IdleTimeLimit = FireRateLimits.NoLimit;

            // Listing the agent's name is what lets Evaluate return true; without this line every
            // call below would return false, as the next test shows.
            this.sut.AgentList.Add(a.Name);

            Assert.IsFalse(this.sut.Evaluate(a));
            Assert.IsFalse(this.sut.Evaluate(a));

            Assert.IsTrue(this.sut.Evaluate(a));

            // Called on the real AgentIdleAlert with null options; the test then expects a raised
            // RateLimit to suppress the next Evaluate for this agent.
            this.sut.SendNotification(a, null);

            this.sut.RateLimit = FireRateLimits.OncePerHour;

            // With OncePerHour and a notification just sent, Evaluate must return false even
            // though the idle condition held on the previous call.
            Assert.IsFalse(this.sut.Evaluate(a));
        }

        [Test]
        public void Test_Evaluate_Returns_False_When_Agent_Level_Setting_Is_Off()
        {
            AgentSummary a = this.GetAgentSummary1();

            this.sut.RateLimit = FireRateLimits.NoLimit;
            this.sut.IdleTimeLimit = FireRateLimits.NoLimit;

            // a was never added to AgentList, so every call returns false however often it is
            // made.
            Assert.IsFalse(this.sut.Evaluate(a));
            Assert.IsFalse(this.sut.Evaluate(a));
            Assert.IsFalse(this.sut.Evaluate(a));
        }

        [Test]
        public void Test_Evaluate_Returns_True_When_Agent_Level_Setting_Is_Initially_Off_But_Then_Turned_On()
        {
            AgentSummary a = this.GetAgentSummary1();

            this.sut.RateLimit = FireRateLimits.NoLimit;
            this.sut.IdleTimeLimit = FireRateLimits.NoLimit;

            Assert.IsFalse(this.sut.Evaluate(a));
            Assert.IsFalse(this.sut.Evaluate(a));
            Assert.IsFalse(this.sut.Evaluate(a));

            // Calls made before the agent was listed don't count: after adding it, two more false
            // results come before the true one.
            this.sut.AgentList.Add(a.Name);

            Assert.IsFalse(this.sut.Evaluate(a));
            Assert.IsFalse(this.sut.Evaluate(a));
            Assert.IsTrue(this.sut.Evaluate(a));
        }

        [Test]
        public void Test_Evaluate_Handles_Multiple_Agents_Correctly()
        {
            AgentSummary a = this.GetAgentSummary1();
            AgentSummary b = this.GetAgentSummary2();

            this.sut.RateLimit = FireRateLimits.NoLimit;
            this.sut.IdleTimeLimit = FireRateLimits.NoLimit;

            this.sut.AgentList.Add(a.Name);

            Assert.IsFalse(this.sut.Evaluate(a));
            // b is not in AgentList, so it stays false throughout.
            Assert.IsFalse(this.sut.Evaluate(b));

            Assert.IsFalse(this.sut.Evaluate(a));
            Assert.IsFalse(this.sut.Evaluate(b));

            // Interleaved calls for b leave a's sequence untouched, so a fires on its own third
            // call: the counting is kept per agent.
            Assert.IsTrue(this.sut.Evaluate(a));
            Assert.IsFalse(this.sut.Evaluate(b));
        }

        [Test]
        public void Test_Update()
        {
            this.sut.Name = "alert1";
            this.sut.RateLimit = FireRateLimits.OncePerWeek;
            this.sut.EmailRecipients = new List<string>();
            this.sut.IdleTimeLimit = FireRateLimits.Monthly;

            // Every field on b differs from sut, so each assertion below shows that Update copied
            // that field over.
            var b = new AgentIdleAlertTestHelper();
            b.Name = "alert2";
            b.RateLimit = FireRateLimits.OncePerTwoHours;
            b.EmailRecipients = new List<string> { "email1" };

            b.IdleTimeLimit = FireRateLimits.OncePerDay;
            b.AgentList = new List<string> { "MyAgent" };

            this.sut.Update(b);

            Assert.AreEqual(this.sut.Name, "alert2");
            Assert.AreEqual(this.sut.RateLimit, FireRateLimits.OncePerTwoHours);
            Assert.AreEqual(this.sut.EmailRecipients.Count, 1);
            Assert.AreEqual(this.sut.EmailRecipients[0], b.EmailRecipients[0]);
            Assert.AreEqual(this.sut.IdleTimeLimit, FireRateLimits.OncePerDay);

            Assert.AreEqual(this.sut.AgentList.Count, 1);
            Assert.AreEqual(this.sut.AgentList[0], b.AgentList[0]);
        }

        [Test]
        public void Test_Serialize()
        {
            this.sut.Name = "alert1";
            // A fixed Guid keeps the serialized id predictable for the exact string comparison.
            this.sut.Id = new Guid("d1b39399-0efd-43e5-99ca-bc55f232ed48");
            this.sut.RateLimit = FireRateLimits.OncePerWeek;
            this.sut.EmailRecipients = new List<string> { "email@g.com" };
            this.sut.IdleTimeLimit = FireRateLimits.Monthly;
            this.sut.AgentList = new List<string> { "ThisAgent1" };

            var document = new System.Xml.XmlDocument();
            var alertNode = this.sut.Serialize(document);

            string actual = alertNode.OuterXml;

            // Element order is id, name, alertType, fireRate, emails, agentList, then
            // idleTimeLimit; OncePerWeek is written as 10 and Monthly as 9, and any change in
            // order or numbering breaks this comparison.
            Assert.AreEqual(actual, "<alert><id>d1b39399-0efd-43e5-99ca-bc55f232ed48</id><name>alert1</name><alertType>AgentIdleAlert</alertType><fireRate>10</fireRate><emails><email>email@g.com</email></emails><agentList><agent>ThisAgent1</agent></agentList><idleTimeLimit>9</idleTimeLimit></alert>");
        }

        [Test]
        public void Test_Deserialize()
        {
            // Same string Test_Serialize expects, so reading it back gives the values that test
            // wrote: fireRate 10 yields OncePerWeek and idleTimeLimit 9 yields Monthly.
            string xmlString = "<alert><id>d1b39399-0efd-43e5-99ca-bc55f232ed48</id><name>alert1</name><alertType>AgentIdleAlert</alertType><fireRate>10</fireRate><emails><email>email@g.com</email></emails><agentList><agent>ThisAgent1</agent></agentList><idleTimeLimit>9</idleTimeLimit></alert>";

            var document = new System.Xml.XmlDocument();
            document.LoadXml(xmlString);

            var root = document.FirstChild;
            this.sut.Deserialize(root);

            Assert.AreEqual(this.sut.Id.ToString(), "d1b39399-0efd-43e5-99ca-bc55f232ed48");
            Assert.AreEqual(this.sut.Name, "alert1");
            Assert.AreEqual(this.sut.AlertType, "AgentIdleAlert");
            Assert.AreEqual(this.sut.RateLimit, FireRateLimits.OncePerWeek);

            Assert.AreEqual(this.sut.EmailRecipients.Count, 1);
            Assert.AreEqual(this.sut.EmailRecipients[0], "email@g.com");

            Assert.AreEqual(this.sut.IdleTimeLimit, FireRateLimits.Monthly);

            Assert.AreEqual(this.sut.AgentList.Count, 1);
            Assert.AreEqual(this.sut.AgentList[0], "ThisAgent1");
        }

        #endregion

        #region Methods

        private AgentSummary GetAgentSummary1()
        {
            // Each call builds a new AgentSummary with a new DSNSummary and AgentMetrics, so tests
            // share no summary objects; only the name differs between the two helpers.
            return new AgentSummary("testAgent1", this.GetDsnSummary(), true, true) { Metrics = this.GetMetrics() };
        }

        private AgentSummary GetAgentSummary2()
        {
            return new AgentSummary("testAgent2", this.GetDsnSummary(), true, true) { Metrics = this.GetMetrics() };
        }

        private DSNSummary GetDsnSummary()
        {
            return new DSNSummary("testDsn", "userName", "password");
        }

        private AgentMetrics GetMetrics()
        {
            return new AgentMetrics();
        }

        #endregion
    }
}
