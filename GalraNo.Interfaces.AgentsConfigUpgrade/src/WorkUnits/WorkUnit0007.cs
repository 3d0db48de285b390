/*
 * Sets the Event_ID_Option property of appointment import and export agents from their
 * Use_Events_Xref property. ExecuteWorkUnit loads the configuration file into a ConfigManager and
 * passes it, with the incoming XDocument, to DoEventOptionUpgrade. That method converts the
 * document to an XmlDocument, parses every agent node and, for the eight listed appointment agent
 * types, calls UpdateEventIDOption to read, change and save that agent's properties. Each agent's
 * activity text is appended in document order, and any exception ends the unit with a Bad result
 * carrying its message.
 */
namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    using System;
    using System.Text;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Hie.Configuration;
    using System.Xml.Linq;
    using GalraNo.Interfaces.RosettaMgr;
    using System.Xml;

    /// <summary>
    /// Set Event_ID_Option from Use_Events_Xref for appointment agents.
    /// </summary>
    public class WorkUnit0007 : IWorkUnit
    {
        #region Public methods

        /// <summary>
        /// This is a required method which executes the work unit logic against the xml contents.
        /// </summary>
        /// <param name="xDocument">Xml contents to process.</param>
        /// <returns>Result of the work unit execution.</returns>
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            // Create the start date for the return value of this work unit
            DateTime upgradeStartDate = DateTime.Now;

            // Default value
            string activity = string.Empty;
            string newActivity = string.Empty;
            // Every failure below falls to the catch and yields a Bad result with the exception
            // message, including a null Database entry in the configuration file when its DSN is
            // read.
            try
            {
                // Access the RosettaMgr configuration file.
                ConfigManager configMgr = new ConfigManager(ConfigFilePath.Instance.FilePath);

                // Open and load.
                configMgr.Load();

                using (DatabaseClient dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configMgr.Database.DSN, configMgr.Database.UserID, configMgr.Database.Password))
                {
                    // Agents come from the passed xDocument, and configMgr is only used to parse
                    // each agent node.
                    newActivity = DoEventOptionUpgrade(xDocument, configMgr);
                    activity += newActivity;
                }
            }
            catch (Exception ve)
            {
                // Return the results and set the activity indicator to "bad" since an exception has taken place.
                return new UpgradeActivity(ActivityIndicator.Bad, 5.8, ve.Message)
                {
                    DateStarted = upgradeStartDate,
                    DateEnded = DateTime.Now
                };

            }

            // Return the work unit results
            return new UpgradeActivity(ActivityIndicator.Success, 5.8, activity)
            {
                DateStarted = upgradeStartDate,
                DateEnded = DateTime.Now
            };
        }
        #endregion

        #region Private methods
        private string DoEventOptionUpgrade(XDocument xDocument, ConfigManager configMgr)
        {
            StringBuilder sb = new StringBuilder();

            try
            {
                // Convert and load the config source file into a document.
                XmlDocument doc = xDocument.ToXmlDocument();

                // The leading // finds the Rosetta node at any depth, then takes each agent child
                // of its agents child.
                string xpath = string.Format(@"//{0}/{1}/{2}",
                    XmlDefine.Node.Rosetta, XmlDefine.Node.Agents, XmlDefine.Node.Agent);

                XmlNodeList xmlNodelist = doc.SelectNodes(xpath);
                ConfigManager.AgentInformation info;
                Agent agent;

                foreach (XmlNode node in xmlNodelist)
                {
                    info = configMgr.ParseAgent(node);
                    agent = new Agent(false, info);
                    // Type names are matched exactly and case-sensitively; import types pass true,
                    // export types pass false, and any other type adds no text.
                    switch (agent.Information.AgentType)
                    {
                        case "EPM Appt File Import Agent":
                        case "EPM Appt TCP/IP Import Agent":
                        case "Demographics and EPM Appointment TCP/IP Import Agent":
                        case "Demographics and EPM Appointment File Import Agent":
                            {
                                sb.Append(UpdateEventIDOption(agent, true));
                            }
                            break;
                        case "EPM Appointment File Export Agent":
                        case "EPM Appointment TCP/IP Export Agent":
                        case "Demographics and EPM Appointment TCP/IP Export Agent":
                        case "Demographics and EPM Appointment File Export Agent":
                            {
                                sb.Append(UpdateEventIDOption(agent, false));
                            }
                            break;

                        default:
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                // Only the inner message is carried over, and ExecuteWorkUnit uses it as the Bad
                // result text.
                throw new Exception(string.Format("Exception {0} in DoEventOptionUpgrade.@", ex.Message));
            }
            
            return sb.ToString();
        }

        /// <summary>
        /// Returns one activity line per agent: a not-needed line when the agent has no
        /// Use_Events_Xref property, otherwise an upgraded line after the new option is saved.
        /// </summary>
        private string UpdateEventIDOption(Agent agent, bool importAgent)
        {
            string value = string.Empty;
            string activity = string.Empty;
            bool foundXrefOption = false;
            try
            {
                PropertyHash properties = agent.ReadProperties(true);
                // Check for existing Use_Events_Xref
                foreach (AgentProperty property in properties.Properties)
                {
                    // string.Equals is ordinal here, so a property named use_events_xref would not
                    // count.
                    if (property.Name.Equals("Use_Events_Xref"))
                    {
                        foundXrefOption = true;
                        break;
                    }
                }
                if (!foundXrefOption)
                {
                    activity = string.Format(" Event ID Option does not need to be upgraded for {0}.@", agent.Information.AgentType);
                    return activity;
                }
                agent.SetOrigProperties();

                // Worked cases: a Use_Events_Xref of "Yes" gives External Event ID for import and
                // export alike, while "No" or "yes" gives Event GUID for an import agent and Event
                // Short ID for an export agent.
                if ((agent.PropertyTable["Use_Events_Xref"].ToString() == "Yes"))
                    value = "{[External Event ID]}";
                else
                    if (importAgent)
                        value = "{[Event GUID]}";
                    else
                        value = "{[Event Short ID]}";

                // The option is overwritten even if it is already set, so a rerun recomputes it
                // from Use_Events_Xref.
                agent.PropertyTable["Event_ID_Option"] = value;
                agent.SaveProperties(true);

                activity = string.Format(" Event ID Option upgraded for {0}.", agent.Information.AgentType);
                agent.CheckAdvancedAudit(agent.Information.AgentType, false);
            }
            catch (Exception ex)
            {
                // When DoEventOptionUpgrade wraps it again, a failure message X becomes "Exception
                // Exception X in UpdateEventIDOption.@ in DoEventOptionUpgrade.@".
                throw new Exception(string.Format("Exception {0} in UpdateEventIDOption.@", ex.Message));
            }

            return activity;

        }

        #endregion
    }
}
