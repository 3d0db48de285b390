/*
 * Applies the template-to-order agent type mapping to the XML configuration document passed in. No
 * database is touched. For each template-based agent whose type has a mapping, the agent element
 * with a matching name attribute gets its agentType attribute replaced. The document is changed in
 * place, so the caller sees the new types in the object it passed. The result is Success with an
 * empty activity text, or Error with the exception message.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.RosettaMgr;
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Data;
using GalraNo.Core;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    public class WorkUnit0012 : IWorkUnit
    {
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            var start = DateTime.Now;
            string activity = String.Empty;
            string tempActivity = String.Empty;

            try
            {
                var configMgr = new ConfigManager(ConfigFilePath.Instance.FilePath);
                configMgr.Load();

                // Agents are listed from the file on disk, but the edits go to the passed
                // document. Both must contain the same agent names.
                DoConfigFileUpgrade(ref xDocument, ref activity, configMgr);

                if (activity.IndexOf("User cancelled") != -1)
                {
                    return new UpgradeActivity(ActivityIndicator.Cancel, 0, activity) { DateStarted = start, DateEnded = System.DateTime.Now };
                }
                activity += tempActivity;
            }
            catch (Exception ex)
            {
                return new UpgradeActivity(ActivityIndicator.Error, 5.8, ex.Message) { DateStarted = start, DateEnded = System.DateTime.Now };
            }

            return new UpgradeActivity(ActivityIndicator.Success, 5.8, activity) { DateStarted = start, DateEnded = System.DateTime.Now };
        }

        /// <summary>
        /// The activity string is passed in but never written here, so the text ExecuteWorkUnit
        /// reports stays empty.
        /// </summary>
        private void DoConfigFileUpgrade(ref XDocument xDocument, ref string activity, ConfigManager configMgr)
        {
            var templateBasedAgents = AgentsOptionsUpgradeMgr.GetTemplateBasedAgents(configMgr);
            ReplaceAgentTypes(ref xDocument, templateBasedAgents);
        }

        /// <summary>
        /// Agents with no new type are skipped. Every other agent must have a matching element in
        /// the document.
        /// </summary>
        private void ReplaceAgentTypes(ref XDocument xDocument, List<ConfigManager.AgentInformation> templateBasedAgents)
        {
            foreach (var agentInfo in templateBasedAgents)
            {
                var newAgentType = AgentsOptionsUpgradeMgr.GetNewImmunizationAgentType(agentInfo.AgentType);
                if (!string.IsNullOrEmpty(newAgentType))
                {
                    var path = string.Format("configuration/rosettaSection/agents/agent[@name='{0}']", agentInfo.Name);
                    var lastSevendaysAgent = xDocument.XPathSelectElement(path);
                    // If no element matches the name, XPathSelectElement returns null and this
                    // line throws. ExecuteWorkUnit reports that as Error.
                    lastSevendaysAgent.SetAttributeValue("agentType", newAgentType);
                }
            }
        }
    }
}
