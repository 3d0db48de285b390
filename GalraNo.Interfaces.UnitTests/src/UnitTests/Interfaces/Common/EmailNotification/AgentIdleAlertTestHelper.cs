/*
 * Test double for AgentIdleAlert whose SendNotification sends nothing and only stamps the agent's
 * name in lastFiredTimes with the local current time.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.EmailNotification
{
    using System;

    using GalraNo.Interfaces.Common.EmailNotification;
    using GalraNo.Interfaces.Common.Remoting;

    public class AgentIdleAlertTestHelper : AgentIdleAlert
    {
        #region Public Methods

        public override void SendNotification(AgentSummary agentSummary, AlertSystemOptions options)
        {
            this.lastFiredTimes[agentSummary.Name] = DateTime.Now;
        }

        #endregion
    }
}
