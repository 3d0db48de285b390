/*
 * Configures an inbound, batch, XML-format HL7 document import agent on top of the shared Rosetta
 * import base class. SetupAgent names the data-transform and business-logic types and creates the
 * AgentInfo. The constructor then fills that agent's option table with defaults for folders,
 * identifier types, HL7 header fields, workflow and document categories. It relies on
 * m_ImportAgent already existing when the base constructor returns. The factory registers this
 * agent as IMHDocumentAgent and may then override any of these defaults from the options file.
 */
using System;
using System.Collections;
using GalraNo.Epm.Components.BusinessModel;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.GaldaRel.Interfaces
{
   internal class NextMDIMDocImportAgent : NextMDIMHRosettaImportAgentBase
   {
      #region Methods

      /// <summary>
      /// Pairs the HL7 import transform with the same business-logic type the CDA agent uses. The
      /// AgentInfo here gets the logwriter argument, whereas the CDA agent passes its m_TxtLogger
      /// field.
      /// </summary>
      protected override void SetupAgent(string agentName, string dsnName, string userName, string password, GalraNo.Core.Logging.LogWriter logwriter) {
         {
            this.dtl = "GalraNo.Interfaces.DTL.HL7Import";
            this.bll = "GalraNo.Interfaces.BusinessLogicLayer.CDTImport";
            // The second argument is the agent's description; the last three fix it as inbound,
            // XML-formatted and batch-processed.
            this.m_ImportAgent = new AgentInfo(
               agentName,
               "HL7 Document Import File",
               this.m_Config,
               dsnName,
               userName,
               password,
               logwriter,
               AgentBehaviorInfo.DirectionEnum.Inbound,
               AgentBehaviorInfo.DTLFormatEnum.XML, //per dtl file
               AgentBehaviorInfo.ProcessingTypeEnum.Batch);
         }
      }
      #endregion Methods

      #region Constructors

      public NextMDIMDocImportAgent(string dsnName, string userName, string password, string logDirectory, string logFileName)
         : base("GaldaRel IMH Document Import", dsnName, userName, password, logDirectory, logFileName) {
         // Archive and Input are folders named "Processed" and "Input", built by appending to the
         // executable folder returned by the base class.
         this.m_ImportAgent.Options["Archive"] = new GalraNo.Core.NGValue(GetExecutableFolder() + "Processed");
         this.m_ImportAgent.Options["Input"] = new GalraNo.Core.NGValue(GetExecutableFolder() + "Input");
         // The same numeric user id is used here and for Backup_User_To_Notify below; the CDA
         // agent uses 0 for its user id.
         this.m_ImportAgent.Options["Interface_User_Id"] = new GalraNo.Core.NGValue(-100);
         this.m_ImportAgent.Options["USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"] = new GalraNo.Core.NGValue("Yes");
         this.m_ImportAgent.Options["Backup_User_To_Notify"] = new GalraNo.Core.NGValue(-100);
         this.m_ImportAgent.Options["Use_Category_Name_From"] = new GalraNo.Core.NGValue("Ini");
         // The cast to object picks the object-taking NGValue constructor, so the option holds a
         // null value rather than failing overload resolution.
         this.m_ImportAgent.Options["DocDSN"] = new GalraNo.Core.NGValue((object)null);
         // Documents default to a single category, "Uncategorized"; the CDA agent starts with an
         // empty list.
         this.m_ImportAgent.Options["Document_Category"] = new GalraNo.Core.NGValue(new ArrayList(new String[] { "Uncategorized" }));
         // An empty list rather than null, so code that enumerates header fields finds no entries
         // instead of a missing value.
         this.m_ImportAgent.Options["Document_Header_Fields"] = new GalraNo.Core.NGValue(new ArrayList(new String[] { }));
         this.m_ImportAgent.Options["Export_All_Caps"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["EXTERNAL_ID_TYPE"] = new GalraNo.Core.NGValue("EID");
         this.m_ImportAgent.Options["External_System_Name_To_Xref_Patient_Id"] = new GalraNo.Core.NGValue((object)null);
         this.m_ImportAgent.Options["HL7_Version"] = new GalraNo.Core.NGValue("2.3");
         this.m_ImportAgent.Options["ImageDSN"] = new GalraNo.Core.NGValue((object)null);
         this.m_ImportAgent.Options["LoadDataToTemplate"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["Match_And_Commit_Results"] = new GalraNo.Core.NGValue("Yes");
         this.m_ImportAgent.Options["MEDICAL_RECORD_TYPE"] = new GalraNo.Core.NGValue("MRN");
         this.m_ImportAgent.Options["Move_Processed_ObsRes_File"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["GalraNo_File_Type"] = new GalraNo.Core.NGValue("Document");
         this.m_ImportAgent.Options["GALRANO_ID_TYPE"] = new GalraNo.Core.NGValue("NGID");
         this.m_ImportAgent.Options["GalraNo_Workflow_Todo_Category"] = new GalraNo.Core.NGValue("GaldaRel Miscellaneous");
         this.m_ImportAgent.Options["OTHER_ID_TYPE"] = new GalraNo.Core.NGValue("OTHERID");
         this.m_ImportAgent.Options["Patient_Class"] = new GalraNo.Core.NGValue("O");
         this.m_ImportAgent.Options["Processing_Id"] = new GalraNo.Core.NGValue("P");
         this.m_ImportAgent.Options["Receiving_Application"] = new GalraNo.Core.NGValue("Billing System");
         this.m_ImportAgent.Options["Receiving_Facility"] = new GalraNo.Core.NGValue("Billing System");
         this.m_ImportAgent.Options["Sending_Application"] = new GalraNo.Core.NGValue("GalraNo Rosetta");
         this.m_ImportAgent.Options["Sending_Facility"] = new GalraNo.Core.NGValue("GalraNo Clinic");
         // A placeholder template with four named fields, all left empty by default.
         this.m_ImportAgent.Options["Template_Fields"] = new GalraNo.Core.NGValue("{[ExtSystemName=]}{[ObsValue=]}{[Description=]}{[EncounterDate=]}");
         this.m_ImportAgent.Options["Use_Ext_Id_From_System"] = new GalraNo.Core.NGValue((object)null);
         this.m_ImportAgent.Options["Use_HL7_Batch_Protocol"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["Use_Description_Name_From"] = new GalraNo.Core.NGValue("Message");
         // Stored as a parsed PatientMatchData value here, while the CDA agent stores the same
         // option as the plain string "Person_Nbr".
         this.m_ImportAgent.Options["PID_Patient_Internal_Id"] = new GalraNo.Core.NGValue(PatientMatchData.FromString("Person_Nbr"));
         this.m_ImportAgent.Options["USE_EXISTING_ENCOUNTER"] = new GalraNo.Core.NGValue("Yes");
         this.m_ImportAgent.Options["Update_Ordering_Provider_Workflow"] = new GalraNo.Core.NGValue("Yes");
         this.m_ImportAgent.Options["Update_Order_Creator_Workflow"] = new GalraNo.Core.NGValue("Yes");
         this.m_ImportAgent.Options["Update_Workflow_Group"] = new GalraNo.Core.NGValue("Yes");
         this.m_ImportAgent.Options["Workflow_Subject"] = new GalraNo.Core.NGValue("IMH Form Imported");
         this.m_ImportAgent.Options["Code_Tables_External_System_Name"] = new GalraNo.Core.NGValue("CCDA");
         this.m_ImportAgent.Options["Category_ID_Option"] = new GalraNo.Core.NGValue("Ignore");
         // The parameterless NGValue gives an option that exists but has no set value; several of
         // the message-header options below use it the same way.
         this.m_ImportAgent.Options["HL7_MSH_Security"] = new GalraNo.Core.NGValue();
         this.m_ImportAgent.Options["SEND_MSH_7_FOR_CCHIT"] = new GalraNo.Core.NGValue("No");

         this.m_ImportAgent.Options["Send_time_zone_info_MSH-7"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["Sending_Application_Universal_ID"] = new GalraNo.Core.NGValue();
         this.m_ImportAgent.Options["PRACTICE_ID_TYPE"] = new GalraNo.Core.NGValue();
         this.m_ImportAgent.Options["Receiving_Application_Universal_ID"] = new GalraNo.Core.NGValue();
         this.m_ImportAgent.Options["ACCEPT_ACK_TYPE"] = new GalraNo.Core.NGValue();
         this.m_ImportAgent.Options["APPLICATION_ACK_TYPE"] = new GalraNo.Core.NGValue();
         this.m_ImportAgent.Options["Receiving_Facility_Universal_ID"] = new GalraNo.Core.NGValue();
         // Only the type of the receiving facility's universal id gets a default; the id itself is
         // left empty above.
         this.m_ImportAgent.Options["Receiving_Facility_Universal_ID_Type"] = new GalraNo.Core.NGValue("ISO");
         this.m_ImportAgent.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = new GalraNo.Core.NGValue("No");
      }

      #endregion Constructors

   }
}
