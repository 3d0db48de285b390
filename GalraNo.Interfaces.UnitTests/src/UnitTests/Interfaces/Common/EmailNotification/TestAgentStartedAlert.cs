/*
 * Checks AgentStartedAlert.Evaluate against a summary whose third constructor argument is true.
 * SetUp gives each test a fresh alert. Each test sets RateLimit, may list the summary's agent in
 * AgentList, and then asserts what Evaluate returns. The rate-limit case fires the alert through
 * SendNotification between two Evaluate calls.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.Common.EmailNotification;
using GalraNo.Interfaces.Common.Remoting;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.EmailNotification
{
    [TestFixture]
    public class TestAgentStartedAlert
    {
        private AgentStartedAlert sut;

        [SetUp]
        public void SetUp()
        {
            sut = new AgentStartedAlert();
        }

        [Test]
        public void Test_Evaluate_Returns_True_First_Time()
        {
            var summary = GetStartedAgentSummary();

            sut.RateLimit = FireRateLimits.None;

            sut.AgentList = new List<string> {summary.Name};

            Assert.IsTrue(sut.Evaluate(summary));
        }

        [Test]
        public void Test_Evaluate_Doesnt_Violate_The_Alerts_Rate_Limit()
        {
            var summary = GetStartedAgentSummary();

            sut.RateLimit = FireRateLimits.FiveMinutes;

            sut.AgentList = new List<string> { summary.Name };

            Assert.IsTrue(sut.Evaluate(summary));

            // Sending with a null second argument is expected to record the firing. The next
            // Evaluate still falls inside the five-minute window and must return false.
            sut.SendNotification(summary, null);

            Assert.IsFalse(sut.Evaluate(summary));
        }

        [Test]
        public void Test_Evaluate_Returns_False_If_Agent_Level_Is_Off()
        {
            var summary = GetStartedAgentSummary();

            sut.RateLimit = FireRateLimits.None;

            // AgentList is never set here, so the summary's agent is not listed and Evaluate must
            // return false even with no rate limit.
            Assert.IsFalse(sut.Evaluate(summary));
        }

        private AgentSummary GetStartedAgentSummary()
        {
            return new AgentSummary("testAlert",
                                    GetDsnSummary(),
                                    true, true);
        }

        private DSNSummary GetDsnSummary()
        {
            return new DSNSummary("testDsn", "userName", "password");
        }
    }
}
