/*
 * Produces a personal health record document, such as a C-CDA or C32, for one person through a
 * reflectively created export agent. The constructor fills the agent's option table with fixed
 * defaults, and SetupAgent builds the agent description that table belongs to. Each RunAgent call
 * first writes the enterprise, the practice and an external system name into the same option
 * table. It then creates and starts a business logic agent from that table, generates the document
 * from the request XML, logs any error and stops the agent. GetExternalSystemName resolves the
 * practice's external system through three chained database lookups, and a subclass swaps only the
 * document format.
 */
using System;
using System.Collections;
using System.Data;
using System.Text;
using System.IO;
using System.Reflection;
using System.Xml.XPath;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.XAgent;
using GalraNo.Core;
using GalraNo.Core.Common;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Core.Security.Authorization;
using GalraNo.Data.Databases.Generic;
using GalraNo.Data;

namespace GalraNo.GaldaRel.Interfaces
{
   /// <summary>
   /// Export agent that fixes its option defaults at construction and refreshes the per-request
   /// options on every RunAgent call, so options set by one call stay in the shared table until the
   /// next call overwrites them.
   /// </summary>
   internal class NextMDPHRAgent : PHRAgentProxyBase
    {
        /// <summary>
        /// Kept so GetExternalSystemName can open its own database connection with the same
        /// credentials the base class receives.
        /// </summary>
        string m_DSNName;
        string m_UserName;
        string m_Password;

