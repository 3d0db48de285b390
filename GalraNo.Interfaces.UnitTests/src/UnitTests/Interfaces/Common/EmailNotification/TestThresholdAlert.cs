/*
 * Checks ThresholdAlert in four areas: writing it to XML with Serialize, reading it back with
 * Deserialize, deciding with Evaluate whether an agent summary should fire, and copying settings
 * with Update. Evaluate is fed AgentSummary objects from a helper in which only the agent name and
 * the holding-tank count vary. The firing tests call SendNotification after a true result and then
 * expect false, so rate-limit state is kept on the alert instance between calls.
 */
using GalraNo.Interfaces.Common.EmailNotification;
using GalraNo.Interfaces.Common.Remoting;
using NUnit.Framework;
using System.Collections.Generic;
using System.Xml;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.EmailNotification
{
    [TestFixture]
    public class TestThresholdAlert
    {
        private ThresholdAlert sut;

        [SetUp]
        public void SetUp()
        {
            // A new instance per test keeps names, lists and any notification history from one
            // test out of the next.
            sut = new ThresholdAlert();
        }

        [Test]
        public void Test_Serialize()
        {
            sut.Name = "alert1";
            sut.Id = new System.Guid("d1b39399-0efd-43e5-99ca-bc55f232ed48");
            sut.RateLimit = FireRateLimits.PerHour;
            sut.EmailRecipients = new List<string> { "email@g.com" };
            sut.Threshold = new Threshold
            {
                ThresholdType = ThresholdType.Success,
                ThresholdValue = 1
            };
            sut.AgentList = new List<string> { "agent1", "agent2" };
            var doc = new XmlDocument();

            // Only the returned node is checked, through its OuterXml; the document is passed in
            // so the alert can create its elements.
            var xmlNode = sut.Serialize(doc);

            var outerXml = xmlNode.OuterXml;
            // The whole string is compared, so element order matters: id, name, alertType,
            // fireRate, emails, agentList, then Threshold. The rate limit is written as a number,
            // the threshold type in lower case, and alertType appears although the test never sets
            // it.
            Assert.AreEqual(outerXml, "<alert><id>d1b39399-0efd-43e5-99ca-bc55f232ed48</id><name>alert1</name><alertType>ThresholdAlert</alertType><fireRate>5</fireRate><emails><email>email@g.com</email></emails><agentList><agent>agent1</agent><agent>agent2</agent></agentList><Threshold><thresholdType>success</thresholdType><thresholdValue>1</thresholdValue></Threshold></alert>");
        }

        [Test]
        public void Test_Deserialize()
        {
            // Same shape as the Serialize output but with a different threshold, error and 7, so
            // the assertions show these values came from this XML.
            var xml = "<alert><id>d1b39399-0efd-43e5-99ca-bc55f232ed48</id><name>alert1</name><alertType>ThresholdAlert</alertType><fireRate>5</fireRate><emails><email>email@g.com</email></emails><agentList><agent>agent1</agent><agent>agent2</agent></agentList><Threshold><thresholdType>error</thresholdType><thresholdValue>7</thresholdValue></Threshold></alert>";
            var xmlDoc = new XmlDocument();
            xmlDoc.LoadXml(xml);
            // FirstChild is the alert element itself, since the string has no XML declaration;
            // Deserialize is handed that element, not the document.
            var xmlNode = xmlDoc.FirstChild;

            sut.Deserialize(xmlNode);

            Assert.AreEqual(sut.Id.ToString(), "d1b39399-0efd-43e5-99ca-bc55f232ed48");
            Assert.AreEqual(sut.Name, "alert1");
            Assert.AreEqual(sut.AlertType, "ThresholdAlert");
            Assert.AreEqual(sut.RateLimit, FireRateLimits.PerHour);
            Assert.AreEqual(sut.EmailRecipients.Count, 1);
            Assert.AreEqual(sut.EmailRecipients[0], "email@g.com");
            Assert.AreEqual(sut.Threshold.ThresholdType, ThresholdType.Error);
            Assert.AreEqual(sut.Threshold.ThresholdValue, 7);
            Assert.AreEqual(sut.AgentList.Count, 2);
            Assert.AreEqual(sut.AgentList[0], "agent1");
            Assert.AreEqual(sut.AgentList[1], "agent2");
        }

        [Test]
        public void Test_Evaluate_Respects_Threshold_And_Rate_Limit()
        {
            var agentName = "agentTest";
            sut.RateLimit = FireRateLimits.AtMostOnceEveryMinute;
            sut.Threshold = new Threshold
            {
                ThresholdType = ThresholdType.Error,
                ThresholdValue = 1
            };
            sut.AgentList = new List<string> { agentName };

            Assert.IsFalse(sut.Evaluate(GetAgentSummaryWithNameAndHolds(agentName, 0)));
            Assert.IsFalse(sut.Evaluate(GetAgentSummaryWithNameAndHolds(agentName, 0)));  // multiple attempts fail over time window
            // A count equal to the threshold value of 1 still gives false, while 2 on the next
            // line gives true, so the count must go above the value, not just reach it.
            Assert.IsFalse(sut.Evaluate(GetAgentSummaryWithNameAndHolds(agentName, 1)));
            var agentSummary = GetAgentSummaryWithNameAndHolds(agentName, 2);
            Assert.IsTrue(sut.Evaluate(agentSummary));

            // After SendNotification gets the summary that fired and a null second argument, a
            // higher count of 3 returns false, since AtMostOnceEveryMinute blocks this agent from
            // firing again within the minute.
            sut.SendNotification(agentSummary, null);
            Assert.IsFalse(sut.Evaluate(GetAgentSummaryWithNameAndHolds(agentName, 3)));
        }

        [Test]
        public void Test_Evaluate_Handles_Multiple_Agents()
        {
            var agentName = "agentTest";
            var agentName2 = "agentTest2";
            sut.RateLimit = FireRateLimits.AtMostOnceEveryMinute;
            sut.Threshold = new Threshold
            {
                ThresholdType = ThresholdType.Error,
                ThresholdValue = 1
            };
            sut.AgentList = new List<string> { agentName, agentName2 };

            var agentSummary1 = GetAgentSummaryWithNameAndHolds(agentName, 1);
            var agentSummary2 = GetAgentSummaryWithNameAndHolds(agentName2, 1);
            var agentSummary3 = GetAgentSummaryWithNameAndHolds(agentName, 2);
            var agentSummary4 = GetAgentSummaryWithNameAndHolds(agentName2, 2);
            // A count of 1 only equals the threshold value, so neither agent fires, however often
            // it is checked.
            Assert.IsFalse(sut.Evaluate(agentSummary1));
            Assert.IsFalse(sut.Evaluate(agentSummary2));
            Assert.IsFalse(sut.Evaluate(agentSummary1));

            Assert.IsTrue(sut.Evaluate(agentSummary4));
            sut.SendNotification(agentSummary4, null);
            // agentName still fires right after agentName2 was notified, so the rate limit is
            // tracked per agent, not per alert.
            Assert.IsTrue(sut.Evaluate(agentSummary3));
            sut.SendNotification(agentSummary3, null);
            // Both agents have now been notified within the minute, so count 2, which fired above,
            // gives false for each.
            Assert.IsFalse(sut.Evaluate(agentSummary4));
            Assert.IsFalse(sut.Evaluate(agentSummary3));
            Assert.IsFalse(sut.Evaluate(agentSummary4));
        }

        [Test]
        public void Test_Evaluate_Returns_False_If_Agent_Is_Set_To_Off()
        {
            var agentName = "agentTest";
            sut.RateLimit = FireRateLimits.AtMostOnceEveryMinute;
            sut.Threshold = new Threshold
            {
                ThresholdType = ThresholdType.Error,
                ThresholdValue = 1
            };

            // AgentList is never assigned here, so agentTest is not in it; even a count of 2,
            // which fires when the agent is listed, returns false.
            Assert.IsFalse(sut.Evaluate(GetAgentSummaryWithNameAndHolds(agentName, 0)));
            Assert.IsFalse(sut.Evaluate(GetAgentSummaryWithNameAndHolds(agentName, 1)));
            Assert.IsFalse(sut.Evaluate(GetAgentSummaryWithNameAndHolds(agentName, 2)));
        }

        [Test]
        public void Test_Update()
        {
            sut.Name = "alert1";
            sut.RateLimit = FireRateLimits.AlertOncePerDay;
            sut.EmailRecipients = new List<string>();
            sut.Threshold = new Threshold
            {
                ThresholdType = ThresholdType.Success,
                ThresholdValue = 3
            };
            sut.AgentList = new List<string> { "agent1" };

            // Every field of source differs from sut's, so each assertion below can pass only if
            // Update copied that field.
            var source = new ThresholdAlert();
            source.Name = "alert2";
            source.RateLimit = FireRateLimits.AtMostOnceEveryFiveMinutes;
            source.EmailRecipients = new List<string> { "email1" };
            source.Threshold = new Threshold
            {
                ThresholdType = ThresholdType.Warning,
                ThresholdValue = 7
            };
            source.AgentList = new List<string> { "b", "c"};

            sut.Update(source);

            // Id and AlertType are not compared, and the lists are checked by count and element,
            // so Update may either copy or replace them.
            Assert.AreEqual(sut.Name, "alert2");
            Assert.AreEqual(sut.RateLimit, FireRateLimits.AtMostOnceEveryFiveMinutes);
            Assert.AreEqual(sut.EmailRecipients.Count, 1);
            Assert.AreEqual(sut.EmailRecipients[0], source.EmailRecipients[0]);
            Assert.AreEqual(sut.Threshold.ThresholdType, ThresholdType.Warning);
            Assert.AreEqual(sut.Threshold.ThresholdValue, 7);
            Assert.AreEqual(sut.AgentList.Count, 2);
            Assert.AreEqual(sut.AgentList[0], source.AgentList[0]);
            Assert.AreEqual(sut.AgentList[1], source.AgentList[1]);
        }

        #region Private Methods

        /// <summary>
        /// Metrics carries only HoldingTankCount, the value the Evaluate tests raise to cross the
        /// threshold.
        /// </summary>
        private AgentSummary GetAgentSummaryWithNameAndHolds(string agentName, int numberOfHolds)
        {
            return new AgentSummary(agentName, GetDsnSummary(), true, true)
            {
                Metrics = new GalraNo.Interfaces.Common.AgentMetrics
                {
                    HoldingTankCount = numberOfHolds
                }
            };
        }

        /// <summary>
        /// Every summary shares a DSNSummary built from fixed strings; no test varies it.
        /// </summary>
        private DSNSummary GetDsnSummary()
        {
            return new DSNSummary("dsn", "uName", "password");
        }

        #endregion
    }
}
