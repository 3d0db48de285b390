using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Data;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.AgentsConfigUpgrade
{
    /// <summary>
    /// This is a utility class that implements commonly used functions for agent upgrade activities
    /// </summary>
    public class AgentsOptionsUpgradeMgr
    {
        /// <summary>
        /// This method updates an option in the configuration table
        /// </summary>
        /// <param name="dbClient">DatabaseClient object</param>
        /// <param name="optionValue">New confuration option value</param>
        /// <param name="instanceName">Instance name - agent name</param>
        /// <param name="keyName">Configuration key name</param>
        public static string UpdateOptionValue(DatabaseClient dbClient, string optionValue, string instanceName, string keyName)
        {
            string ret = string.Empty;

            try
            {
                // Changes every row matching instance and key regardless of app_name; zero
                // matching rows is not an error and still yields the success text.
                dbClient.ExecuteNonQuery("UPDATE configuration_options SET option_value = @optionValue WHERE instance_name = @instanceName AND key_name = @keyName ",
                           new SmartParam("@optionValue", optionValue),
                           new SmartParam("@instanceName", instanceName),
                           new SmartParam("@keyName", keyName));
                // Each log line ends in '@', which callers concatenate into one report string and
                // appear to use as a separator.
                ret = string.Format("Option '{0}' for {1} was updated successfully.@", keyName, instanceName);
            }
            catch (Exception ex)
            {
                // The original exception is wrapped by message only, so its type and stack trace
                // are lost to the caller.
                throw new Exception(string.Format("Exception {0} in UpdateOptionValue to update option {1} for {2}.@", ex.Message, keyName, instanceName));
            }

            return ret;
        }

        /// <summary>
        /// This method updates option value and replaced key name to the configuration table for specified interface
        /// </summary>
        /// <param name="dbClient">DatabaseClient object</param>
        /// <param name="optionValue">New confuration option value</param>
        /// <param name="instanceName">Instance name - agent name</param>
        /// <param name="newKeyName">new Configuration key name</param>
        /// <param name="oldKeyName">old Configuration oldKey name</param>
        public static string UpdateKeyNameAndOptionValue(DatabaseClient dbClient, string optionValue, string instanceName, string newKeyName, string oldKeyName)
        {
            string ret = string.Empty;

            try
            {
                // Renames the key and sets its value in one statement; if no row has the old key,
                // nothing changes and the success text is still returned.
                dbClient.ExecuteNonQuery("UPDATE configuration_options SET option_value = @optionValue, key_name = @newKeyName WHERE instance_name = @instanceName AND key_name = @oldKeyName ",
                        new SmartParam("@optionValue", optionValue),
                        new SmartParam("@instanceName", instanceName),
                        new SmartParam("@newKeyName", newKeyName),
                        new SmartParam("@oldKeyName", oldKeyName));
                ret = string.Format("Option '{0}' for {1} was successfully replaced to {2}.@", oldKeyName, instanceName, newKeyName);
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("Exception {0} in replacement of option {1} for {2} to option {3}.@", ex.Message, oldKeyName, instanceName, newKeyName));
            }

            return ret;
        }

        /// <summary>
        /// This method checks if the value exists in Configuration options table or not.
        /// </summary>
        /// <param name="dbClient">DatabaseClient object</param>
        /// <param name="appName">Configuration application name</param>
        /// <param name="instanceName">Instance name - agent name</param>
        /// <param name="keyName">Configuration key name</param>
        public static bool  CheckOptionNotExist(DatabaseClient dbClient, string appName, string instanceName, string keyName)
        {
            // Only presence is tested, so a stored key_name that is empty also counts as not
            // existing.
            string optionValue = dbClient.ExecuteSmartValue("Select key_name from configuration_options where app_name=@app_name and instance_name= @instanceName and key_name=@key_name ",
                                                            new SmartParam("@app_name", appName), 
                                                            new SmartParam("@key_name", keyName),
                                                            new SmartParam("@instanceName", instanceName)).GetString();

            // True when no row matched, as the name says; callers insert only when this is true.
            return string.IsNullOrEmpty(optionValue);
        }

        /// <summary>
        /// This method gets the value of Configuration options table for specified agent  rosetta i/f
        /// </summary>
        /// <param name="dbClient">DatabaseClient object</param>
        /// <param name="appName">Configuration application name</param>
        /// <param name="instanceName">Instance name - agent name</param>
        /// <param name="keyName">Configuration key name</param>
        public static string GetOptionValue(DatabaseClient dbClient, string appName, string instanceName, string keyName)
        {
            string optionValue = (dbClient.ExecuteSmartValue("Select option_value from configuration_options where app_name=@app_name and instance_name= @instanceName and key_name=@key_name ",
                                                            new SmartParam("@app_name", appName),
                                                            new SmartParam("@key_name", keyName),
                                                            new SmartParam("@instanceName", instanceName))).GetString();

            // Stored values carry two wrapping characters at each end; a value of length 2 or 3
            // would make the Substring call throw. Example: a 10-character value yields its middle
            // 6 characters.
            if (!string.IsNullOrEmpty(optionValue))
            {
                //here we trim off the first 2 and the last 2 characters of the stored value
                return optionValue.Substring(2, optionValue.Length - 4);
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// This method inserts new option to the configuration table
        /// </summary>
        /// <param name="dbClient">DatabaseClient object</param>
        /// <param name="optionValue">New confuration option value</param>
        /// <param name="instanceName">Instance name - agent name</param>
        /// <param name="keyName">Configuration key name</param>
        /// <param name="appName">Configuration application name</param>
        public static string InsertOptionValue(DatabaseClient dbClient, string optionValue, string instanceName, string keyName, string appName, string createdby)
        {
            try
            {
                // A duplicate row is not checked for here; callers use CheckOptionNotExist first.
                dbClient.ExecuteNonQuery("INSERT INTO configuration_options(app_name,instance_name,key_name,option_value,created_by,modified_by)" + 
                                            "VALUES (@app_name, @instanceName, @keyName, @optionValue,@createdby,@modifiedby) ",
                    new SmartParam("@app_name", appName),
                    new SmartParam("@createdby", createdby),
                    new SmartParam("@modifiedby", createdby),
                    new SmartParam("@optionValue", optionValue),
                    new SmartParam("@instanceName", instanceName),
                    new SmartParam("@keyName", keyName));
                // Same success text as UpdateOptionValue, so the report does not tell inserts from
                // updates.
                return string.Format("Option '{0}' for {1} was updated successfully.@", keyName, instanceName);
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("Exception {0} in UpdateOptionValue to update option {1} for {2}.@", ex.Message, keyName, instanceName));
            }
        }

        /// <summary>
        /// This method returns true if the agent is an import type agent
        /// </summary>
        /// <param name="agentType">Type of the agent</param>
        public static bool IsImportAgent(string agentType)
        {
            bool isImport = false;

            // The agent type alone decides the answer; CSV format with Import direction is
            // required.
            IDBehaviorEngine _idBehaviorEngine = new IDBehaviorEngine(agentType);
            
            if (_idBehaviorEngine.DTLFormat == AgentBehaviorInfo.DTLFormatEnum.CSV &&
                _idBehaviorEngine.Direction == AgentBehaviorInfo.DirectionEnum.Import)
            {
                isImport = true;
            }
          
            return isImport;
        }

        /// <summary>
        /// This method returns true if the agent is an export type agent
        /// </summary>
        /// <param name="agentType">Type of the agent</param>
        public static bool IsExportAgent(string agentType)
        {
            bool isExport = false;
            // CSV format with Export direction is required; any other format returns false even
            // for exporting agents.
            IDBehaviorEngine _idBehaviorEngine = new IDBehaviorEngine(agentType);

            if (_idBehaviorEngine.DTLFormat == AgentBehaviorInfo.DTLFormatEnum.CSV &&
                _idBehaviorEngine.Direction == AgentBehaviorInfo.DirectionEnum.Export)
            {
                isExport = true;
            }

            return isExport;
        }

        /// <summary>
        /// Add a new subscription entry for the specified agent.
        /// </summary>
        /// <param name="dbClient">Data client for querying.</param>
        /// <param name="agentName">Name of the agent to add to.</param>
        /// <param name="eventDesc">Name to add for the event.</param>
        /// <returns>Result that gets added to books.</returns>
        public static string AddEvent(DatabaseClient dbClient, string agentName, string eventDesc)
        {
            string ret = string.Empty;
            try
            {
                // Created and modified by are fixed to '-101' for subscriptions this tool adds.
                dbClient.ExecuteNonQuery("INSERT INTO intrf_subscriptions (agent_name, event, created_by, modified_by ) VALUES (@agentName, @event, '-101', '-101' )",
                    new SmartParam("@agentName", agentName),
                    new SmartParam("@event", eventDesc));
                ret = string.Format("Event '{0}' for agent '{1}' was added successfully.@", eventDesc, agentName);
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("Exception {0} in AddIntrSubscriptions to add event {1} for {2}.@", ex.Message, eventDesc, agentName));
            }
            return ret;
        }

        /// <summary>
        /// Create or update option in database.
        /// </summary>
        /// <param name="dbClient">Data client for querying and updating database</param>
        /// <param name="agentName">Name of the agent</param>
        /// <param name="optionValue">New confuration option value</param>
        /// <param name="optionName">Option name</param>
        public static void CreateOrUpdateOption(DatabaseClient dbClient, string agentName, string optionValue, string optionName)
        {
            string commandText = "select count(*) from configuration_options";
            commandText += " where instance_name = @instanceName AND key_name = @optionName";

            List<SmartParam> parameters = new List<SmartParam>()
            {
                new SmartParam("@instanceName", agentName),
                new SmartParam("@optionName", optionName)
            };

            // Count 0 means insert, anything else updates every matching row; this runs as two
            // statements, so a row added between them is not seen.
            if (dbClient.ExecuteScalar(commandText, parameters.ToArray()) == 0)
            {
                commandText = "insert into configuration_options (app_name, instance_name, key_name, option_value, created_by, modified_by)";
                // New rows get app_name 'Rosetta Interface Engine' and created/modified by 0,
                // unlike InsertOptionValue, which takes them from the caller.
                commandText += " VALUES('Rosetta Interface Engine', @instanceName, @optionName, @optionValue, 0, 0)";
                parameters = new List<SmartParam>()
                {
                    new SmartParam("@instanceName", agentName),
                    new SmartParam("@optionName", optionName),
                    new SmartParam("@optionValue", optionValue)
                };
                dbClient.ExecuteNonQuery(commandText, parameters.ToArray());
            }
            else
            {
                commandText = "update configuration_options set option_value = @optionValue";
                commandText += " WHERE instance_name = @instanceName and key_name = @optionName";
                parameters = new List<SmartParam>()
                {
                    new SmartParam("@optionValue", optionValue),
                    new SmartParam("@instanceName", agentName),
                    new SmartParam("@optionName", optionName)
                };
                dbClient.ExecuteNonQuery(commandText, parameters.ToArray());
            }
        }

        /// <summary>
        /// This method updates coding supply table for specified instance name
        /// </summary>
        /// <param name="dbClient">DataClient object</param>
        /// <param name="oldValue">Old value to search</param>
        /// <param name="newValue">New value to replace</param>
        /// <returns>string with log result</returns>
        public static string UpdateCodingSystemStrings(DatabaseClient dbClient, string oldValue, string newValue)
        {
            string ret = string.Empty;

            using (var dt = new SmartDataTable("SELECT instance_name, option_value FROM configuration_options WHERE key_name = @keyName ",
                dbClient, new SmartParam("@keyName", "CODING_SYSTEM_STRINGS")))
            {
                for (int dr = 0; dr < dt.Count; dr++)
                {
                    var value = dt[dr]["option_value"].ToString();

                    // IndexOf here is culture-sensitive and case-sensitive; Replace below is
                    // ordinal, so the two can disagree for some strings.
                    int indx = value.IndexOf(oldValue);

                    if (indx >= 0)
                    {
                        // Every occurrence is replaced, not just the first.
                        var updatedValue = value.Replace(oldValue, newValue);
                        // One database update and one log line per changed instance.
                        ret += UpdateOptionValue(dbClient, updatedValue, dt[dr]["instance_name"].ToString(), "CODING_SYSTEM_STRINGS");
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Add new value to all coding system strings that have an agent in the agent config document
        /// </summary>
        /// <param name="dbClient">DataClient object</param>
        /// <param name="valueToAdd">String to be added</param>
        /// <param name="namesOfAllAgentsFromConfig">List of agent names owned by config document</param>
        /// <returns>String with log result</returns>
        public static string AddNewValueToCodingSystemStrings(DatabaseClient dbClient, string valueToAdd, List<string> namesOfAllAgentsFromConfig)
        {
            string ret = string.Empty;

            string valueToCompare = string.Empty;

            // Values are normalised so valueToCompare lacks the closing "]}" and valueToAdd has
            // it. Example: "X]}" compares on "X" and appends "X]}"; "X" does the same.
            if (valueToAdd.EndsWith("]}"))
            {
                valueToCompare = valueToAdd.Substring(0, valueToAdd.Length - 2);
            }
            else
            {
                valueToCompare = valueToAdd;
                valueToAdd += "]}";
            }

            using (var dt = new SmartDataTable("SELECT instance_name, app_name, i.agent_type, key_name, option_value FROM configuration_options c " +
                "LEFT JOIN intrf_interface_ids i ON c.instance_name = i.interface_name  WHERE key_name = @keyName ",
                dbClient, new SmartParam("@keyName", "CODING_SYSTEM_STRINGS")))
            {
                for (int dr = 0; dr < dt.Count; dr++)
                {
                    // Rows for agents absent from the config file are left alone.
                    if (namesOfAllAgentsFromConfig.Contains(dt[dr]["instance_name"].ToString()))
                    {
                        var value = dt[dr]["option_value"].ToString();

                        int indx = value.IndexOf(valueToCompare);
                        // Only a value that lacks valueToCompare anywhere gets valueToAdd
                        // appended.
                        if (indx < 0)
                        {
                            var updatedOption = value + valueToAdd;
                            ret += UpdateOptionValue(dbClient, updatedOption, dt[dr]["instance_name"].ToString(), "CODING_SYSTEM_STRINGS");
                        }
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// This method removes key name and its option value for specified instance name
        /// </summary>
        /// <param name="dbClient">DataClient object</param>
        /// <param name="keyName">Key name for option value</param>
        /// <param name="instanceName">Instance names as they got in config option db table</param>
        /// <returns>String with log result</returns>
        public static string RemoveKeyNameForInstance(DatabaseClient dbClient, string keyName, string instanceName)
        {
            string ret = string.Empty;

            try
            {
                // Removing a key that does not exist still reports success.
                dbClient.ExecuteNonQuery("Delete From configuration_options WHERE instance_name = @instanceName AND key_name = @keyName ",
                            new SmartParam("@instanceName", instanceName),
                            new SmartParam("@keyName", keyName));

                ret = string.Format("Option '{0}' for {1} was removed successfully.@", keyName, instanceName);
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("Exception {0} in RemoveKeyNameForInstance while removing {1} for {2}.@", ex.Message, keyName, instanceName));
            }

            return ret;
        }

        /// <summary>
        /// This method gets all agent names in config file
        /// </summary>
        /// <param name="configMgr">ConfigManager object</param>
        /// <returns>List of names</returns>
        public static List<string> GetNamesOfAllAgentsInConfigFile(ConfigManager configMgr)
        {
            List<string> namesOfAllAgentsFromConfig = new List<string>();

            // Names keep config order; duplicates are kept.
            foreach (var agent in configMgr.Agents)
            {
                namesOfAllAgentsFromConfig.Add(agent.Name);
            }

            return namesOfAllAgentsFromConfig;
        }

        /// <summary>
        /// This method get all template based agents names from config doc
        /// </summary>
        /// <param name="configMgr">ConfigManager object</param>
        /// <returns>List of template based agents</returns>
        public static List<ConfigManager.AgentInformation> GetTemplateBasedAgents(ConfigManager configMgr)
        {
            List<GalraNo.Interfaces.RosettaMgr.ConfigManager.AgentInformation> templateAgents = new List<GalraNo.Interfaces.RosettaMgr.ConfigManager.AgentInformation>();
            foreach (var agent in configMgr.Agents)
            {
                // Only these four immunization export types are template based; they match the
                // keys mapped in GetNewImmunizationAgentType.
                switch (agent.AgentType)
                {
                    case ("Immunization File Export Agent"):
                    case ("Immunization TCP/IP Export Agent"):
                    case ("Immunization HTTP Export Agent"):
                    case ("Immunization Web Service Export Agent"):
                        templateAgents.Add(agent);
                        break;
                }
            }
            return templateAgents;
        }

        /// <summary>
        /// This method uses old immunization type as input to get new immunization order agent type
        /// </summary>
        /// <param name="currentAgentType">Current template based immunization agent type</param>
        /// <returns>string with new nameimmunization order export agent type</returns>
        public static string GetNewImmunizationAgentType(string currentAgentType)
        {
            string newImmunizationAgentType;

            // An unlisted type returns an empty string, which callers must treat as no mapping.
            switch (currentAgentType)
            {
                case ("Immunization File Export Agent"):
                    newImmunizationAgentType = "Immunization Order File Export Agent";
                    break;
                case ("Immunization HTTP Export Agent"):
                    newImmunizationAgentType = "Immunization Order HTTP Export Agent";
                    break;
                case ("Immunization Web Service Export Agent"):
                    newImmunizationAgentType = "Immunization Order Web Service Export Agent";
                    break;
                case ("Immunization TCP/IP Export Agent"):
                    newImmunizationAgentType = "Immunization Order TCP/IP Export Agent";
                    break;
                default:
                    newImmunizationAgentType = string.Empty;
                    break;
            }

            return newImmunizationAgentType;
        }

        /// <summary>
        /// This method gets the names of all lab export agents in the config file
        /// </summary>
        /// <param name="configMgr">ConfigManager object</param>
        /// <returns>List of agent names</returns>
        public static List<string> GetAllLabExportAgents(ConfigManager configMgr)
        {
            List<string> labExportAgents = new List<string>();
            foreach (var agent in configMgr.Agents)
            {
                switch (agent.AgentType)
                {
                    case ("Lab File Export Agent"):
                    case ("Lab File Results Export Agent"):
                    case ("LabCorp File Export Agent"):
                    case ("Quest Lab File Export Agent"):
                    case ("Lab TCP/IP Export Agent"):
                    case ("Lab TCP/IP Results Export Agent"):
                    case ("LabCorp TCP/IP Export Agent"):
                    case ("Quest Lab TCP/IP Export Agent"):
                    case ("Quest Web Service Export Agent"):
                        labExportAgents.Add(agent.Name);
                        break;
                    default:
                        break;
                }
            }

            return labExportAgents;
        }

        /// <summary>
        /// This method gets all CCD export agents
        /// </summary>
        /// <param name="configMgr">ConfigManager object</param>
        /// <returns>List of agent names</returns>
        public static List<string> GetAllCcdExportAgents(ConfigManager configMgr)
        {
            // Exact, case-sensitive match on agent type names.
            return configMgr.Agents.Where((agent) => agent.AgentType == "CCD Locked Encounter Export Exchange" ||
                agent.AgentType == "CCD Locked Encounter TCP/IP Export Agent" || agent.AgentType == "CCD Locked Encounter File Export Agent" ||
                agent.AgentType == "CCD Locked Encounter HTTP Export Agent" || agent.AgentType == "CCD Locked Encounter Web Service Export Agent" ||
                agent.AgentType == "CCD Export Webservice" || agent.AgentType == "CCD Export Exchange" || agent.AgentType == "CCD Export File" || 
                agent.AgentType == "Availity HTTP CCD Export Agent" || agent.AgentType == "QRDA Export Webservice").Select((agent) => agent.Name).ToList();
        }

        /// <summary>
        /// This method gets all db agents with option name
        /// </summary>
        /// <param name="dbClient">DataClient object</param>
        /// <param name="keyName">Key name to search for</param>
        /// <returns>Agent names that have specified key name</returns>
        public static SmartDataTable GetAllDataBaseAgentWithGivenKeyNameValue(DatabaseClient dbClient, string keyName)
        {
            // The caller owns the returned table and must dispose it. LEFT JOIN keeps options
            // whose instance has no interface id, with a null agent_type.
            return new SmartDataTable("SELECT instance_name, app_name, i.agent_type, key_name, option_value FROM configuration_options c " +
                "LEFT JOIN intrf_interface_ids i ON c.instance_name = i.interface_name  WHERE key_name = @keyName ",
                dbClient, new SmartParam("@keyName", keyName));
        }
    }
}
