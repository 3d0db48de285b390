/*
 * Converts an agent backup XML file into the newer agent layout and lists the converted agent
 * names in a list box. LoadAgents parses the file into the shared xmlDoc, drops the
 * directory-cleaning agent and hands every other agent node to LoadAgentOptions. LoadAgentOptions
 * renames legacy agent types, copies the agent's add elements into a key-to-value dictionary,
 * rewrites that dictionary through a general step and then an import or export step, and writes it
 * back as a new options element. Both branches rebuild the ID settings as a serialized
 * IDCollection under the IDSettings key, choosing HL7 2.3 or 2.5 rules from HL7_Version. Import
 * agents also need the option catalog loaded into optionDoc at construction, and ExportXml saves
 * xmlDoc, so LoadAgents must run before it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using Microsoft.Win32;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.IDOptions;

namespace GalraNo.Interfaces.MigrationProgram
{
    /// <summary>
    /// Keeps the loaded document in xmlDoc between LoadAgents and ExportXml; the list box both
    /// shows the converted agents and is the counter behind AgentList.
    /// </summary>
    public class XMLUpgrade : UserControl
    {
        /// <summary>
        /// The backup document, edited in place by every conversion step; it stays null until
        /// LoadAgents loads a file, so ExportXml called earlier dereferences null.
        /// </summary>
        private XmlDocument xmlDoc;
        /// <summary>
        /// Characters that Trim strips from both ends of external system names, so a stored value
        /// such as "{[Lab]}" becomes "Lab" before it is put on an ID item.
        /// </summary>
        private char[] arrOptionTrim = new char[] { '[', ']', '{', '}' };

        private System.ComponentModel.IContainer components = null;
        private ListBox listBoxAgent;

        /// <summary>
        /// Option catalog read from an embedded resource; GetAgentProcessingType searches its
        /// agents/agent entries to find an import agent's processing type.
        /// </summary>
        public EZDom optionDoc = new EZDom();

        #region Constructor
        /// <summary>
        /// InitializeComponent has to run first because LoadAgents writes to listBoxAgent; the
        /// catalog is read once here and is the only source later lookups use.
        /// </summary>
        public XMLUpgrade()
        {
            InitializeComponent();

            // The resource is fetched from the assembly that defines IDBehaviorEngine, so the
            // resource name must match exactly what that assembly embeds.
            optionDoc.Load(Assembly.GetAssembly(typeof(IDBehaviorEngine)).GetManifestResourceStream("GalraNo.Interfaces.RosettaMgr.Options.xml"));
        }
        #endregion Constructor

        #region Public Methods
        /// <summary>
        /// Loads a backup file and converts its agents in place; the document root is expected to
        /// hold one child element per agent.
        /// </summary>
        public void LoadAgents(String fileName)
        {
            // A null or empty name returns before the list is cleared or xmlDoc replaced, so a
            // previously loaded document and its list stay as they were.
            if (string.IsNullOrEmpty(fileName)) return;
            listBoxAgent.Items.Clear();
            // Each call starts a new document; edits to the previous one are lost unless ExportXml
            // already saved them.
            xmlDoc = new XmlDocument();
            xmlDoc.Load(fileName);

            // The directory agent is only remembered here and removed after the loop, because
            // removing a child from ChildNodes while enumerating it would disturb the enumeration.
            XmlNode directoryAgentNode = null;
            foreach (XmlNode agent in xmlDoc.DocumentElement.ChildNodes)
            {
                // Every root child needs an agentType attribute; without one the indexer yields
                // null and reading Value throws, stopping the whole load.
                if (agent.Attributes["agentType"].Value == "Clean Directory Agent")
                    directoryAgentNode = agent;
                else
                    LoadAgentOptions(agent);
            }
            // The directory agent is removed rather than converted, so it never appears in the
            // list or in the exported file.
            if (directoryAgentNode != null)
                xmlDoc.DocumentElement.RemoveChild(directoryAgentNode);
        }

        /// <summary>
        /// Converts one agent node: renames its type, fixes its assembly, collects its options,
        /// checks for the marker option, converts general then import or export options, sets the
        /// class attribute and writes the options back.
        /// </summary>
        private void LoadAgentOptions(XmlNode agentNode)
        {
            if (agentNode == null) return;

            // Renaming comes first so that agentType read below and every type comparison in the
            // later steps see the new name; for example "Locked Encounter File Export Agent"
            // becomes "HL7 Locked Encounter File Export Agent", while types not listed keep their
            // name.
            if (agentNode.Attributes["agentType"].Value == "Locked Encounter TCP/IP Export Agent" || agentNode.Attributes["agentType"].Value == "Locked Encounter File Export Agent")
            {
                agentNode.Attributes["agentType"].Value = "HL7 " + agentNode.Attributes["agentType"].Value;
            }
            else if (agentNode.Attributes["agentType"].Value == ".Net HL7 Demographics Export TCP/IP")
            {
                agentNode.Attributes["agentType"].Value = "Demographics TCP/IP Export Agent";
            }
            else if (agentNode.Attributes["agentType"].Value == ".Net HL7 Cardiac Data Import TCP/IP")
            {
                agentNode.Attributes["agentType"].Value = "HL7 PaceArt Data Import TCP/IP";
            }
            else if (agentNode.Attributes["agentType"].Value == ".Net HL7 Cardiac Data Import File")
            {
                agentNode.Attributes["agentType"].Value = "HL7 PaceArt Data Import File";
            }
            else if (agentNode.Attributes["agentType"].Value == ".Net Leon Medication TCP/IP Export Agent")
            {
                agentNode.Attributes["agentType"].Value = "Leon Medication TCP/IP Export Agent";
            }
            else if (agentNode.Attributes["agentType"].Value == ".Net Leon Medication TCP/IP Import Agent")
            {
                agentNode.Attributes["agentType"].Value = "Leon Medication TCP/IP Import Agent";
            }

            // Every non-directory agent gets the same fixed assembly name, whatever its type; the
            // node must already carry an assembly attribute.
            agentNode.Attributes["assembly"].Value = "NgIntrfHL7Agents.dll";

            // Read after the renaming above, so this holds the new type name used for all
            // branching below.
            String agentType = agentNode.Attributes["agentType"].Value;

            // Only add elements under the agent's options element are collected; each needs key
            // and value attributes.
            XmlNodeList optionList = agentNode.SelectNodes("options/add");
            Dictionary<String, String> optionsDict = new Dictionary<string, string>();
            // Dictionary.Add throws ArgumentException on a repeated key, so a backup with the same
            // option key twice aborts the load.
            foreach (XmlNode agentOption in optionList)
                optionsDict.Add(agentOption.Attributes["key"].Value, agentOption.Attributes["value"].Value);

            // The old options element is removed before the marker check, so an agent that fails
            // the check is left in the document with no options element.
            agentNode.RemoveChild(agentNode.SelectSingleNode("options"));

            // The marker key decides whether the backup has the expected format; every agent
            // lacking it shows its own message box and is skipped, while LoadAgents continues with
            // the next agent.
            if (!optionsDict.ContainsKey("External_System_Name_To_Xref_Patient_Id"))
            {
                MessageBox.Show("Upgrade program can only upgrade 5.5 agent backup xml file.");
                return;
            }

            // Only agents that passed the check are listed, so AgentList counts converted agents,
            // not all agents in the file.
            listBoxAgent.Items.Add(agentNode.Attributes["name"].Value);

            // General conversions run before the branch, so the import and export steps see the
            // provider and workflow options already set.
            ConvertGeneralOption(optionsDict, agentType);

            // The branch is a case-sensitive substring test on the renamed type: "Demographics
            // TCP/IP Export Agent" has no "Import" and takes the export path.
            if (agentType.IndexOf("Import") > -1)
            {
                // The class attribute must already exist; it is overwritten with the import class
                // name.
                agentNode.Attributes["class"].Value = "DotNetImportAgent";
                UpgradeImportOptions(optionsDict, agentType);
            }
            else
            {
                // Every type without "Import" in its name, including renamed ones, is given the
                // export class.
                agentNode.Attributes["class"].Value = "DotNetExportAgent";
                UpgradeExportOptions(optionsDict, agentType);
            }

            // A new options element is built from the dictionary, so keys added by the conversions
            // appear as new add elements, changed values replace old ones, and the serialized
            // IDSettings string is written like any other option.
            XmlElement optionsElement = xmlDoc.CreateElement("options");
            foreach (KeyValuePair<string, string> option in optionsDict)
            {
                XmlElement optionElement = xmlDoc.CreateElement("add");

                XmlAttribute keyAttr = xmlDoc.CreateAttribute("key");
                keyAttr.Value = option.Key;
                optionElement.Attributes.Append(keyAttr);

                XmlAttribute valueAttr = xmlDoc.CreateAttribute("value");
                valueAttr.Value = option.Value;
                optionElement.Attributes.Append(valueAttr);

                optionsElement.AppendChild(optionElement);
            }
            // Appended last, so the new options element follows any other children the agent node
            // keeps.
            agentNode.AppendChild(optionsElement);
        }

        /// <summary>
        /// Conversions shared by import and export agents; both blocks act only when their key is
        /// present.
        /// </summary>
        private void ConvertGeneralOption(Dictionary<String, String> optionsDict, String agentType)
        {
            if (optionsDict.ContainsKey("Use_Provider_Xref"))
            {
                // Provider ID precedence is provider xref, then NPI, then UPIN, then GUID:
                // Use_Provider_Xref "No" with Use_NPI_As_Provider_Id "Yes" gives the National
                // Provider ID token. Add throws if Provider_ID_Option already exists.
                if (optionsDict["Use_Provider_Xref"] == "Yes")
                    optionsDict.Add("Provider_ID_Option", "{[External Provider ID]}");
                else if (optionsDict["Use_NPI_As_Provider_Id"] == "Yes")
                    optionsDict.Add("Provider_ID_Option", "{[National Provider ID]}");
                else if (optionsDict["Use_Upin_As_Provider_Id"] == "Yes")
                    optionsDict.Add("Provider_ID_Option", "{[UPIN]}");
                else
                    optionsDict.Add("Provider_ID_Option", "{[Provider GUID]}");
            }

            if (optionsDict.ContainsKey("GalraNo_Workflow_Todo_Category"))
            {
                // This list holds both lab import and lab export type names, since this step runs
                // for both directions.
                if (agentType == "Lab TCP/IP Import Agent" || agentType == "Hosted Interfaces Lab TCP/IP Import Agent" || agentType == "Lab File Import Agent" || 
                    agentType == "LabCorp File Import Agent" || agentType == "LabCorp TCP/IP Import Agent" || agentType == "Quest Lab File Import Agent" || 
                   agentType == "Quest Lab TCP/IP Import Agent" || agentType == "Quest Web Service Import Agent" || agentType == "Maimonides Lab Import Agent" ||
                   agentType == "Lab TCP/IP Export Agent" || agentType == "Lab File Export Agent" || agentType == "Lab File Results Export Agent" || 
                   agentType == "Lab TCP/IP Results Export Agent" || agentType == "LabCorp File Export Agent" || agentType == "LabCorp TCP/IP Export Agent" || 
                   agentType == "Quest Lab File Export Agent" || agentType == "Quest Lab TCP/IP Export Agent" || agentType == "Quest Web Service Export Agent")
                {
                    // For lab types any stored category is replaced with "Lab"; other agent types
                    // keep their own value.
                    optionsDict["GalraNo_Workflow_Todo_Category"] = "Lab";
                }
            }
        }

        /// <summary>
        /// Export conversions: the ID settings are rebuilt first, then message lists, diagnosis,
        /// medication, appointment, lab, encounter and employer options are mapped, and a registry
        /// check runs last.
        /// </summary>
        private void UpgradeExportOptions(Dictionary<String, String> optionsDict, String agentType)
        {
            UpgradeExportIDOptions(optionsDict);

            // Each message option gets the IN2 token appended only if its string does not already
            // contain "IN2", so "{[PID]}{[PV1]}" becomes "{[PID]}{[PV1]}{[IN2]}" while running it
            // again changes nothing.
            if (optionsDict.ContainsKey("ADTA28") && optionsDict["ADTA28"].IndexOf("IN2") == -1)
                optionsDict["ADTA28"] = optionsDict["ADTA28"] + "{[IN2]}";
            if (optionsDict.ContainsKey("ADTA31") && optionsDict["ADTA31"].IndexOf("IN2") == -1)
                optionsDict["ADTA31"] = optionsDict["ADTA31"] + "{[IN2]}";
            if (optionsDict.ContainsKey("ADTA04") && optionsDict["ADTA04"].IndexOf("IN2") == -1)
                optionsDict["ADTA04"] = optionsDict["ADTA04"] + "{[IN2]}";
            if (optionsDict.ContainsKey("ADTA08") && optionsDict["ADTA08"].IndexOf("IN2") == -1)
                optionsDict["ADTA08"] = optionsDict["ADTA08"] + "{[IN2]}";
            if (optionsDict.ContainsKey("DFTP03") && optionsDict["DFTP03"].IndexOf("IN2") == -1)
                optionsDict["DFTP03"] = optionsDict["DFTP03"] + "{[IN2]}";

            // Only an exact, case-sensitive "Yes" maps to the Add token; "No", "yes" or any other
            // value maps to LeaveAsIs. The old key is kept alongside the new one.
            if (optionsDict.ContainsKey("ADD_DOT_TO_DIAGNOSIS_CODE"))
                optionsDict["Handle_Dot_In_Diagnosis_Code"] = String.Compare(optionsDict["ADD_DOT_TO_DIAGNOSIS_CODE"], "Yes") == 0 ? "{[Add]}" : "{[LeaveAsIs]}";

            if (optionsDict.ContainsKey("Use_Medication_Xref"))
            {
                // The filler number follows the old medication xref flag, while the placer number
                // is set to the internal medication token either way.
                optionsDict["Med_ORC_FillerOrderNumber_Option"] = (String.Compare(optionsDict["Use_Medication_Xref"], "Yes") == 0) ? "{[ExternalMedicationNumber]}" : "{[IgnoreMedicationNumber]}";
                optionsDict["Med_ORC_PlacerOrderNumber_Option"] = "{[GalraNoMedicationNumber]}";
            }

            // The value is copied under its new key; the old key stays in the dictionary and is
            // written back too.
            if (optionsDict.ContainsKey("Locked_Enc_Export_Message_Type"))
                optionsDict["HL7_Locked_Enc_Export_Message_Type"] = optionsDict["Locked_Enc_Export_Message_Type"];

            // Appointment export types are found by substring; the four ID options all take the
            // internal appointment token, and Add throws if any of them already exists.
            if (agentType.IndexOf("EPM Appointment") > -1)
            {
                optionsDict.Add("Placer_AppointmentId_EntityId_Options", "{[GalraNoAppointmentID]}");
                optionsDict.Add("Filler_AppointmentId_EntityId_Options", "{[GalraNoAppointmentID]}");
                optionsDict.Add("Placer_AppointmentId_NameSpaceId_Options", "{[GalraNoAppointmentID]}");
                optionsDict.Add("Filler_AppointmentId_NameSpaceId_Options", "{[GalraNoAppointmentID]}");
            }

            // For lab export types the encounter exports are switched to Ignore and both
            // acknowledgement types to "AL", each written whether or not the key was already
            // present.
            if (agentType == "Lab TCP/IP Export Agent" || agentType == "Lab File Export Agent" || agentType == "Lab File Results Export Agent" ||
                 agentType == "Lab TCP/IP Results Export Agent" || agentType == "LabCorp File Export Agent" || agentType == "LabCorp TCP/IP Export Agent" ||
                 agentType == "Quest Lab File Export Agent" || agentType == "Quest Lab TCP/IP Export Agent" || agentType == "Quest Web Service Export Agent")
            {
                if (optionsDict.ContainsKey("Export_Billable_Encounter"))
                    optionsDict["Export_Billable_Encounter"] = "{[Ignore]}";
                else
                    optionsDict.Add("Export_Billable_Encounter", "{[Ignore]}");

                if (optionsDict.ContainsKey("Export_Clinical_Encounter"))
                    optionsDict["Export_Clinical_Encounter"] = "{[Ignore]}";
                else
                    optionsDict.Add("Export_Clinical_Encounter", "{[Ignore]}");

                if (optionsDict.ContainsKey("ACCEPT_ACK_TYPE"))
                    optionsDict["ACCEPT_ACK_TYPE"] = "AL";
                else
                    optionsDict.Add("ACCEPT_ACK_TYPE", "AL");

                if (optionsDict.ContainsKey("APPLICATION_ACK_TYPE"))
                    optionsDict["APPLICATION_ACK_TYPE"] = "AL";
                else
                    optionsDict.Add("APPLICATION_ACK_TYPE", "AL");

                if (optionsDict.ContainsKey("AdministeredAtLocationOption"))
                {
                    // Both compares ignore case, so any casing of the old location tokens is
                    // mapped to the new LocationID or LocationName token; other values stay
                    // unchanged.
                    if (String.Compare(optionsDict["AdministeredAtLocationOption"], "{[EncounterLocationID]}", true) == 0)
                        optionsDict["AdministeredAtLocationOption"] = "{[LocationID]}";
                    if (String.Compare(optionsDict["AdministeredAtLocationOption"], "{[LocationNameFromOrder_]}", true) == 0)
                        optionsDict["AdministeredAtLocationOption"] = "{[LocationName]}";
                }
            }

            // Every export agent gets the internal encounter ID for PV1-19; Add throws if the key
            // already exists.
            optionsDict.Add("PV1_19_Encounter_Xref", "{[Internal Encounter ID]}");

            // Use_Encounter_Xref is read without a presence check, so every export agent's options
            // must contain it; "Yes" maps PV1-50 to the external encounter ID, anything else to
            // Ignore.
            if (optionsDict["Use_Encounter_Xref"] == "Yes")
                optionsDict.Add("PV1_50_Encounter_Xref", "{[External Encounter ID]}");
            else
                optionsDict.Add("PV1_50_Encounter_Xref", "{[Ignore]}");

            if (optionsDict.ContainsKey("Use_Employer_Xref"))
            {
                // The Yes and No mappings apply only when IsMessageTypeChecked reports MFNZC3 as
                // selected; otherwise, or for any other value, the internal employer ID token is
                // used.
                if (optionsDict["Use_Employer_Xref"] == "Yes" && IsMessageTypeChecked(optionsDict, "MFNZC3"))
                    optionsDict.Add("Employer_ID_Option", "{[External Employer ID]}");
                else if (optionsDict["Use_Employer_Xref"] == "No" && IsMessageTypeChecked(optionsDict, "MFNZC3"))
                    optionsDict.Add("Employer_ID_Option", "{[Employer GUID]}");
                else
                    optionsDict.Add("Employer_ID_Option", "{[Internal Employer ID]}");
            }

            // The registry check comes last so that missing registry keys can simply return
            // without skipping any option mapping above; each missing level ends the method
            // quietly.
            RegistryKey masterKey = Registry.LocalMachine.OpenSubKey(@"SOFTWARE");
            if (masterKey == null) 
                return;
            RegistryKey galraNoKey = masterKey.OpenSubKey("GalraNo Healthcare");
            if (galraNoKey == null) 
                return;
            RegistryKey clientIdentifierKey = galraNoKey.OpenSubKey("Client Identifier");
            if (clientIdentifierKey == null)
                return;

            // GetValue returns the default 0 when the ID value is absent, which ToString turns
            // into "0", so an absent value never matches.
            String idSetting = clientIdentifierKey.GetValue("ID", 0).ToString();
            // Send_Person_Practice is forced to "Yes" only when the stored ID string equals "1053"
            // and the option already exists; it is never added here.
            if (idSetting == "1053" && optionsDict.ContainsKey("Send_Person_Practice"))
                optionsDict["Send_Person_Practice"] = "Yes";
        }

        /// <summary>
        /// Tells whether a message type is among the agent's selected HL7 messages, searching the
        /// HL7_Messages string with IndexOf.
        /// </summary>
        private bool IsMessageTypeChecked(Dictionary<String, String> optionsDict, String msgType)
        {
            // An agent with no HL7_Messages option is treated as having every message type
            // selected.
            if (!optionsDict.ContainsKey("HL7_Messages")) return true;

            if (optionsDict["HL7_Messages"].IndexOf(msgType) > 0)
                return true;
            else
                return false;
        }

        /// <summary>
        /// Looks up the catalog entry whose type child text equals agentType exactly and returns
        /// the first match, or null when none matches.
        /// </summary>
        private XmlNode GetAgentProcessingType(string agentType)
        {
            XmlNodeList agentNodes = optionDoc.SelectNodes("//agents/agent");
            if(agentNodes != null)
                return agentNodes.Cast<XmlNode>().FirstOrDefault(agent=>agent.SelectSingleNode("type").InnerText == agentType);
            return null;
        }

        /// <summary>
        /// Import conversions: the processing type from the catalog picks the ID conversion and
        /// several encounter mappings, then document, appointment, diagnosis, lab, order number,
        /// medication and provider options are mapped.
        /// </summary>
        private void UpgradeImportOptions(Dictionary<String, String> optionsDict, String agentType)
        {
            AgentBehaviorInfo.ProcessingTypeEnum processingType;
            XmlNode agentNode = GetAgentProcessingType(agentType);
            // The catalog must hold an entry for this agent type, otherwise agentNode is null and
            // this line throws; Enum.Parse also throws when the processingType text names no enum
            // member.
            processingType = (AgentBehaviorInfo.ProcessingTypeEnum)Enum.Parse(typeof(AgentBehaviorInfo.ProcessingTypeEnum), agentNode.SelectSingleNode("processingType").InnerText);

            // ID settings are rebuilt before the other import options, using the processing type
            // just parsed.
            UpgradeImportIDOptions(optionsDict, agentType, processingType);

            // The meaning is inverted: Create New Visit "Yes" gives USE_EXISTING_ENCOUNTER "No",
            // and any other value gives "Yes".
            if (optionsDict.ContainsKey("Document_Import_Create_New_Visit"))
                optionsDict["USE_EXISTING_ENCOUNTER"] = string.Compare(optionsDict["Document_Import_Create_New_Visit"], "Yes") == 0 ? "No" : "Yes";

            // Archiving documents turns on the document xref; when archiving is off, Use_Doc_Xref
            // keeps whatever value it had.
            if (optionsDict.ContainsKey("Archive_Document") && string.Compare(optionsDict["Archive_Document"].ToString(), "Yes") == 0)
                optionsDict["Use_Doc_Xref"] = "Yes";

            if (optionsDict.ContainsKey("Use_Placer_Id"))
            {
                if (string.Compare(optionsDict["Use_Placer_Id"], "Yes") == 0)
                {
                    // Placer ID "Yes" reads the appointment ID from the placer entity field and
                    // ignores the filler one; the filler namespace option is left unchanged on
                    // this path.
                    optionsDict["Placer_AppointmentId_EntityId_Options"] = "{[ExternalAppointmentID]}";
                    optionsDict["Filler_AppointmentId_EntityId_Options"] = "{[IgnoreAppointmentID]}";
                }
                else
                {
                    // Any other value reads the appointment ID from the filler entity and
                    // namespace fields instead.
                    optionsDict["Placer_AppointmentId_EntityId_Options"] = "{[IgnoreAppointmentID]}";
                    optionsDict["Filler_AppointmentId_EntityId_Options"] = "{[ExternalAppointmentID]}";
                    optionsDict["Filler_AppointmentId_NameSpaceId_Options"] = "{[ExternalAppointmentID]}";
                }
                // Either way the placer namespace field is ignored.
                optionsDict["Placer_AppointmentId_NameSpaceId_Options"] = "{[IgnoreAppointmentID]}";
            }

            // The old chart-saving flag is copied under the new key; the old key is kept.
            if (optionsDict.ContainsKey("SAVE_PV1_REF_PROV_IN_CHART"))
                optionsDict["Update_Patient_Ref_Provider"] = optionsDict["SAVE_PV1_REF_PROV_IN_CHART"];

            // For this X12 import type both payer matching flags are forced to "Yes", but only if
            // they already exist.
            if (agentType == "X12 GV File Import Agent")
            {
                if (optionsDict.ContainsKey("Use_Plan_Number_Match_PersonPayer"))
                    optionsDict["Use_Plan_Number_Match_PersonPayer"] = "Yes";
                if (optionsDict.ContainsKey("Use_Effective_Date_Match_PersonPayer"))
                    optionsDict["Use_Effective_Date_Match_PersonPayer"] = "Yes";
            }

            // The three diagnosis rules run in this order and later ones win:
            // ADD_DOT_TO_DIAGNOSIS_CODE "No" first gives LeaveAsIs, then Remove_Dot_From_Diagnosis
            // "Yes" overwrites it with Remove, so when both add and remove flags are "Yes" the
            // result is Remove.
            if (optionsDict.ContainsKey("ADD_DOT_TO_DIAGNOSIS_CODE"))
                optionsDict["Handle_Dot_In_Diagnosis_Code"] = String.Compare(optionsDict["ADD_DOT_TO_DIAGNOSIS_CODE"].ToString(), "Yes") == 0 ? "{[Add]}" : "{[LeaveAsIs]}";

            if (optionsDict.ContainsKey("Add_Dot_To_Diagnosis") && string.Compare(optionsDict["Add_Dot_To_Diagnosis"], "Yes") == 0)
                optionsDict["Handle_Dot_In_Diagnosis_Code"] = "{[Add]}";
            if (optionsDict.ContainsKey("Remove_Dot_From_Diagnosis") && string.Compare(optionsDict["Remove_Dot_From_Diagnosis"], "Yes") == 0)
                optionsDict["Handle_Dot_In_Diagnosis_Code"] = "{[Remove]}";

            // For lab import types, messages with an invalid provider or location are no longer
            // moved to the holding tank; both options are written whether or not they existed.
            if (agentType == "Lab TCP/IP Import Agent" || agentType == "Hosted Interfaces Lab TCP/IP Import Agent" || agentType == "Lab File Import Agent" || 
                agentType == "LabCorp File Import Agent" || agentType == "LabCorp TCP/IP Import Agent" || agentType == "Quest Lab File Import Agent" || 
                agentType == "Quest Lab TCP/IP Import Agent" || agentType == "Quest Web Service Import Agent" || agentType == "Maimonides Lab Import Agent")
            {
                if (optionsDict.ContainsKey("Move_Message_With_Invalid_Provider_To_HoldingTank"))
                    optionsDict["Move_Message_With_Invalid_Provider_To_HoldingTank"] = "No";
                else
                    optionsDict.Add("Move_Message_With_Invalid_Provider_To_HoldingTank", "No");

                if (optionsDict.ContainsKey("Move_Message_With_Invalid_Location_To_HoldingTank"))
                    optionsDict["Move_Message_With_Invalid_Location_To_HoldingTank"] = "No";
                else
                    optionsDict.Add("Move_Message_With_Invalid_Location_To_HoldingTank", "No");
            }

            // Order number mapping needs both old keys; if either is missing the four OBR and ORC
            // options are left as they are.
            if (optionsDict.ContainsKey("Blank_Placer_Order_Num") && optionsDict.ContainsKey("Get_Order_Num_From"))
            {
                // Blanking the placer number, compared ignoring case, ignores both placer fields
                // and takes the external number from both filler fields, for any of the three
                // known sources.
                if (String.Compare(optionsDict["Blank_Placer_Order_Num"], "Yes", true) == 0)
                {
                    // A source value other than the three known tokens leaves the order options
                    // unchanged.
                    if (optionsDict["Get_Order_Num_From"] == "{[OBROnly]}" || optionsDict["Get_Order_Num_From"] == "{[ORCOnly]}" || optionsDict["Get_Order_Num_From"] == "{[OBRorORC]}")
                    {
                        optionsDict["Order_OBR_PlacerOrderNumber_Option"] = "{[IgnoreOrderNumber]}";
                        optionsDict["Order_OBR_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                        optionsDict["Order_ORC_PlacerOrderNumber_Option"] = "{[IgnoreOrderNumber]}";
                        optionsDict["Order_ORC_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                    }
                }
                else
                {
                    // Otherwise the source decides which placer field carries the internal order
                    // number: OBROnly uses OBR placer and ignores ORC placer, ORCOnly the reverse,
                    // OBRorORC both; filler fields always take the external number.
                    if (optionsDict["Get_Order_Num_From"] == "{[OBROnly]}")
                    {
                        optionsDict["Order_OBR_PlacerOrderNumber_Option"] = "{[GalraNoOrderNumber]}";
                        optionsDict["Order_OBR_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                        optionsDict["Order_ORC_PlacerOrderNumber_Option"] = "{[IgnoreOrderNumber]}";
                        optionsDict["Order_ORC_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                    }
                    else if (optionsDict["Get_Order_Num_From"] == "{[ORCOnly]}")
                    {
                        optionsDict["Order_OBR_PlacerOrderNumber_Option"] = "{[IgnoreOrderNumber]}";
                        optionsDict["Order_OBR_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                        optionsDict["Order_ORC_PlacerOrderNumber_Option"] = "{[GalraNoOrderNumber]}";
                        optionsDict["Order_ORC_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                    }
                    else if (optionsDict["Get_Order_Num_From"] == "{[OBRorORC]}")
                    {
                        optionsDict["Order_OBR_PlacerOrderNumber_Option"] = "{[GalraNoOrderNumber]}";
                        optionsDict["Order_OBR_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                        optionsDict["Order_ORC_PlacerOrderNumber_Option"] = "{[GalraNoOrderNumber]}";
                        optionsDict["Order_ORC_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                    }
                }
            }

            // When the archive option exists, Move_Processed_ObsRes_File and Archive must exist
            // too, since both are read without a check; "Yes" copies the Archive path into it.
            if (optionsDict.ContainsKey("Processed_ObsRes_File_Archive") && optionsDict["Move_Processed_ObsRes_File"].ToString() == "Yes")
                optionsDict["Processed_ObsRes_File_Archive"] = optionsDict["Archive"];

            if (optionsDict.ContainsKey("Use_Medication_Xref"))
            {
                // Same medication mapping as for export agents: filler number follows the xref
                // flag, placer number takes the internal medication token.
                optionsDict["Med_ORC_FillerOrderNumber_Option"] = (String.Compare(optionsDict["Use_Medication_Xref"].ToString(), "Yes") == 0) ? "{[ExternalMedicationNumber]}" : "{[IgnoreMedicationNumber]}";
                optionsDict["Med_ORC_PlacerOrderNumber_Option"] = "{[GalraNoMedicationNumber]}";
            }

            // The billable flag is forced to "No" only for the listed types and only when the
            // option already exists.
            if (optionsDict.ContainsKey("Encounter_Billable_Ind"))
            {
                if (agentType == "Lab File Import Agent" || agentType == "Lab TCP/IP Import Agent" || agentType == "Hosted Interfaces Lab TCP/IP Import Agent" || agentType == "LabCorp File Import Agent" ||
                        agentType == "LabCorp TCP/IP Import Agent" || agentType == "HL7 PaceArt Data Import File" || agentType == "HL7 PaceArt Data Import TCP/IP" ||
                        agentType == "Document File Import Agent" || agentType == "Document TCP/IP Import Agent" || agentType == "Hosted Interfaces Document TCP/IP Import Agent" ||
                        agentType == "Medication File Import Agent" || agentType == "Medication TCP/IP Export Agent" || agentType == "Immunization File Import Agent")
                {
                    optionsDict["Encounter_Billable_Ind"] = "No";
                }
            }

            // PV1-19 is set only for chart-clinical processing, which always uses the external
            // encounter ID, or for listed lab and document types, which follow Use_Encounter_Xref;
            // other agents get no PV1-19 option.
            if (processingType == AgentBehaviorInfo.ProcessingTypeEnum.ChartClinical)
                optionsDict.Add("PV1_19_Encounter_Xref", "{[External Encounter ID]}");
            else if (agentType == "Lab TCP/IP Import Agent" || agentType == "Hosted Interfaces Lab TCP/IP Import Agent" || agentType == "Lab File Import Agent" ||
                agentType == "LabCorp File Import Agent" || agentType == "LabCorp TCP/IP Import Agent" || agentType == "Quest Lab File Import Agent" ||
                agentType == "Quest Lab TCP/IP Import Agent" || agentType == "Quest Web Service Import Agent" || agentType == "Maimonides Lab Import Agent" ||
                agentType == "Document File Import Agent" || agentType == "Document TCP/IP Import Agent" || agentType == "Hosted Interfaces Document TCP/IP Import Agent")
            {
                // Use_Encounter_Xref must exist for these types; "Yes" gives the external
                // encounter ID, anything else Ignore.
                if (optionsDict["Use_Encounter_Xref"] == "Yes")
                    optionsDict.Add("PV1_19_Encounter_Xref", "{[External Encounter ID]}");
                else
                    optionsDict.Add("PV1_19_Encounter_Xref", "{[Ignore]}");
            }

            // PV1-50 for chart-clinical processing: "Yes" gives the internal encounter ID,
            // anything else the encounter GUID.
            if (processingType == AgentBehaviorInfo.ProcessingTypeEnum.ChartClinical)
            {
                if (optionsDict["Use_Encounter_Xref"] == "Yes")
                    optionsDict.Add("PV1_50_Encounter_Xref", "{[Internal Encounter ID]}");
                else
                    optionsDict.Add("PV1_50_Encounter_Xref", "{[Encounter GUID]}");
            }
            else if (agentType == "Lab TCP/IP Import Agent" || agentType == "Hosted Interfaces Lab TCP/IP Import Agent" || agentType == "Lab File Import Agent" ||
                agentType == "LabCorp File Import Agent" || agentType == "LabCorp TCP/IP Import Agent" || agentType == "Quest Lab File Import Agent" ||
                agentType == "Quest Lab TCP/IP Import Agent" || agentType == "Quest Web Service Import Agent" || agentType == "Maimonides Lab Import Agent")
            {
                // For lab imports the test is reversed: only "No" gives the internal encounter ID,
                // and "Yes" or any other value gives Ignore.
                if (optionsDict["Use_Encounter_Xref"] == "No")
                    optionsDict.Add("PV1_50_Encounter_Xref", "{[Internal Encounter ID]}");
                else
                    optionsDict.Add("PV1_50_Encounter_Xref", "{[Ignore]}");
            }
            else if (agentType == "Document File Import Agent" || agentType == "Document TCP/IP Import Agent" || agentType == "Hosted Interfaces Document TCP/IP Import Agent")
            {
                // Document imports always use the internal encounter ID for PV1-50, whatever the
                // xref flag says.
                optionsDict.Add("PV1_50_Encounter_Xref", "{[Internal Encounter ID]}");
            }

            if (optionsDict.ContainsKey("Use_Employer_Xref"))
            {
                // Unlike the export mapping, import agents do not check MFNZC3: "Yes" gives the
                // external employer ID and any other value the employer GUID.
                if (optionsDict["Use_Employer_Xref"] == "Yes")
                    optionsDict.Add("Employer_ID_Option", "{[External Employer ID]}");
                else
                    optionsDict.Add("Employer_ID_Option", "{[Employer GUID]}");
            }

            if (optionsDict.ContainsKey("Ordering_Provider_Fields"))
            {
                // An existing ordering provider list is replaced by a fixed search order of six
                // field tokens, starting with OBR-16 and ending with OBR-28.
                optionsDict["Ordering_Provider_Fields"] = "{[OBR-16]}{[ORC-12]}{[PV1-7]}{[PV1-8]}{[PV1-9]}{[OBR-28]}";
            }

            if (optionsDict.ContainsKey("Provider_To_Notify_Fields"))
            {
                // An existing notify list is emptied rather than removed, so the key is still
                // written back with an empty value.
                optionsDict["Provider_To_Notify_Fields"] = "";
            }
        }

        /// <summary>
        /// Rebuilds export ID settings from the legacy PID options and stores the serialized result
        /// back under IDSettings.
        /// </summary>
        private void UpgradeExportIDOptions(Dictionary<String, String> optionsDict)
        {
            // An empty IDSettings entry is added first so the IDCollection constructor always gets
            // a string and the key exists for the final write.
            if (!optionsDict.ContainsKey("IDSettings"))
                optionsDict.Add("IDSettings", "");

            IDCollection idColl = new IDCollection(optionsDict["IDSettings"]);

            // Existing entries are cleared, so the exported ID list comes only from the legacy
            // options processed below.
            idColl.Clear();

            // Without an HL7_Version option the 2.3 rules apply; any value other than exactly
            // "2.3", such as "2.5", takes the 2.5 path.
            string chl7Ver = "2.3";
            if (optionsDict.ContainsKey("HL7_Version"))
                chl7Ver = optionsDict["HL7_Version"];

            // Under 2.3 the external, internal and alternate ID options map to PID-2, PID-3 and
            // PID-4 in that order, each skipped when its option is missing.
            if (chl7Ver == "2.3")
            {
                UpgradeExport23PIDOptions(optionsDict, idColl, "PID_Patient_External_Id", "PID2");
                UpgradeExport23PIDOptions(optionsDict, idColl, "PID_Patient_Internal_Id", "PID3");
                UpgradeExport23PIDOptions(optionsDict, idColl, "PID_Patient_Alternate_Id", "PID4");
            }
            else
            {
                // Under 2.5 only the internal ID option is used, with its type-code and authority
                // keys, and all items go to PID-3.
                UpgradeExport25PIDOptions(optionsDict, idColl, "PID_Patient_Internal_Id", "PID3", "PID_Patient_Internal_IdType", "PID_Patient_Internal_IdAuth");
            }

            // A practice ID item at PID-19 is appended on both version paths; SendEmpty false
            // means it is not sent when the value is empty.
            IDItem psIdItem = new IDItem(IDType.PracticeID);
            psIdItem.SendEmpty = false;
            psIdItem.MsgLocation = "PID19";
            idColl.Add(psIdItem);

            // The collection's serialized form replaces the old IDSettings value and is written
            // back with the other options.
            optionsDict["IDSettings"] = idColl.SerializeThis();
        }

        /// <summary>
        /// Converts one 2.3 export PID option into an ID item at pidLocation; the option value is
        /// semicolon-separated and its first segment names the ID kind.
        /// </summary>
        private void UpgradeExport23PIDOptions(Dictionary<string, string> optionsDict, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!optionsDict.ContainsKey(pidOption)) return;

            string idType = string.Empty;

            // For example "Other_Db_Field;person;ssn" splits into kind "Other_Db_Field" and the
            // segments "person" and "ssn"; a plain "Person_Nbr" yields just that one segment.
            string[] strArray = optionsDict[pidOption].ToString().Split(';');

            if (strArray != null)
                idType = strArray[0];
            else
                idType = optionsDict[pidOption].ToString();

            IDItem idItem;
            // Kinds not named in the cases add nothing and give no message; Person_Id gives a
            // message and also adds nothing.
            switch (idType)
            {
                case "Person_Id":
                    MessageBox.Show("Unable to convert \"Person_Id\" to new ID option.");
                    break;
                case "Person_Nbr":
                    idItem = new IDItem(IDType.PatientNumber);
                    idItem.SendEmpty = false;
                    idItem.MsgLocation = pidLocation;
                    idColl.Add(idItem);
                    break;
                case "External_Person_Id":
                    idItem = new IDItem(IDType.ExternalPatientId);
                    idItem.SendEmpty = false;
                    idItem.MsgLocation = pidLocation;
                    // The external system name is taken from the xref system option when it is
                    // non-empty, otherwise from External_System_Name; at least the first key must
                    // exist, and brackets and braces are trimmed from both ends.
                    idItem.ExtSystem = optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ? optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(arrOptionTrim) : optionsDict["External_System_Name"].ToString().Trim(arrOptionTrim);
                    idColl.Add(idItem);
                    break;
                case "Other_Id_Number":
                    idItem = new IDItem(IDType.OtherIDNumber);
                    idItem.SendEmpty = false;
                    idItem.MsgLocation = pidLocation;
                    idColl.Add(idItem);
                    break;
                case "Medical_Record_Number":
                    idItem = new IDItem(IDType.MedicalRecordNumber);
                    idItem.SendEmpty = false;
                    idItem.MsgLocation = pidLocation;
                    idColl.Add(idItem);
                    break;
                case "Other_Db_Field":
                    idItem = new IDItem(IDType.NgExternalDb);
                    idItem.SendEmpty = false;
                    idItem.MsgLocation = pidLocation;
                    // Joins the second and third segments with a dot, so "person;ssn" gives
                    // "person.ssn"; an option value with fewer than three segments throws
                    // IndexOutOfRangeException.
                    idItem.OtherDBLocation = strArray[1] + "." + strArray[2];
                    idColl.Add(idItem);
                    break;
            }
        }

        /// <summary>
        /// Builds the 2.5 export ID list: up to four items at pidLocation, all sent even when
        /// empty, with type codes and authorities read from keys formed by appending a digit to
        /// typeCode and auth.
        /// </summary>
        private void UpgradeExport25PIDOptions(Dictionary<String, String> optionsDict, IDCollection idColl, String pidOption, String pidLocation, String typeCode, String auth)
        {
            // The external patient ID uses the unsuffixed keys, for example
            // PID_Patient_Internal_IdType and PID_Patient_Internal_IdAuth.
            IDItem exIdItem = new IDItem(IDType.ExternalPatientId);
            exIdItem.SendEmpty = true;
            exIdItem.MsgLocation = pidLocation;
            exIdItem.TypeCode = optionsDict[typeCode].ToString();
            exIdItem.Authority = optionsDict[auth].ToString();
            exIdItem.ExtSystem = optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ? optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(arrOptionTrim) : optionsDict["External_System_Name"].ToString().Trim(arrOptionTrim);
            idColl.Add(exIdItem);


            // The medical record number item reads the keys with "2" appended, such as
            // PID_Patient_Internal_IdType2; all suffixed keys must exist or the indexer throws.
            IDItem npiIdItem = new IDItem(IDType.MedicalRecordNumber);
            npiIdItem.SendEmpty = true;
            npiIdItem.MsgLocation = pidLocation;
            npiIdItem.TypeCode = optionsDict[typeCode + "2"].ToString();
            npiIdItem.Authority = optionsDict[auth + "2"].ToString();
            idColl.Add(npiIdItem);

            // The patient number item reads the keys with "3" appended.
            IDItem npIdItem = new IDItem(IDType.PatientNumber);
            npIdItem.SendEmpty = true;
            npIdItem.MsgLocation = pidLocation;
            npIdItem.TypeCode = optionsDict[typeCode + "3"].ToString();
            npIdItem.Authority = optionsDict[auth + "3"].ToString();
            idColl.Add(npIdItem);

            // The other ID item, from keys ending in "4", is added only when
            // EXPORT_IDLIST_OTHER_ID_TYPE equals "Yes" ignoring case; that option must exist.
            if (String.Compare(optionsDict["EXPORT_IDLIST_OTHER_ID_TYPE"].ToString(), "Yes", true) == 0)
            {
                IDItem otherIdItem = new IDItem(IDType.OtherIDNumber);
                otherIdItem.SendEmpty = true;
                otherIdItem.MsgLocation = pidLocation;
                otherIdItem.TypeCode = optionsDict[typeCode + "4"].ToString();
                otherIdItem.Authority = optionsDict[auth + "4"].ToString();
                idColl.Add(otherIdItem);
            }
        }

        /// <summary>
        /// Builds the fixed 2.5 demographics import ID list: patient number, external patient ID,
        /// other ID and medical record number at PID-3, then practice ID at PID-19.
        /// </summary>
        private void UpgradeDemoImport25PIDOptions(Dictionary<string, string> optionsDict, IDCollection idColl, string pidOption, string pidLocation)
        {
            // Only the external patient ID item below matches patients; the patient number item
            // neither matches nor is saved, and the remaining items are saved without matching.
            IDItem exIdItem = new IDItem(IDType.PatientNumber);
            exIdItem.Match = false;
            exIdItem.Save = false;
            exIdItem.MsgLocation = "PID3";
            exIdItem.TypeCode = optionsDict["GALRANO_ID_TYPE"].ToString();
            idColl.Add(exIdItem);

            // Type codes for all four PID-3 items come from ID-type options that must exist, since
            // each is read by indexer.
            IDItem extIdItem = new IDItem(IDType.ExternalPatientId);
            extIdItem.Match = true;
            extIdItem.Save = true;
            extIdItem.MsgLocation = "PID3";
            extIdItem.TypeCode = optionsDict["EXTERNAL_ID_TYPE"].ToString();
            extIdItem.ExtSystem = optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ? optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(arrOptionTrim) : optionsDict["External_System_Name"].ToString().Trim(arrOptionTrim);
            idColl.Add(extIdItem);

            IDItem otherIdItem = new IDItem(IDType.OtherIDNumber);
            otherIdItem.Match = false;
            otherIdItem.Save = true;
            otherIdItem.MsgLocation = "PID3";
            otherIdItem.TypeCode = optionsDict["OTHER_ID_TYPE"].ToString();
            idColl.Add(otherIdItem);

            IDItem medIdItem = new IDItem(IDType.MedicalRecordNumber);
            medIdItem.Match = false;
            medIdItem.Save = true;
            medIdItem.MsgLocation = "PID3";
            medIdItem.TypeCode = optionsDict["MEDICAL_RECORD_TYPE"].ToString();
            idColl.Add(medIdItem);

            // The practice ID item is saved but never used for matching.
            IDItem psIdItem = new IDItem(IDType.PracticeID);
            psIdItem.Match = false;
            psIdItem.Save = true;
            psIdItem.MsgLocation = "PID19";
            idColl.Add(psIdItem);
        }

        #region Clinical Import ID Option

        /// <summary>
        /// Rebuilds import ID settings for agents whose processing type is not chart-clinical.
        /// </summary>
        private void UpgradeClinicalImportIDOptions(Dictionary<String, String> optionsDict)
        {
            if (!optionsDict.ContainsKey("IDSettings"))
                optionsDict.Add("IDSettings", "");

            // Unlike the export and demographics paths, the collection is not cleared, so items
            // already in IDSettings stay and the helpers skip any ID type already present.
            IDCollection idColl = new IDCollection(optionsDict["IDSettings"]);

            string chl7Ver = "2.3";
            if (optionsDict.ContainsKey("HL7_Version"))
                chl7Ver = optionsDict["HL7_Version"];

            if (chl7Ver == "2.3")
            {
                UpgradeClinicalImport23PIDOptions(optionsDict, idColl, "PID_Patient_External_Id", "PID2");
                UpgradeClinicalImport23PIDOptions(optionsDict, idColl, "PID_Patient_Internal_Id", "PID3");
                UpgradeClinicalImport23PIDOptions(optionsDict, idColl, "PID_Patient_Alternate_Id", "PID4");

                // Under 2.3 one practice ID item, neither matched nor saved, is appended after the
                // three PID options.
                IDItem psIdItem = new IDItem(IDType.PracticeID);
                psIdItem.Match = false;
                psIdItem.Save = false;
                psIdItem.MsgLocation = "PID19";
                idColl.Add(psIdItem);
            }
            else
            {
                // Under 2.5 the helper appends its own practice ID item each time it finds its PID
                // option.
                UpgradeClinicalImport25PIDOptions(optionsDict, idColl, "PID_Patient_External_Id", "PID2");
                UpgradeClinicalImport25PIDOptions(optionsDict, idColl, "PID_Patient_Internal_Id", "PID3");
                UpgradeClinicalImport25PIDOptions(optionsDict, idColl, "PID_Patient_Alternate_Id", "PID4");
            }

            optionsDict["IDSettings"] = idColl.SerializeThis();
        }

        private void UpgradeClinicalImport25PIDOptions(Dictionary<string, string> optionsDict, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!optionsDict.ContainsKey(pidOption)) return;

            IDItem exIdItem;
            // The whole option value is compared, not just its first segment, so a value
            // containing semicolons matches no case and adds nothing.
            switch (optionsDict[pidOption].ToString())
            {
                case "Person_Id":
                    MessageBox.Show("Unable to convert \"Person_Id\" to new ID option.");
                    break;
                case "Person_Nbr":
                    exIdItem = new IDItem(IDType.PatientNumber);
                    // Match depends on which PID option is being converted and on items already in
                    // the collection; see GetMatch for the order rules.
                    exIdItem.Match = GetMatch(pidOption, optionsDict[pidOption].ToString(), idColl);
                    exIdItem.Save = false;
                    exIdItem.MsgLocation = pidLocation;
                    exIdItem.TypeCode = optionsDict["GALRANO_ID_TYPE"].ToString();
                    // An item is added only if no item of the same ID type is already in the
                    // collection, so the first slot to name a type wins.
                    if (!ExistInIDCol(idColl, exIdItem.IDType))
                        idColl.Add(exIdItem);
                    break;
                case "External_Person_Id":
                    exIdItem = new IDItem(IDType.ExternalPatientId);
                    exIdItem.Match = GetMatch(pidOption, optionsDict[pidOption].ToString(), idColl);
                    exIdItem.Save = false;
                    exIdItem.MsgLocation = pidLocation;
                    exIdItem.ExtSystem = optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ? optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(arrOptionTrim) : optionsDict["External_System_Name"].ToString().Trim(arrOptionTrim);
                    exIdItem.TypeCode = optionsDict["EXTERNAL_ID_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, exIdItem.IDType))
                        idColl.Add(exIdItem);
                    break;
                case "Other_Id_Number":
                    exIdItem = new IDItem(IDType.OtherIDNumber);
                    exIdItem.Match = GetMatch(pidOption, optionsDict[pidOption].ToString(), idColl);
                    exIdItem.Save = false;
                    exIdItem.MsgLocation = pidLocation;
                    exIdItem.TypeCode = optionsDict["OTHER_ID_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, exIdItem.IDType))
                        idColl.Add(exIdItem);
                    break;
                case "Medical_Record_Number":
                    exIdItem = new IDItem(IDType.MedicalRecordNumber);
                    exIdItem.Match = GetMatch(pidOption, optionsDict[pidOption].ToString(), idColl);
                    exIdItem.Save = false;
                    exIdItem.MsgLocation = pidLocation;
                    exIdItem.TypeCode = optionsDict["MEDICAL_RECORD_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, exIdItem.IDType))
                        idColl.Add(exIdItem);
                    break;
            }

            // Added after the switch for each PID option that exists, including when the switch
            // added nothing.
            IDItem psIdItem = new IDItem(IDType.PracticeID);
            psIdItem.Match = false;
            psIdItem.Save = false;
            psIdItem.MsgLocation = "PID19";
            idColl.Add(psIdItem);
        }

        /// <summary>
        /// Linear scan by ID type only; location and other fields are not compared.
        /// </summary>
        private bool ExistInIDCol(IDCollection idColl, IDType idType)
        {
            foreach (IDItem idItem in idColl)
            {
                if (idItem.IDType == idType)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Converts one 2.3 PID option for clinical import agents; items are never saved, and
        /// matching and duplicate handling follow the 2.5 helper.
        /// </summary>
        private void UpgradeClinicalImport23PIDOptions(Dictionary<string, string> optionsDict, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!optionsDict.ContainsKey(pidOption)) return;

            string idType = string.Empty;
            
            string[] strArray = optionsDict[pidOption].ToString().Split(';');

            if(strArray != null)
                idType = strArray[0];
            else
                idType = optionsDict[pidOption].ToString();

            IDItem idItem;
            switch (idType)
            {
                case "Person_Id":
                    MessageBox.Show("Unable to convert \"Person_Id\" to new ID option.");
                    break;
                case "Person_Nbr":
                    idItem = new IDItem(IDType.PatientNumber);
                    // GetMatch receives the first segment, so a value like "Person_Nbr;x" is
                    // judged as Person_Nbr.
                    idItem.Match = GetMatch(pidOption, idType, idColl);
                    idItem.Save = false;
                    idItem.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, idItem.IDType))
                        idColl.Add(idItem);
                    break;
                case "External_Person_Id":
                    idItem = new IDItem(IDType.ExternalPatientId);
                    idItem.Match = GetMatch(pidOption, idType, idColl);
                    idItem.Save = false;
                    idItem.MsgLocation = pidLocation;
                    idItem.ExtSystem = optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ? optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(arrOptionTrim) : optionsDict["External_System_Name"].ToString().Trim(arrOptionTrim);
                    if (!ExistInIDCol(idColl, idItem.IDType))
                        idColl.Add(idItem);
                    break;
                case "Other_Id_Number":
                    idItem = new IDItem(IDType.OtherIDNumber);
                    idItem.Match = GetMatch(pidOption, idType, idColl);
                    idItem.Save = false;
                    idItem.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, idItem.IDType))
                        idColl.Add(idItem);
                    break;
                case "Medical_Record_Number":
                    idItem = new IDItem(IDType.MedicalRecordNumber);
                    idItem.Match = GetMatch(pidOption, idType, idColl);
                    idItem.Save = false;
                    idItem.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, idItem.IDType))
                        idColl.Add(idItem);
                    break;
                case "Other_Db_Field":
                    // The external database kind is reported and skipped for these agents.
                    MessageBox.Show("Unable to convert \"Other_Db_Field\" for clinical agent.");
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Decides whether an ID item is used for matching; the first parameter receives the PID
        /// option key, not a message location.
        /// </summary>
        private bool GetMatch(String pidLocation, String idType, IDCollection idColl)
        {
            bool match = false;
            switch(pidLocation)
            {
                // For the external ID option only a patient number or medical record number
                // matches.
                case "PID_Patient_External_Id":
                    if(idType == "Person_Nbr" || idType == "Medical_Record_Number")
                        match = true;
                    break;
                case "PID_Patient_Internal_Id":
                    // For the internal ID option any item already marked Match makes this false,
                    // so with the calls in order external, internal, alternate, an external slot
                    // of Person_Nbr (Match true) followed by an internal slot of
                    // External_Person_Id gives Match false; items kept from earlier IDSettings
                    // count too.
                    foreach(IDItem idItem in idColl)
                    {
                        if(idItem.Match == true)
                            return false;
                    }
                    // With no earlier matching item, these four kinds match when taken from the
                    // internal ID option.
                    if (idType == "Person_Nbr" || idType == "Medical_Record_Number" || idType == "External_Person_Id" || idType == "Other_Id_Number")
                        match = true;
                    break;
                // The alternate ID option and any other key never match.
                default:
                    break;
            }

            return match;
        }

        #endregion

        #region Demo Import ID Option

        /// <summary>
        /// Rebuilds import ID settings for chart-clinical agents other than charge imports,
        /// starting from an empty collection.
        /// </summary>
        private void UpgradeDemographicsImportIDOptions(Dictionary<String, String> optionsDict)
        {
            if (!optionsDict.ContainsKey("IDSettings"))
                optionsDict.Add("IDSettings", "");

            IDCollection idColl = new IDCollection(optionsDict["IDSettings"]);

            // Cleared like the export path, so only items built here are kept.
            idColl.Clear();

            string chl7Ver = "2.3";
            if (optionsDict.ContainsKey("HL7_Version"))
                chl7Ver = optionsDict["HL7_Version"];

            if (chl7Ver == "2.3")
            {
                UpgradeDemoImport23PIDOptions(optionsDict, idColl, "PID_Patient_External_Id", "PID2");
                UpgradeDemoImport23PIDOptions(optionsDict, idColl, "PID_Patient_Internal_Id", "PID3");
                UpgradeDemoImport23PIDOptions(optionsDict, idColl, "PID_Patient_Alternate_Id", "PID4");

                // Under 2.3 an external patient ID item is required: if no slot produced one, a
                // matching and saved item at PID-3 is added with the external system name.
                bool exist = false;
                foreach(IDItem idItem in idColl)
                {
                    if (idItem.IDType == IDType.ExternalPatientId)
                    {
                        exist = true;
                        break;
                    }
                }

                if (!exist)
                {
                    IDItem extIdItem = new IDItem(IDType.ExternalPatientId);
                    extIdItem.Match = true;
                    extIdItem.Save = true;
                    extIdItem.MsgLocation = "PID3";
                    extIdItem.ExtSystem = optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ? optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(arrOptionTrim) : optionsDict["External_System_Name"].ToString().Trim(arrOptionTrim);
                    idColl.Add(extIdItem);
                }

                // The practice ID item for demographics imports is saved but not matched.
                IDItem psIdItem = new IDItem(IDType.PracticeID);
                psIdItem.Match = false;
                psIdItem.Save = true;
                psIdItem.MsgLocation = "PID19";
                idColl.Add(psIdItem);
            }
            else
            {
                // Under 2.5 the fixed item set is used regardless of the PID options present.
                UpgradeDemoImport25PIDOptions(optionsDict, idColl, "PID_Patient_Internal_Id", "PID3");
            }

            optionsDict["IDSettings"] = idColl.SerializeThis();
        }

        /// <summary>
        /// Converts one 2.3 PID option for demographics imports with fixed flags: only the external
        /// patient ID matches, and all kinds but patient number are saved.
        /// </summary>
        private void UpgradeDemoImport23PIDOptions(Dictionary<string, string> optionsDict, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!optionsDict.ContainsKey(pidOption)) return;

            String idType = String.Empty;

            // No duplicate check is made here, so the same kind named in two slots gives two
            // items.
            String[] strArray = optionsDict[pidOption].ToString().Split(';');

            if (strArray != null)
                idType = strArray[0];
            else
                idType = optionsDict[pidOption].ToString();

            IDItem idItem;
            switch (idType)
            {
                case "Person_Id":
                    MessageBox.Show("Unable to convert \"Person_Id\" to new ID option.");
                    break;
                case "Person_Nbr":
                    idItem = new IDItem(IDType.PatientNumber);
                    idItem.Match = false;
                    idItem.Save = false;
                    idItem.MsgLocation = pidLocation;
                    idColl.Add(idItem);
                    break;
                case "External_Person_Id":
                    idItem = new IDItem(IDType.ExternalPatientId);
                    idItem.Match = true;
                    idItem.Save = true;
                    idItem.MsgLocation = pidLocation;
                    idItem.ExtSystem = optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ? optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(arrOptionTrim) : optionsDict["External_System_Name"].ToString().Trim(arrOptionTrim);
                    idColl.Add(idItem);
                    break;
                case "Other_Id_Number":
                    idItem = new IDItem(IDType.OtherIDNumber);
                    idItem.Match = false;
                    idItem.Save = true;
                    idItem.MsgLocation = pidLocation;
                    idColl.Add(idItem);
                    break;
                case "Medical_Record_Number":
                    idItem = new IDItem(IDType.MedicalRecordNumber);
                    idItem.Match = false;
                    idItem.Save = true;
                    idItem.MsgLocation = pidLocation;
                    idColl.Add(idItem);
                    break;
                case "Other_Db_Field":
                    idItem = new IDItem(IDType.NgExternalDb);
                    idItem.Match = false;
                    idItem.Save = true;
                    idItem.MsgLocation = pidLocation;
                    // Needs at least three semicolon segments, as in the export helper;
                    // "person;ssn" after the kind gives "person.ssn".
                    idItem.OtherDBLocation = strArray[1] + "." + strArray[2];
                    idColl.Add(idItem);
                    break;
            }
        }
        #endregion

        #region Charge Import ID Option
        /// <summary>
        /// Rebuilds import ID settings for the two charge import types; like the clinical path,
        /// existing items are kept.
        /// </summary>
        private void UpgradeChargeImportIDOptions(Dictionary<String, String> optionsDict)
        {
            if (!optionsDict.ContainsKey("IDSettings"))
                optionsDict.Add("IDSettings", "");

            IDCollection idColl = new IDCollection(optionsDict["IDSettings"]);

            string chl7Ver = "2.3";
            if (optionsDict.ContainsKey("HL7_Version"))
                chl7Ver = optionsDict["HL7_Version"];

            if (chl7Ver == "2.3")
            {
                UpgradeChargeImport23PIDOptions(optionsDict, idColl, "PID_Patient_External_Id", "PID2");
                UpgradeChargeImport23PIDOptions(optionsDict, idColl, "PID_Patient_Internal_Id", "PID3");
                UpgradeChargeImport23PIDOptions(optionsDict, idColl, "PID_Patient_Alternate_Id", "PID4");

                // Under 2.3 the practice ID item is saved but not matched.
                IDItem psIdItem = new IDItem(IDType.PracticeID);
                psIdItem.Match = false;
                psIdItem.Save = true;
                psIdItem.MsgLocation = "PID19";
                idColl.Add(psIdItem);
            }
            else
            {
                // Under 2.5 each found PID option also appends a saved practice ID item through
                // the helper.
                UpgradeChargeImport25PIDOptions(optionsDict, idColl, "PID_Patient_External_Id", "PID2");
                UpgradeChargeImport25PIDOptions(optionsDict, idColl, "PID_Patient_Internal_Id", "PID3");
                UpgradeChargeImport25PIDOptions(optionsDict, idColl, "PID_Patient_Alternate_Id", "PID4");
            }

            optionsDict["IDSettings"] = idColl.SerializeThis();
        }

        /// <summary>
        /// Same rules as the clinical 2.5 helper, except that external, other and medical record
        /// IDs are saved; the patient number is still not saved.
        /// </summary>
        private void UpgradeChargeImport25PIDOptions(Dictionary<string, string> optionsDict, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!optionsDict.ContainsKey(pidOption)) return;

            IDItem exIdItem;
            switch (optionsDict[pidOption].ToString())
            {
                case "Person_Id":
                    MessageBox.Show("Unable to convert \"Person_Id\" to new ID option.");
                    break;
                case "Person_Nbr":
                    exIdItem = new IDItem(IDType.PatientNumber);
                    exIdItem.Match = GetMatch(pidOption, optionsDict[pidOption].ToString(), idColl);
                    exIdItem.Save = false;
                    exIdItem.MsgLocation = pidLocation;
                    exIdItem.TypeCode = optionsDict["GALRANO_ID_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, exIdItem.IDType))
                        idColl.Add(exIdItem);
                    break;
                case "External_Person_Id":
                    exIdItem = new IDItem(IDType.ExternalPatientId);
                    exIdItem.Match = GetMatch(pidOption, optionsDict[pidOption].ToString(), idColl);
                    // Saving the external patient ID keeps the cross-reference for charge imports.
                    exIdItem.Save = true;
                    exIdItem.MsgLocation = pidLocation;
                    exIdItem.ExtSystem = optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ? optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(arrOptionTrim) : optionsDict["External_System_Name"].ToString().Trim(arrOptionTrim);
                    exIdItem.TypeCode = optionsDict["EXTERNAL_ID_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, exIdItem.IDType))
                        idColl.Add(exIdItem);
                    break;
                case "Other_Id_Number":
                    exIdItem = new IDItem(IDType.OtherIDNumber);
                    exIdItem.Match = GetMatch(pidOption, optionsDict[pidOption].ToString(), idColl);
                    exIdItem.Save = true;
                    exIdItem.MsgLocation = pidLocation;
                    exIdItem.TypeCode = optionsDict["OTHER_ID_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, exIdItem.IDType))
                        idColl.Add(exIdItem);
                    break;
                case "Medical_Record_Number":
                    exIdItem = new IDItem(IDType.MedicalRecordNumber);
                    exIdItem.Match = GetMatch(pidOption, optionsDict[pidOption].ToString(), idColl);
                    exIdItem.Save = true;
                    exIdItem.MsgLocation = pidLocation;
                    exIdItem.TypeCode = optionsDict["MEDICAL_RECORD_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, exIdItem.IDType))
                        idColl.Add(exIdItem);
                    break;
            }

            // Appended after the switch for each PID option that exists, as in the clinical
            // helper.
            IDItem psIdItem = new IDItem(IDType.PracticeID);
            psIdItem.Match = false;
            psIdItem.Save = true;
            psIdItem.MsgLocation = "PID19";
            idColl.Add(psIdItem);
        }

        /// <summary>
        /// Same as the clinical 2.3 helper but saves every kind except patient number, and converts
        /// the external database kind instead of reporting it.
        /// </summary>
        private void UpgradeChargeImport23PIDOptions(Dictionary<string, string> optionsDict, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!optionsDict.ContainsKey(pidOption)) return;

            string idType = string.Empty;

            string[] strArray = optionsDict[pidOption].ToString().Split(';');

            if (strArray != null)
                idType = strArray[0];
            else
                idType = optionsDict[pidOption].ToString();

            IDItem idItem;
            switch (idType)
            {
                case "Person_Id":
                    MessageBox.Show("Unable to convert \"Person_Id\" to new ID option.");
                    break;
                case "Person_Nbr":
                    idItem = new IDItem(IDType.PatientNumber);
                    idItem.Match = GetMatch(pidOption, idType, idColl);
                    idItem.Save = false;
                    idItem.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, idItem.IDType))
                        idColl.Add(idItem);
                    break;
                case "External_Person_Id":
                    idItem = new IDItem(IDType.ExternalPatientId);
                    idItem.Match = GetMatch(pidOption, idType, idColl);
                    idItem.Save = true;
                    idItem.MsgLocation = pidLocation;
                    idItem.ExtSystem = optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ? optionsDict["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(arrOptionTrim) : optionsDict["External_System_Name"].ToString().Trim(arrOptionTrim);
                    if (!ExistInIDCol(idColl, idItem.IDType))
                        idColl.Add(idItem);
                    break;
                case "Other_Id_Number":
                    idItem = new IDItem(IDType.OtherIDNumber);
                    idItem.Match = GetMatch(pidOption, idType, idColl);
                    idItem.Save = true;
                    idItem.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, idItem.IDType))
                        idColl.Add(idItem);
                    break;
                case "Medical_Record_Number":
                    idItem = new IDItem(IDType.MedicalRecordNumber);
                    idItem.Match = GetMatch(pidOption, idType, idColl);
                    idItem.Save = true;
                    idItem.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, idItem.IDType))
                        idColl.Add(idItem);
                    break;
                case "Other_Db_Field":
                    idItem = new IDItem(IDType.NgExternalDb);
                    // The external database item never matches and is added without a duplicate
                    // check.
                    idItem.Match = false;
                    idItem.Save = true;
                    idItem.MsgLocation = pidLocation;
                    idItem.OtherDBLocation = strArray[1] + "." + strArray[2];
                    idColl.Add(idItem);
                    break;
                default:
                    break;
            }
        }
        
        #endregion

        /// <summary>
        /// Only these two exact type names count as charge imports.
        /// </summary>
        private bool IsChargeImport(String agentType)
        {
            if (agentType == "HL7 Charge File Import Agent" || agentType == "HL7 Charge TCP/IP Import Agent")
                return true;
            else
                return false;
        }

        /// <summary>
        /// Picks the ID conversion: chart-clinical processing uses the charge routine for charge
        /// imports and the demographics routine otherwise; every other processing type uses the
        /// clinical routine.
        /// </summary>
        private void UpgradeImportIDOptions(Dictionary<String, String> optionsDict, String agentType, AgentBehaviorInfo.ProcessingTypeEnum processingType)
        {
            if (processingType == AgentBehaviorInfo.ProcessingTypeEnum.ChartClinical)
            {
                if (!IsChargeImport(agentType))
                {
                    UpgradeDemographicsImportIDOptions(optionsDict);
                }
                else
                {
                    UpgradeChargeImportIDOptions(optionsDict);
                }
            }
            else
            {
                // Non-chart-clinical agents keep existing ID items, since this routine does not
                // clear the collection.
                UpgradeClinicalImportIDOptions(optionsDict);
            }
        }

        /// <summary>
        /// Number of agents listed by the last LoadAgents call, that is, agents that passed the
        /// marker-option check.
        /// </summary>
        public int AgentList 
        {
            get 
            {
                return listBoxAgent.Items.Count;
            }
        }

        /// <summary>
        /// Saves the converted document to fileName after stamping the root; LoadAgents must have
        /// loaded a file first.
        /// </summary>
        public void ExportXml(String fileName)
        {
            // The root must already carry version and dateTime attributes; their values are
            // overwritten but never created.
            xmlDoc.DocumentElement.Attributes["version"].Value = Utilities.CurrentVersion;
            xmlDoc.DocumentElement.Attributes["dateTime"].Value = DateTime.Now.ToString("MM-dd-yyyy hh:mm:ss");
            // Save overwrites an existing file at fileName with the edited document.
            xmlDoc.Save(fileName);
        }
        #endregion Public Methods

        /// <summary>
        /// Disposes the designer container when called from Dispose, then lets the base control
        /// release its own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the single list box, anchored on all four sides so it resizes with the control;
        /// called from the constructor before the catalog is loaded.
        /// </summary>
        private void InitializeComponent()
        {
            this.listBoxAgent = new System.Windows.Forms.ListBox();
            this.SuspendLayout();
            // 
            // listBoxAgent
            // 
            this.listBoxAgent.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.listBoxAgent.FormattingEnabled = true;
            this.listBoxAgent.Location = new System.Drawing.Point(3, 3);
            this.listBoxAgent.Name = "listBoxAgent";
            this.listBoxAgent.Size = new System.Drawing.Size(600, 459);
            this.listBoxAgent.TabIndex = 1;
            // 
            // XMLUpgrade
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.listBoxAgent);
            this.Name = "XMLUpgrade";
            this.Size = new System.Drawing.Size(606, 462);
            this.ResumeLayout(false);
        }
    }
}