        /// <summary>
        /// The body writes into m_ImportAgent.Options, so m_ImportAgent must already exist when it
        /// runs; SetupAgent below is the override that creates it.
        /// </summary>
        public NextMDPHRAgent(string dsnName, string userName, string password, string logDirectory, string logname)
            : base("GaldaRel PHR Import", dsnName, userName, password, logDirectory, logname)
        {
            m_DSNName = dsnName;
            m_UserName = userName;
            m_Password = password;
            // Option values are stored exactly as written, so a spelling such as "No", "no", "Yes"
            // or "TRUE" should change only together with the code that reads that option.
            m_ImportAgent.Options["Trim_Medical_Record_Numbers"] = new NGValue("No");
            m_ImportAgent.Options["Format_Phone_And_Zip_For_Export"] = new NGValue("No");
            m_ImportAgent.Options["Use_Plan_Code"] = new NGValue("No");
            m_ImportAgent.Options["Enc_Export_Patient_Diagnosis"] = new NGValue("Yes");
            m_ImportAgent.Options["Enc_User_Defined1_In_Pv1"] = new NGValue("No");
            m_ImportAgent.Options["MedicalSummary_Format"] = new NGValue("C32");
            m_ImportAgent.Options["Use_Code_Xref"] = new NGValue("Yes");
            m_ImportAgent.Options["Send_Department_Code"] = new NGValue("No");
            m_ImportAgent.Options["Export_Billable_Encounter"] = new NGValue("Ignore");
            m_ImportAgent.Options["Export_Changed_By_Interface"] = new NGValue("No");
            m_ImportAgent.Options["Use_Specialty_Xref"] = new NGValue("No");
            m_ImportAgent.Options["SEND_ENC_BILLABLETIMESTAMP"] = new NGValue("No");
            m_ImportAgent.Options["Enc_Export_Charges"] = new NGValue("No");
            m_ImportAgent.Options["Use_Encounter_Xref"] = new NGValue("Yes");
            // Numeric settings such as this timeout and Interface_User_Id are stored as strings,
            // not numbers.
            m_ImportAgent.Options["Database_Query_Timeout"] = new NGValue("15");
            m_ImportAgent.Options["Export_Patient_Encounter"] = new NGValue("No");
            m_ImportAgent.Options["Export_Ins_From_Person_Payer"] = new NGValue("Yes");
            m_ImportAgent.Options["Interface_User_Id"] = new NGValue("-50");
            m_ImportAgent.Options["SEND_ENC_NBR"] = new NGValue("No");
            m_ImportAgent.Options["Use_PracId_As_Org_Name_For_MRN"] = new NGValue("No");
            m_ImportAgent.Options["Export_Clinical_Encounter"] = new NGValue("Ignore");
            m_ImportAgent.Options["Use_Location_Xref"] = new NGValue("Yes");
            m_ImportAgent.Options["Skip_Message_On_Unhandled_Error"] = new NGValue("No");
            m_ImportAgent.Options["Use_NPI_As_Provider_Id"] = new NGValue("No");
            m_ImportAgent.Options["Use_Employer_Xref"] = new NGValue("Yes");
            m_ImportAgent.Options["Use_Provider_Xref"] = new NGValue("Yes");
            m_ImportAgent.Options["Always_Send_Diagnosis_Type"] = new NGValue("No");
            // A null value here is distinct from the DBNull.Value used for the "_To_Send" options
            // below.
            m_ImportAgent.Options["Agent_Patient_Matching_Criteria"] = new NGValue((object)null);
            m_ImportAgent.Options["Practice_Options"] = new NGValue("CrossReference");
            m_ImportAgent.Options["Trim_Patient_Id_Numbers"] = new NGValue("Yes");
            m_ImportAgent.Options["Use_Code_Xref_For_Allergy_Type"] = new NGValue("No");
            m_ImportAgent.Options["Use_Person_Xref"] = new NGValue("Yes");
            m_ImportAgent.Options["Send_ICD9"] = new NGValue("No");
            m_ImportAgent.Options["DefaultStyleSheetURI"] = new NGValue((object)null);
            // Only a starting value: every RunAgent call overwrites External_System_Name before
            // the agent is created.
            m_ImportAgent.Options["External_System_Name"] = new NGValue("Orchard");
            m_ImportAgent.Options["Use_Resources_Xref"] = new NGValue("Yes");
            m_ImportAgent.Options["Validate_Files"] = new NGValue("No");
            m_ImportAgent.Options["Use_Payor_Code_Xref"] = new NGValue("Yes");
            m_ImportAgent.Options["Dump_Input"] = new NGValue("Yes");
            m_ImportAgent.Options["Use_Mstr_List_Xref"] = new NGValue("Yes");
            m_ImportAgent.Options["Use_Events_Xref"] = new NGValue("Yes");
            m_ImportAgent.Options["Use_GalraNoOid_for_Default_Practice_ExternalId"] = new NGValue("Yes");
            m_ImportAgent.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            m_ImportAgent.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = new NGValue("No");
            m_ImportAgent.Options["SEND_ACCOUNT_NBR"] = new NGValue("No");
            m_ImportAgent.Options["Export_Patient_Insurance"] = new NGValue("Yes");
            m_ImportAgent.Options["Initialize"] = new NGValue("Yes");
            // Enterprise, practice, location and systems filters start as DBNull.Value, while
            // Provider_To_Send and Payer_To_Send further down start as empty ArrayLists.
            m_ImportAgent.Options["Enterprise_To_Send"] = new NGValue(DBNull.Value);
            m_ImportAgent.Options["Practice_To_Send"] = new NGValue(DBNull.Value);
            m_ImportAgent.Options["Location_To_Send"] = new NGValue(DBNull.Value);
            m_ImportAgent.Options["Systems_To_Send"] = new NGValue(DBNull.Value);
            m_ImportAgent.Options["Time_Zone"] = new NGValue("Default Behavior");
            m_ImportAgent.Options["SEND_FINCLASS_IN_PV120"] = new NGValue("No");
            m_ImportAgent.Options["Send_Ext_With_Phone_Num"] = new NGValue("No");
            m_ImportAgent.Options["External_System_Name_To_Xref_Patient_Id"] = new NGValue((object)null);
            m_ImportAgent.Options["Export_Patient_Insurance"] = new NGValue("Yes");
            // An opaque encoded value that this class only stores; nothing here builds or reads
            // it.
            m_ImportAgent.Options["IDSettings"] = new NGValue(@"/wEy4QUAAQAAAP////8BAAAAAAAAAAwCAAAAVE5leHRHZW4uSW50ZXJmYWNlcy5Sb3NldHRhTWdyLCBWZXJzaW9uPTUuNi4yLjQsIEN1bHR1cmU9bmV1dHJhbCwgUHVibGljS2V5VG9rZW49bnVsbAUBAAAANE5leHRHZW4uSW50ZXJmYWNlcy5Sb3NldHRhTWdyLklET3B0aW9ucy5JRENvbGxlY3Rpb24DAAAADUxpc3RgMStfaXRlbXMMTGlzdGAxK19zaXplD0xpc3RgMStfdmVyc2lvbgQAADBOZXh0R2VuLkludGVyZmFjZXMuUm9zZXR0YU1nci5JRE9wdGlvbnMuSURJdGVtW10CAAAACAgCAAAACQMAAAACAAAAAwAAAAcDAAAAAAEAAAAEAAAABC5OZXh0R2VuLkludGVyZmFjZXMuUm9zZXR0YU1nci5JRE9wdGlvbnMuSURJdGVtAgAAAAkEAAAACQUAAAANAgUEAAAALk5leHRHZW4uSW50ZXJmYWNlcy5Sb3NldHRhTWdyLklET3B0aW9ucy5JREl0ZW0LAAAABmlEVHlwZQttc2dMb2NhdGlvbgVtYXRjaARzYXZlCXNlbmRFbXB0eQh0eXBlQ29kZQlhdXRob3JpdHkLYXV0aG9yaXR5SUQNYXV0aG9yaXR5VHlwZQlleHRTeXN0ZW0Pb3RoZXJEQkxvY2F0aW9uBAEAAAABAQEBAQEuTmV4dEdlbi5JbnRlcmZhY2VzLlJvc2V0dGFNZ3IuSURPcHRpb25zLklEVHlwZQIAAAABAQECAAAABfr///8uTmV4dEdlbi5JbnRlcmZhY2VzLlJvc2V0dGFNZ3IuSURPcHRpb25zLklEVHlwZQEAAAAHdmFsdWVfXwAIAgAAAAAAAAAGBwAAAARQSUQzAQAACgoKCgoKAQUAAAAEAAAAAfj////6////AwAAAAYJAAAABVBJRDE5AAAACgoKCgoKCw==");
            m_ImportAgent.Options["External_System_To_Xref_Encounter_Id"] = new NGValue((object)null);
            m_ImportAgent.Options["Write_To_Exception_Folder"] = new NGValue("no");
            m_ImportAgent.Options["Use_Ext_Id_From_System"] = new NGValue((object)null);
            // The Code_Set_For_ options hold code system identifiers as plain strings that this
            // class passes on without interpreting them.
            m_ImportAgent.Options["Code_Set_For_Abnormal_Result_Flag"] = new NGValue("2.16.840.1.113883.5.83");
            m_ImportAgent.Options["Code_Set_For_Confidentiality"] = new NGValue("2.16.840.1.113883.1.11.16926");
            m_ImportAgent.Options["Code_Set_For_Allergy_Ingredient"] = new NGValue("2.16.840.1.113883.4.9");
            m_ImportAgent.Options["Code_Set_For_Allergy_Severity"] = new NGValue("2.16.840.1.113883.6.96");
            m_ImportAgent.Options["Code_Set_For_Country"] = new NGValue("ISO 3166");
            m_ImportAgent.Options["Code_Set_For_Ethnicity"] = new NGValue("2.16.840.1.113883.1.11.14914");
            m_ImportAgent.Options["Code_Set_For_Gender"] = new NGValue("2.16.840.1.113883.1.11.1");
            m_ImportAgent.Options["Code_Set_For_Insurance_Relation"] = new NGValue("2.16.840.1.113883.1.11.19809");
            m_ImportAgent.Options["Code_Set_For_Insurance_Type"] = new NGValue("2.16.840.1.113883.5.4");
            m_ImportAgent.Options["Code_Set_For_Language"] = new NGValue("2.16.840.1.113883.1.11.11526");
            m_ImportAgent.Options["Code_Set_For_Marital_Status"] = new NGValue("2.16.840.1.113883.1.11.12212");
            m_ImportAgent.Options["Code_Set_For_Prescription_Type"] = new NGValue("2.16.840.1.113883.6.96");
            m_ImportAgent.Options["Code_Set_For_Race"] = new NGValue("2.16.840.1.113883.1.11.14914");
            // Assigning a key a second time replaces its value, so Code_Set_For_Ethnicity ends
            // with this value and not the one set a few lines above.
            m_ImportAgent.Options["Code_Set_For_Ethnicity"] = new NGValue("2.16.840.1.113883.1.11.15836");
            m_ImportAgent.Options["Code_Set_For_Religion"] = new NGValue("2.16.840.1.113883.1.11.19185");
            m_ImportAgent.Options["Code_Set_For_Family_Relation"] = new NGValue("2.16.840.1.113883.1.11.19579");
            m_ImportAgent.Options["Code_Set_For_Route_Of_Administration"] = new NGValue("2.16.840.1.113883.3.26.1.1.1");
            m_ImportAgent.Options["Code_Set_For_Diagnosis_Clinical_Status"] = new NGValue("2.16.840.1.113883.1.11.16926");
            // Document_Format is assigned again further down, and that later value, "C-CDA", is
            // the one in effect when this constructor finishes.
            m_ImportAgent.Options["Document_Format"] = new NGValue("C32 v2.5");
            m_ImportAgent.Options["SEND_MSH_7_FOR_CCHIT"] = new NGValue("No");
            m_ImportAgent.Options["Provider_ID_Option"] = new NGValue("Provider GUID");
            m_ImportAgent.Options["Code_Set_For_Form_Dosage_Form_Code"] = new NGValue("TRUE");
            m_ImportAgent.Options["Include_Warning_In_CCD"] = new NGValue("TRUE");
            m_ImportAgent.Options["Code_Tables_External_System_Name"] = new NGValue("CCDA");
            m_ImportAgent.Options["Mstr_lists_External_System_Name"] = new NGValue("CCDA");
            // Replaces the earlier Document_Format value; NextMDPHRCDSCAgent replaces it once more
            // after this constructor returns.
            m_ImportAgent.Options["Document_Format"] = new NGValue("C-CDA");
            m_ImportAgent.Options["Format_Code"] = new NGValue("C-CDA");
            m_ImportAgent.Options["MU2"] = new NGValue("TRUE");
            m_ImportAgent.Options["Collect_HQM_VitalSigns"] = new NGValue("FALSE");
            m_ImportAgent.Options["Encounter_Id_Xref"] = new NGValue("Internal Encounter ID");
            // Each provider and payer filter gets a new empty list, so no two agents share a list
            // instance.
            m_ImportAgent.Options["Provider_To_Send"] = new NGValue(new System.Collections.ArrayList());
            m_ImportAgent.Options["Payer_To_Send"] = new NGValue(new System.Collections.ArrayList());
            m_ImportAgent.Options["Include_Sensitive_Data"]=new NGValue("No");
            m_ImportAgent.Options["Enable_Agent_Activity_Serialization"] = new NGValue("No");
            m_ImportAgent.Options["Code_Set_For_Claim_Type"] = new NGValue("Claim Type/Claim Filing Indicator Code");
        }

