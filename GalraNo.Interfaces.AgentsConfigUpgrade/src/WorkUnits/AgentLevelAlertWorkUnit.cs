/*
 * Gives agent-level alerts in a configuration XML document the list of all agents declared in it.
 * ExecuteWorkUnit first reads each agent's name attribute under
 * configuration/rosettaSection/agents. It then picks alerts whose alertType is AgentIdleAlert,
 * AgentStartedAlert, AgentStoppedAlert or ThresholdAlert, and appends to each an agentList element
 * holding one agent child per name. The document is changed in place; the returned UpgradeActivity
 * only records the outcome and timing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Configuration;
using System.Xml.Linq;
using System.Xml.XPath;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    public class AgentLevelAlertWorkUnit : IWorkUnit
    {
        /// <summary>
        /// An exception from either step becomes an Error activity carrying its message; success
        /// gives a Neutral activity with an empty comment. Both are stamped release 5.8.
        /// </summary>
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            var startTime = DateTime.Now;
            var comment = string.Empty;

            try
            {
                var agentsList = GetAgentsListFromConfig(xDocument);
                AddAllAgentsToAllAppropriateNotifications(xDocument, agentsList);
            }
            catch (Exception e)
            {
                return new UpgradeActivity(ActivityIndicator.Error, release: 5.8, comment: e.Message)
                {
                    DateStarted = startTime,
                    DateEnded = DateTime.Now
                };
            }

            return new UpgradeActivity(ActivityIndicator.Neutral, release: 5.8, comment: comment)
            {
                DateStarted = startTime,
                DateEnded = DateTime.Now
            };
        }

        private List<string> GetAgentsListFromConfig(XDocument configDocument)
        {
            var agentNodes = GetAgentNodesFromConfig(configDocument);
            return GetAgentListFromAgentNodeList(agentNodes);
        }

        private List<XElement> GetAgentNodesFromConfig(XDocument configDocument)
        {
            // The XPath is relative to the document node, so the root element must be named
            // configuration; otherwise nothing matches, the agent list is empty and no alert
            // changes.
            return configDocument.XPathSelectElements("configuration/rosettaSection/agents/agent").ToList();
        }

        private List<string> GetAgentListFromAgentNodeList(List<XElement> agentNodes)
        {
            // An agent element without a name attribute throws here, before any alert is touched,
            // and ExecuteWorkUnit reports it as an Error.
            return agentNodes.Select(agentNode => agentNode.Attribute("name").Value).ToList();
        }

        private void AddAllAgentsToAllAppropriateNotifications(XDocument xDocument, List<string> agentsList)
        {
            // With no agents, alerts are left as they are rather than given an empty agentList.
            if (agentsList == null || agentsList.Count == 0)
            {
                return;
            }

            var agentLevelAlertNodes = GetAllAgentLevelAlertNodes(xDocument);

            foreach (var alertNode in agentLevelAlertNodes)
            {
                AddAllAgentsToAlertNode(agentsList, alertNode);
            }
        }

        private List<XElement> GetAllAgentLevelAlertNodes(XDocument xDocument)
        {
            return
                xDocument.XPathSelectElements("configuration/rosettaSection/alertConfig/alertList/alert")
                    .Where(alertElement => IsAgentLevelAlertElement(alertElement)).ToList();
        }

        private bool IsAgentLevelAlertElement(XElement alertElement)
        {
            // An alert with no alertType child throws; because ToList runs the filter before any
            // Add, this aborts the run before anything is changed.
            var alertTypeString = alertElement.Element("alertType").Value;
            return IsAgentLevelAlert(alertTypeString);
        }

        private bool IsAgentLevelAlert(string alertTypeString)
        {
            // Matching is exact and case-sensitive.
            return alertTypeString == "AgentIdleAlert"
                   || alertTypeString == "AgentStartedAlert"
                   || alertTypeString == "AgentStoppedAlert"
                   || alertTypeString == "ThresholdAlert";
        }

        private void AddAllAgentsToAlertNode(List<string> agentsList, XElement alertNode)
        {
            XElement agentsListElement = CreateAgentsListElement(agentsList);

            // Each alert gets its own newly built element; agents A and B give an agentList with
            // agent children A then B, appended after the alert's existing children.
            alertNode.Add(agentsListElement);
        }

        private XElement CreateAgentsListElement(List<string> agentsList)
        {
            // <agentList> </agentList>
            XElement agentsListElement = new XElement("agentList");

            foreach (string agent in agentsList)
            {
                // <agentList> <agent>agentName</agent> </agentList>
                agentsListElement.Add(CreateAgentNameElement(agent));
            }

            return agentsListElement;
        }

        private XElement CreateAgentNameElement(string agentName)
        {
            return new XElement("agent", agentName);
        }
    }
}
