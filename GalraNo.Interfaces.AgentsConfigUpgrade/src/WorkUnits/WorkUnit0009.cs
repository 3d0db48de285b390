/*
 * Rewrites the IMM_CONSENT_FIELD option of immunization export agents, based on each agent's
 * IMM_USE_CONSENT_OPTIONS value. Agent names are taken from the configuration file and filtered by
 * type. The database is then queried for those agents' IMM_USE_CONSENT_OPTIONS rows, giving a map
 * from instance name to option value. Each agent in that map is updated in turn. An agent whose
 * value is "No" gets a fixed default. Any other agent has its current IMM_CONSENT_FIELD string
 * parsed into name/value pairs and rebuilt in a normalised form. Per-agent messages are
 * concatenated into the activity text, and any exception turns the whole unit into an Error
 * result.
 */
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.RosettaMgr;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using GalraNo.Core;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    public class WorkUnit0009 : IWorkUnit
    {
        /// <summary>
        /// The value written when consent options are off or no table name is known. Every
        /// sub-field is present and left empty. The key spelling "ConsetTableName" is the one the
        /// parsing below looks up, so both must match.
        /// </summary>
        private const string DefaultOptionValue = "{[ConsetTableName=]}{[ConsentFieldName=]}{[ConsentEffectiveDateField=]}{[PublicityFieldName=]}{[PublicityCodeEffectiveDateField=]}";

        /// <summary>
        /// Here we update the IMM_CONSENT_FIELD option of the immunization export agents, based on their IMM_USE_CONSENT_OPTIONS value.
        /// </summary>
        /// <param name="xDocument"></param>
        /// <returns></returns>
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            var start = DateTime.Now;
            string activity = String.Empty;
            try
            {
                var configMgr = new ConfigManager(ConfigFilePath.Instance.FilePath);
                configMgr.Load();

                // Only names found here can be updated; database rows for any other instance are
                // ignored later.
                var namesOfImmunizationAgentsFromConfigFile = GetImmunizationExportAgentsFromConfigFile(configMgr);

                using (var dbClient = new DatabaseClient(new GalraNo.Core.InstanceMgr("RosettaMgr"), configMgr.Database.DSN, configMgr.Database.UserID, configMgr.Database.Password))
                {
                    // The returned text lists one message per updated agent, or a single "not
                    // found" message.
                    activity += UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgents(dbClient, namesOfImmunizationAgentsFromConfigFile);
                }
            }
            catch (Exception ex)
            {
                return new UpgradeActivity(ActivityIndicator.Error, 5.8, ex.Message) { DateStarted = start, DateEnded = System.DateTime.Now };
            }

            return new UpgradeActivity(ActivityIndicator.Success, 5.8, activity) { DateStarted = start, DateEnded = System.DateTime.Now };
        }

        /// <summary>
        /// Builds the instance-to-value map, then updates each agent in the order the map yields
        /// them. Messages are appended to one string with no separator added here.
        /// </summary>
        private string UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgents(DatabaseClient dbClient, List<string> namesOfImmunizationAgentsFromConfigFile)
        {
            try
            {
                var instanceIdsAndImmUseConsentOptionValue = GetAgentsAndImmUseConsentOptionValue(dbClient, namesOfImmunizationAgentsFromConfigFile);
                // No updates are attempted if no configured immunization agent has an
                // IMM_USE_CONSENT_OPTIONS row. This message is still reported as success.
                if (instanceIdsAndImmUseConsentOptionValue.Count <= 0)
                {
                    return "Agents not found to update IMM_Consent_Field option value.";
                }

                StringBuilder tempResult = new StringBuilder();
                foreach (var agentAndOption in instanceIdsAndImmUseConsentOptionValue)
                {
                    tempResult.Append(UpdateAgent(dbClient, agentAndOption));
                }

                return tempResult.ToString();
            }
            catch (Exception ex)
            {
                // Only the inner message is carried into the new exception. That text becomes the
                // Error activity in ExecuteWorkUnit.
                throw new Exception(string.Format("UpdateIMMConsentFieldOptionsForImmunizationOrderExportAgent throw an unexpected exception: {0}", ex.Message));
            }
        }

        /// <summary>
        /// Returns the names of configured agents whose type exactly matches one of the listed
        /// immunization export types. The comparison is case-sensitive, and names are returned in
        /// configuration order.
        /// </summary>
        private List<string> GetImmunizationExportAgentsFromConfigFile(ConfigManager configMgr)
        {

            List<string> names = new List<string>();

            foreach (var agentInfo in configMgr.Agents)
            {
                // Only agents whose type is in this exact list are considered; the database query
                // below also filters on agent type, and an agent must pass both filters.
                if (agentInfo.AgentType == "Immunization File Export Agent"
                || agentInfo.AgentType == "Immunization Order File Export Agent"
                || agentInfo.AgentType == "Immunization TCP/IP Export Agent"
                || agentInfo.AgentType == "Immunization Order TCP/IP Export Agent"
                || agentInfo.AgentType == "Immunization HTTP Export Agent"
                || agentInfo.AgentType == "Immunization Order HTTP Export Agent"
                || agentInfo.AgentType == "Immunization Web Service Export Agent"
                || agentInfo.AgentType == "Immunization Order Web Service Export Agent"
                || agentInfo.AgentType == "NYC Immunization Export Agent")
                {
                    // Duplicate names are not filtered out here; the list is only used for
                    // Contains checks.
                    names.Add(agentInfo.Name);
                }
            }

            return names;
        }

        /// <summary>
        /// Default value is chosen if option value = no. In case of "Yes", value is modified.
        /// </summary>
        /// <param name="dbClient"></param>
        /// <param name="agentAndOption"></param>
        /// <returns></returns>
        private static string UpdateAgent(DatabaseClient dbClient, KeyValuePair<string, string> agentAndOption)
        {
            // If value = No then default value is chosen.
            if (agentAndOption.Value.Trim() == "No")
            {
                // The test is exact after trimming, so "no" or "NO" falls through to the rebuild
                // path.
                var resultString = AgentsOptionsUpgradeMgr.UpdateOptionValue(dbClient, DefaultOptionValue, agentAndOption.Key, "IMM_CONSENT_FIELD");
                // The ".@" in the returned message is turned into a space, so that the appended
                // "with value ..." continues the same sentence.
                return resultString.Replace(".@", " ") + string.Format("with value {0}.", DefaultOptionValue);

            }

            //if value=yes, update to the required format.
            return UpdateAgentWithIMMUseConsentOptionYes(dbClient, agentAndOption);
        }

        /// <summary>
        /// Reads the agent's existing IMM_CONSENT_FIELD string, rebuilds it from the pairs found,
        /// writes it back and reports the written value.
        /// </summary>
        private static string UpdateAgentWithIMMUseConsentOptionYes(DatabaseClient dbClient, KeyValuePair<string, string> agentAndOption)
        {
            List<string> listOfOptions = GetImmConsentFieldOptionValueForAgent(dbClient, agentAndOption);

            string immConsentFieldOptionValue = PopulateImmConsentFieldOptionValue(listOfOptions);

            var resultString = AgentsOptionsUpgradeMgr.UpdateOptionValue(dbClient, immConsentFieldOptionValue, agentAndOption.Key, "IMM_CONSENT_FIELD");
            var tempResult = resultString.Replace(".@", " ") + string.Format("with value {0}.", immConsentFieldOptionValue);

            return tempResult;
        }

        /// <summary>
        /// Parses each "{[Name=Value]}" chunk into a dictionary, then assembles a new string from
        /// three keys. Example: for "{[ConsetTableName=T1]}", '[' is at 1, '=' at 17 and ']' at 20.
        /// That gives fieldLength 17-1-1=15, so the name is "ConsetTableName", and valueLength
        /// 20-17-1=2, so the value is "T1". A chunk missing '=' or ']' makes a length negative, and
        /// Substring then throws. A repeated name makes Add throw. Either failure aborts the whole
        /// unit.
        /// </summary>
        private static string PopulateImmConsentFieldOptionValue(List<string> listOfOptions)
        {
            var optionsDictionary = new Dictionary<string, string>();

            var immConsentOptionValue = string.Empty;

            foreach (var item in listOfOptions)
            {
                immConsentOptionValue += item;

                int valueFieldLength = item.IndexOf('=');
                int tableFieldLength = item.IndexOf('[');
                int tableFieldLength2 = item.IndexOf(']');
                var valueLength = tableFieldLength2 - valueFieldLength - 1;
                var fieldLength = valueFieldLength - tableFieldLength - 1;

                optionsDictionary.Add(item.Substring(tableFieldLength + 1, fieldLength), item.Substring(valueFieldLength + 1, valueLength));
            }

            // With no usable table name, any consent or publicity names present are discarded and
            // the full default is written.
            if (OptionIsMissingOrValueIsUnavailable(optionsDictionary, "ConsetTableName"))
            {
                immConsentOptionValue = DefaultOptionValue;
            }
            else
            {
                immConsentOptionValue = "{[ConsetTableName=" + optionsDictionary["ConsetTableName"] + "]}";

                string consentFields;
                if (OptionIsMissingOrValueIsUnavailable(optionsDictionary, "ConsentFieldName"))
                {
                    consentFields = "{[ConsentFieldName=]}{[ConsentEffectiveDateField=]}";
                }
                else
                {
                    // When a consent field name exists, the effective-date field is always set to
                    // modify_timestamp. Any previous effective-date value is not kept.
                    consentFields = "{[ConsentFieldName=" + optionsDictionary["ConsentFieldName"] + "]}" + "{[ConsentEffectiveDateField=modify_timestamp]}";
                }

                string publicityFields;
                if (OptionIsMissingOrValueIsUnavailable(optionsDictionary, "PublicityFieldName"))
                {
                    publicityFields = "{[PublicityFieldName=]}{[PublicityCodeEffectiveDateField=]}";
                }
                else
                {
                    // The same rule applies to publicity: a name present means its effective-date
                    // field becomes modify_timestamp.
                    publicityFields = "{[PublicityFieldName=" + optionsDictionary["PublicityFieldName"] + "]}" + "{[PublicityCodeEffectiveDateField=modify_timestamp]}";
                }

                immConsentOptionValue = immConsentOptionValue + consentFields + publicityFields;
            }

            return immConsentOptionValue;
        }

        /// <summary>
        /// A key counts as absent when it is missing or when its value is null or empty. A value of
        /// only spaces counts as present.
        /// </summary>
        private static bool OptionIsMissingOrValueIsUnavailable(Dictionary<string, string> dictionary, string fieldName)
        {
            return !dictionary.ContainsKey(fieldName) || string.IsNullOrEmpty(dictionary[fieldName]);
        }

        /// <summary>
        /// Gets the option value for IMM_CONSENT_FIELD.
        /// This option is of a specific format and contains options within it. So this formats the option pairs.
        /// </summary>
        /// <param name="dbClient"></param>
        /// <param name="instanceVal"></param>
        /// <returns></returns>
        private static List<string> GetImmConsentFieldOptionValueForAgent(DatabaseClient dbClient, KeyValuePair<string, string> instanceVal)
        {
            // agents with IMM_CONSENT_OPTION = Yes. ignore the value.. just get pair names
            var immConsentFieldOptionValue = ((NGValue)dbClient.ExecuteSmartValue("Select option_value from configuration_options where instance_name = @instanceName and key_name = 'IMM_CONSENT_FIELD'", new SmartParam("@instanceName", instanceVal.Key))).GetString();
            // An empty or null option value yields an empty list. Populate then finds no table
            // name and falls back to the default.
            List<string> listsOfOptions = new List<string>();

            if (!string.IsNullOrEmpty(immConsentFieldOptionValue))
            {
                // Splitting "{[A=1]}{[B=2]}" on '{' gives "", "[A=1]}" and "[B=2]}". Empty pieces
                // are dropped and the '{' is put back on each piece.
                var listOfStrings = immConsentFieldOptionValue.Split('{');
                listsOfOptions.AddRange(listOfStrings.Where(s => s != "").Select(s => "{" + s));
            }
            return listsOfOptions;
        }

        /// <summary>
        /// This function compares the list of agents from config with those in the database, drops agents that do not exist in config
        /// </summary>
        /// <param name="dbClient"></param>
        /// <param name="namesOfImmunizationAgentsFromConfigFile"></param>
        /// <returns></returns>
        private static Dictionary<string, string> GetAgentsAndImmUseConsentOptionValue(DatabaseClient dbClient, List<string> namesOfImmunizationAgentsFromConfigFile)
        {

            var agentNamesAndValueForIMMUseConsentOptionYes = new Dictionary<string, string>();
            // The join ties each option row to its interface row by instance name. Agent types
            // starting "Immunization " or equal to the NYC type qualify.
            var queryForImmAgentsWithImmUseConsentOptionValue = new StringBuilder("select c.option_value, c.instance_name from configuration_options c, intrf_interface_ids i");
            queryForImmAgentsWithImmUseConsentOptionValue.Append(" where i.interface_name=c.instance_name and (i.agent_type like 'Immunization %' or i.agent_type = @nycAgentType)");
            queryForImmAgentsWithImmUseConsentOptionValue.Append(" and c.key_name like 'IMM_USE_CONSENT_OPTIONS'");
            using (SmartDataTable immAgentsWithIMMUseConsentOptionValue = new SmartDataTable(queryForImmAgentsWithImmUseConsentOptionValue.ToString(), dbClient, new SmartParam("@nycAgentType", "NYC Immunization Export Agent")))
            {
                if (immAgentsWithIMMUseConsentOptionValue.Count > 0)
                {
                    for (int i = 0; i <= immAgentsWithIMMUseConsentOptionValue.Count - 1; i++)
                    {
                        // The database filter and the configuration-file filter must both pass
                        // before an agent is included.
                        if (namesOfImmunizationAgentsFromConfigFile.Contains(immAgentsWithIMMUseConsentOptionValue[i]["instance_name"].ToString()))
                        {
                            // Add throws if the query returns the same instance name twice. That
                            // would abort the whole unit.
                            agentNamesAndValueForIMMUseConsentOptionYes.Add(immAgentsWithIMMUseConsentOptionValue[i]["instance_name"].ToString(), immAgentsWithIMMUseConsentOptionValue[i]["option_value"].ToString());
                        }
                    }
                }
            }
            return agentNamesAndValueForIMMUseConsentOptionYes;
        }
    }
}