        /// <summary>
        /// Creates the agent description whose Options table the constructor and RunAgent fill,
        /// marking it as outbound, XML-formatted and batch-processed.
        /// </summary>
        protected override void SetupAgent(string agentName, string dsnName, string userName, string password, LogWriter logwriter)
        {
            // dtl and bll are type-name strings that RunAgent later hands to
            // AgentFactory.CreateAgent.
            dtl = "GalraNo.Interfaces.DTL.CDAExport";
            bll = "GalraNo.Interfaces.BusinessLogicLayer.CDTExport";
            m_ImportAgent = new AgentInfo(agentName, "CCD Export Webservice", agentOptions, dsnName, userName, password, m_TxtLogger,
                AgentBehaviorInfo.DirectionEnum.Outbound,
                AgentBehaviorInfo.DTLFormatEnum.XML,
                AgentBehaviorInfo.ProcessingTypeEnum.Batch);
        }

        /// <summary>
        /// Overwrites the enterprise, practice and external system options before creating the
        /// agent, so these values take effect for the agent built in this call.
        /// </summary>
        public override void RunAgent(string RawData, string enterpriseId, string practiceId, out string document, out string error, string requestParam = null)
        {
            // Stays empty and is passed to GenerateCCDA as its parameters value, which
            // GenerateCCDA replaces with PHRRequest/Id when the request has one.
            string xmlDate = string.Empty;
            document = string.Empty;
            m_ImportAgent.Options["Enterprise_Id"] = new NGValue(enterpriseId); 
            m_ImportAgent.Options["Practice_Id"] = new NGValue(practiceId);
            // An empty lookup result, from any failed step in GetExternalSystemName, falls back to
            // "Orchard". For example, a practice with no nx_practice_id row gets "Orchard".
            string ex = GetExternalSystemName(practiceId);
            if (string.IsNullOrEmpty(ex))
            {
                    m_ImportAgent.Options["External_System_Name"] = new NGValue("Orchard");
            }
            else
            {
                m_ImportAgent.Options["External_System_Name"] = new NGValue(ex); 
            }
            // Finds a static non-public CreateAgent by its exact parameter types. If no method
            // matches, GetMethod returns null and the Invoke below throws.
            MethodInfo agentCreator = typeof(AgentFactory).GetMethod("CreateAgent", BindingFlags.Static |
              BindingFlags.NonPublic, null, new Type[] { 
                typeof(string), 
                typeof(string), 
                typeof(IQueueEntryNotifier),
                typeof(ITransportProvider),
                typeof(AgentInfo)
              }, null);

            // Passes this instance as both the queue entry notifier and the transport provider, so
            // it must be assignable to both interfaces or Invoke throws.
            var agent = (IBusinessLogicLayer)agentCreator.Invoke(null, new object[] { bll, dtl, this, this, m_ImportAgent});
            agent.Start();

            // The error text comes back through the out parameter and does not stop the run; it is
            // logged together with the full request data.
            GenerateCCDA(RawData, xmlDate, out document, out error, requestParam);
            if (!string.IsNullOrEmpty(error))
            {
                Logger.Error(m_TxtLogger, string.Format("Error occured while generating PHR document: {0}\r\nRequest data: {1}", error, RawData));
            }

            // Stop runs only after GenerateCCDA has returned.
            agent.Stop();
        }

