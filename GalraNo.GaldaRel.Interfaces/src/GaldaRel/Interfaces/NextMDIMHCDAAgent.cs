/*
 * Configures an inbound, batch, XML-format CDA document import agent on the shared Rosetta import
 * base class. SetupAgent names the CDA transform and the business-logic type and creates the
 * AgentInfo. The constructor then sets default options for patient creation and update,
 * encounters, provider cross-references and document handling. The factory registers this agent as
 * IMHCDAAgent and may override these defaults from the options file afterwards.
 */
using System.Collections;
using System.IO;

using GalraNo.Epm.Components.BusinessModel;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.GaldaRel.Interfaces
{
   internal class NextMDIMHCDAAgent : NextMDIMHRosettaImportAgentBase
   {
      #region Methods

      /// <summary>
      /// Uses the inherited m_TxtLogger instead of the logwriter argument, so this agent logs to
      /// whatever writer the base class holds at this point.
      /// </summary>
      protected override void SetupAgent(string agentName, string dsnName, string userName, string password, GalraNo.Core.Logging.LogWriter logwriter) {
         {
            dtl = "GalraNo.Interfaces.DTL.CDAImport";
            bll = "GalraNo.Interfaces.BusinessLogicLayer.CDTImport";

            this.m_ImportAgent = new AgentInfo(
               agentName,
               "CDA Document Import File",
               this.m_Config,
               dsnName,
               userName,
               password,
               this.m_TxtLogger,
               AgentBehaviorInfo.DirectionEnum.Inbound,
               AgentBehaviorInfo.DTLFormatEnum.XML, //per dtl file
               AgentBehaviorInfo.ProcessingTypeEnum.Batch);
         }
      }
      #endregion Methods

      #region Constructors

      public NextMDIMHCDAAgent(string dsnName, string userName, string password, string logDirectory, string logname)
         : base("GaldaRel IMH CDA Import", dsnName, userName, password, logDirectory, logname) {            
         this.m_ImportAgent.Options["USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"] = new GalraNo.Core.NGValue("Yes");
         this.m_ImportAgent.Options["Use_Provider_Xref"] = new GalraNo.Core.NGValue("Yes");
         // The interface user id defaults to 0, unlike the document import agent.
         this.m_ImportAgent.Options["Interface_User_Id"] = new GalraNo.Core.NGValue(0);
         // Passed as a plain string; the document agent wraps the same value in PatientMatchData.
         this.m_ImportAgent.Options["PID_Patient_Internal_Id"] = new GalraNo.Core.NGValue("Person_Nbr");
         // The input folder is built with Path.Combine, so the path is correct whether or not the
         // executable folder ends in a separator.
         this.m_ImportAgent.Options["Input"] = new GalraNo.Core.NGValue(Path.Combine(GetExecutableFolder(), "Import"));
         this.m_ImportAgent.Options["CREATE_PATIENT_FOR_DEMOGRAPHICS"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["Create_Person"] = new GalraNo.Core.NGValue("Yes");
         this.m_ImportAgent.Options["Import_Patient_Insurance"] = new GalraNo.Core.NGValue("Yes");
         this.m_ImportAgent.Options["Keep_Patient_Association"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["SAVE_PATIENT_FOR_ALL_PRACTICES"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["SAVE_PV1_REF_PROV_IN_CHART"] = new GalraNo.Core.NGValue("No");
         // Built by plain concatenation, so the mapping file path is correct only if the
         // executable folder ends in a separator.
         this.m_ImportAgent.Options["Template_Mapping_File_Path"] = new GalraNo.Core.NGValue(GetExecutableFolder() + "IMH_MAPPING.xml");
         this.m_ImportAgent.Options["Update_Patient"] = new GalraNo.Core.NGValue("Yes");
         this.m_ImportAgent.Options["Use_Code_Xref_For_Allergy_Type"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["USE_EXISTING_ENCOUNTER"] = new GalraNo.Core.NGValue("Yes");
         this.m_ImportAgent.Options["Use_Keep_Duplicate_Patient_Logic"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["Use_Plan_Code"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["SAVE_ENC_ADMIT_DATE"] = new GalraNo.Core.NGValue("No");

         // The cast to object selects the object overload of NGValue, so each of these options
         // holds a null value.
         this.m_ImportAgent.Options["DefaultStyleSheetURI"] = new GalraNo.Core.NGValue((object)null);
         this.m_ImportAgent.Options["Use_Category_Name_From"] = new GalraNo.Core.NGValue((object)null);
         this.m_ImportAgent.Options["DocDSN"] = new GalraNo.Core.NGValue((object)null);
         // No default document categories; the document import agent starts with "Uncategorized".
         this.m_ImportAgent.Options["Document_Category"] = new GalraNo.Core.NGValue(new ArrayList());
         this.m_ImportAgent.Options["Document_Header_Fields"] = new GalraNo.Core.NGValue((object)null);
         this.m_ImportAgent.Options["SEND_MSH_7_FOR_CCHIT"] = new GalraNo.Core.NGValue("No");
         this.m_ImportAgent.Options["Code_Tables_External_System_Name"] = new GalraNo.Core.NGValue("CCDA");
         this.m_ImportAgent.Options["Category_ID_Option"] = new GalraNo.Core.NGValue("Ignore");
         this.m_ImportAgent.Options["HL7_MSH_Security"] = new GalraNo.Core.NGValue((object)null);
         this.m_ImportAgent.Options["Send_time_zone_info_MSH-7"] = new GalraNo.Core.NGValue("No");
      }

      #endregion Constructors

   }
}
