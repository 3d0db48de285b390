/*
 * Converts template-based immunization agents to order-based types in the database. Template-based
 * agents are taken from the configuration file. Each agent's type is mapped to a new immunization
 * type, and agents with no mapping are skipped. For each mapped agent, the stored agent type is
 * changed, its subscriptions are replaced by a single ImmunizationOrder subscription, and its
 * queued entries are retyped. WorkUnit0012 applies the same mapping to the agents' agentType
 * attributes in the XML configuration.
 */
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.RosettaMgr;
using System;
using System.Xml.Linq;
using GalraNo.Core;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    public class WorkUnit0011 : IWorkUnit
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

                if (activity.IndexOf("User cancelled") != -1)
                {
                    return new UpgradeActivity(ActivityIndicator.Cancel, 0, activity) { DateStarted = start, DateEnded = DateTime.Now };
                }

                using (var dbClient = new DatabaseClient(new GalraNo.Core.InstanceMgr("RosettaMgr"), configMgr.Database.DSN, configMgr.Database.UserID, configMgr.Database.Password))
                {
                    // The configuration manager is passed on so the agent list comes from the same
                    // loaded file as the connection details.
                    tempActivity = UpdateAllTemplateBasedImmunizationAgentsInDatabase(dbClient, configMgr);
                    activity += tempActivity;
                }
            }
            catch (Exception ex)
            {
                return new UpgradeActivity(ActivityIndicator.Error, 5.8, ex.Message) { DateStarted = start, DateEnded = System.DateTime.Now };
            }

            return new UpgradeActivity(ActivityIndicator.Success, 5.8, activity) { DateStarted = start, DateEnded = System.DateTime.Now };
        }

        /// <summary>
        /// Walks the template-based agents in order and concatenates one pair of messages per
        /// converted agent. Each message ends with "@".
        /// </summary>
        private string UpdateAllTemplateBasedImmunizationAgentsInDatabase(DatabaseClient dbClient, ConfigManager configMgr)
        {
            var templateBasedAgents = AgentsOptionsUpgradeMgr.GetTemplateBasedAgents(configMgr);
            string activity = string.Empty;

            try
            {
                foreach (var agentInfo in templateBasedAgents)
                {
                    var newAgentType = string.Empty;
                    newAgentType = AgentsOptionsUpgradeMgr.GetNewImmunizationAgentType(agentInfo.AgentType);

                    // An empty result means the type has no order-based counterpart, and that
                    // agent is left untouched.
                    if (!string.IsNullOrEmpty(newAgentType))
                    {
                        // Settings are converted before queue entries. The first exception stops
                        // the loop, so later agents are not visited.
                        activity += UpdateAgentSettingInDb(dbClient, agentInfo.Name, newAgentType);
                        activity += UpdateAgentTypeInInterfaceQueue(dbClient, agentInfo.Name, newAgentType);
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("UpdateAllTemplateBasedImmunizationAgentsInDatabase throw an unexpected exception: {0}", ex.Message));
            }

            return activity;
        }

        /// <summary>
        /// Runs three statements in order: set the new agent_type, delete every subscription for
        /// the agent, then insert one ImmunizationOrder subscription. The new row has creator and
        /// modifier '0' and current-time stamps.
        /// </summary>
        private string UpdateAgentSettingInDb(DatabaseClient dbClient, string agentName, string newAgentType)
        {
            string activity = string.Empty;
            try
            {
                //Update intrf_interface_ids
                dbClient.ExecuteNonQuery("UPDATE intrf_interface_ids SET agent_type = @agentType WHERE interface_name = @interfaceName", new SmartParam("@agentType", newAgentType), new SmartParam("@interfaceName", agentName));

                //drop subscriptions
                dbClient.ExecuteNonQuery("DELETE intrf_subscriptions WHERE agent_name = @interfaceName", new SmartParam("@interfaceName", agentName));

                //Create new subscription
                dbClient.ExecuteNonQuery("INSERT INTO intrf_subscriptions (agent_name, event, created_by, modified_by, create_timestamp, modify_timestamp) VALUES (@interfaceName, 'ImmunizationOrder', '0', '0', GetDate(), GetDate() )", new SmartParam("@interfaceName", agentName));

                activity = string.Format("Agent '{0}' was successfully converted from template based to order based.@", agentName);
            }
            catch (Exception ex)
            {
                // The wrapped message names the agent and the original error. It replaces the
                // original exception as it travels up to ExecuteWorkUnit.
                throw new Exception(string.Format("Exception '{0}' occurred while converting agent '{1}' from template based to order based.@", ex.Message, agentName));
            }

            return activity;
        }

        /// <summary>
        /// Sets every queued entry of the agent to the new agent type and to type
        /// ImmunizationOrder, whatever its current state.
        /// </summary>
        private string UpdateAgentTypeInInterfaceQueue(DatabaseClient dbClient, string agentName, string newAgentType)
        {
            string activity = string.Empty;
            try
            {
                dbClient.ExecuteNonQuery("UPDATE intrf_queue SET agent_type = @agentType, type = 'ImmunizationOrder' WHERE agent_name = @agentName", new SmartParam("@agentType", newAgentType), new SmartParam("@agentName", agentName));

                activity = string.Format("Interface queue entries for agent '{0}' were successfully converted from template based to order based.@", agentName);
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("Exception '{0}' occurred while converting queue entries for agent '{1}' from template based to order based.@", ex.Message, agentName));
            }

            return activity;
        }
    }
}