        /// <summary>
        /// Same run, with the error text dropped; the other overload still logs any error.
        /// </summary>
        public override void  RunAgent(string RawData, string enterpriseId, string practiceId, out string document)
        {
            string error;
            RunAgent(RawData, enterpriseId, practiceId, out  document, out error);
        }

        /// <summary>
        /// Reads PersonID from the request XML and passes parameters through unchanged. A missing
        /// PersonID node makes SelectSingleNode return null, so the .Value access throws out of
        /// this method. The result is whatever GenerateDocument returns.
        /// </summary>
        public bool GenerateHITSPC32(string rawData, string parameters, out string document, out string error, string requestParam = null)
        {
            // Encoding.UTF8.GetBytes throws for a null rawData, and XPathDocument throws on input
            // that is not well-formed XML.
            using (var stream = new MemoryStream(Encoding.UTF8.GetBytes(rawData)))
            {
                var doc = new XPathDocument(stream);
                var nav = doc.CreateNavigator();
                string personId = nav.SelectSingleNode("PHRRequest/PersonID").Value.ToString();
                return GenerateDocument(personId, Purpose.HITSPC32, parameters, m_TxtLogger, out document, out error, requestParam);
            }
        }

        /// <summary>
        /// Like GenerateHITSPC32, but it lets PHRRequest/Id, when present, replace the incoming
        /// parameters before generating with Purpose.CCDA.
        /// </summary>
        public bool GenerateCCDA(string rawData, string parameters, out string document, out string error, string requestParam = null)
        {
            using (var stream = new MemoryStream(Encoding.UTF8.GetBytes(rawData)))
            {
                var doc = new XPathDocument(stream);
                var nav = doc.CreateNavigator();
                string personId = nav.SelectSingleNode("PHRRequest/PersonID").Value.ToString();
                // A missing Id node makes .Value throw a NullReferenceException, which the empty
                // catch absorbs so that parameters keeps its incoming value. PersonID above has no
                // such guard and is required.
                try
                {
                    parameters = nav.SelectSingleNode("PHRRequest/Id").Value.ToString();
                }
                catch
                {
                }
                return GenerateDocument(personId, Purpose.CCDA, parameters, m_TxtLogger, out document, out error, requestParam);
            }
        }

        /// <summary>
        /// Chains three single-value queries: practice_id to nx_practice_id, then to the GALDAREL
        /// "PHR External Sys" option value, then to external_system_name. A null at any step
        /// returns an empty string.
        /// </summary>
        protected string GetExternalSystemName(string practiceId)
        {
            string externalSystemName = string.Empty;
            // The using block disposes the client on every return path, including the early
            // returns.
            using (DatabaseClient smart = new DatabaseClient(InstanceMgr.ProcessInstance, m_DSNName, m_UserName, m_Password))
            {
                var externalSystemIdQuery = @"select nx_practice_id from brilelix_practices where practice_id = @practice_id";
                SmartValue uniqueId = smart.ExecuteSmartValue(externalSystemIdQuery, new SmartParam("@practice_id", practiceId));
                if (uniqueId.IsNull)
                    return string.Empty;

                // The configuration option is keyed by instance_name, which holds the
                // nx_practice_id found by the first query.
                externalSystemIdQuery = "SELECT option_value FROM configuration_options WHERE app_name = 'GALDAREL' and key_name = 'PHR External Sys' and instance_name = @nx_practice_id";
                uniqueId = smart.ExecuteSmartValue(externalSystemIdQuery, new SmartParam("@nx_practice_id", uniqueId.GetString()));

                if (uniqueId.IsNull)
                    return string.Empty;

                // The option value from the previous query is used as the external_system_id to
                // look up.
                externalSystemIdQuery = "SELECT external_system_name FROM external_system WHERE external_system_id = @Id";
                uniqueId = smart.ExecuteSmartValue(externalSystemIdQuery, new SmartParam("@Id", uniqueId.GetString()));

                if (uniqueId.IsNull)
                    return string.Empty;

                externalSystemName = uniqueId.GetString();

            }
            return externalSystemName;
        }

    }

     /// <summary>
     /// Subclass whose constructor runs after the base constructor, so its assignments replace the
     /// base defaults. Here Document_Format becomes "C32 CDSC" instead of "C-CDA", and
     /// Validate_Files is set to "No" again.
     /// </summary>
     internal class NextMDPHRCDSCAgent : NextMDPHRAgent
    {
        public NextMDPHRCDSCAgent(string dsnName, string userName, string password, string logDirectory, string logname)
            : base(dsnName, userName, password, logDirectory, logname)
        {
            m_ImportAgent.Options["Document_Format"] = new NGValue("C32 CDSC");
            m_ImportAgent.Options["Validate_Files"] = new NGValue("No");
        }
    }
}
