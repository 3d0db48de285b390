using System;
using System.Collections;
using System.Text.RegularExpressions;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.GaldaRel.Interfaces {
    #region RosettaImportAgent CLASS
    /// <summary>
    /// Fills in the default import options after the base constructor has created m_ImportAgent. A
    /// subclass can override any of these through SetOption once construction is done.
    /// </summary>
    internal abstract class NextMDIMHRosettaImportAgentBase : NextMDIMHInterfaceAgentBase
    {

        #region public NextMDIMHInterfaceAgent
        /// <summary>
        /// The constructor for this class.
        /// </summary>
        public NextMDIMHRosettaImportAgentBase(string agentName, string dsnName, string userName, string password, string logdirectory, string logName)
            : base(agentName, dsnName, userName, password, logdirectory, logName)
        {            
            /*******************************
             * AGENT OPTIONS
             *
             * Configures the behavior of this interface.
             * */

            m_ImportAgent.Options["ACK_Check_Sleep_Time"] = new NGValue(400);

            // Allergie matching criteria
            m_ImportAgent.Options["Allergy_Match_Criteria"] = new NGValue("{[Code]}");

            // Send positive ack's even for errors?
            m_ImportAgent.Options["Always_Send_Positive_ACK"] = new NGValue("No");

            // How long to wait for database queries to return
            m_ImportAgent.Options["Database_Query_Timeout"] = new NGValue(15);

            // Create a new visit if the existing visit is locked
            m_ImportAgent.Options["Document_Import_Create_New_Visit"] = new NGValue("No");


            // Yes/No values here are strings, and case varies between entries ("yes", "no",
            // "Yes"). Keep each value in the form the engine already receives for that key.
            m_ImportAgent.Options["Dump_Input"] = new NGValue("Yes");


            m_ImportAgent.Options["Encounter_Billable_Ind"] = new NGValue("No");


            m_ImportAgent.Options["Encounter_Clinical_Ind"] = new NGValue("Yes");


            // A list value, unlike the text-list form "{[Code]}" used for the allergy criteria.
            m_ImportAgent.Options["Encounter_Match_Criteria"] = new NGValue(new ArrayList(new String[] { "provider_id" }));
            // A comma-separated list of SQLSTATE codes, kept as a single string.
            m_ImportAgent.Options["ErrorStateCodes"] = new NGValue("08001,08002,08003,08004,08007,08S01,22001,37000,42000,S0002,S0022,S100");



            m_ImportAgent.Options["Exp_Thread_Sleep_Time"] = new NGValue(3000);


            m_ImportAgent.Options["EXPORT_IDLIST_OTHER_ID_TYPE"] = new NGValue("No");

            m_ImportAgent.Options["External_System_Name"] = new NGValue("Orchard");

            m_ImportAgent.Options["Lock_New_Visit"] = new NGValue("No");

            m_ImportAgent.Options["Log_Transaction_Info"] = new NGValue("No");

            m_ImportAgent.Options["Pad_Medical_Record_Numbers"] = new NGValue("No");



            m_ImportAgent.Options["PID_Patient_Internal_Id2"] = new NGValue("Ignore");
            m_ImportAgent.Options["PID_Patient_Internal_Id3"] = new NGValue("Ignore");
            m_ImportAgent.Options["PID_Patient_Internal_Id4"] = new NGValue("Ignore");
            m_ImportAgent.Options["PID_Patient_Internal_IdType"] = new NGValue("EID");
            m_ImportAgent.Options["PID_Patient_Internal_IdType2"] = new NGValue("MRN");
            m_ImportAgent.Options["PID_Patient_Internal_IdType3"] = new NGValue("NGID");
            m_ImportAgent.Options["PID_Patient_Internal_IdType4"] = new NGValue("OTHERID");



            m_ImportAgent.Options["Practice_Id_Location"] = new NGValue("{[MSH/SendingFacility/ID]}");

            m_ImportAgent.Options["Practice_Options"] = new NGValue("DefaultPractice");




            m_ImportAgent.Options["Save_Individual_Person_Payer"] = new NGValue("Yes");

            m_ImportAgent.Options["Send_ACK_Event_Type"] = new NGValue("No");


            m_ImportAgent.Options["Send_HL7_25_ERR_Segment"] = new NGValue("No");

            m_ImportAgent.Options["Send_MFK_ACK"] = new NGValue("No");

            m_ImportAgent.Options["Show_Error_Dialog"] = new NGValue("No");

            m_ImportAgent.Options["Use_Code_Xref"] = new NGValue("Yes");

            m_ImportAgent.Options["Use_Employer_Xref"] = new NGValue("Yes");

            m_ImportAgent.Options["Use_Encounter_Xref"] = new NGValue("Yes");

            m_ImportAgent.Options["Use_Location_Xref"] = new NGValue("Yes");

            m_ImportAgent.Options["Use_Mstr_List_Xref"] = new NGValue("Yes");




            m_ImportAgent.Options["Use_NPI_As_Provider_Id"] = new NGValue("No");

            m_ImportAgent.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");

            m_ImportAgent.Options["Use_Payor_Code_Xref"] = new NGValue("Yes");


            m_ImportAgent.Options["Use_Person_Xref"] = new NGValue("Yes");

            m_ImportAgent.Options["Use_Resources_Xref"] = new NGValue("Yes");

            m_ImportAgent.Options["Use_Specialty_Xref"] = new NGValue("No");

            m_ImportAgent.Options["Use_Upin_As_Provider_Id"] = new NGValue("No");

            //FB:16183
            m_ImportAgent.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = new NGValue("No");

            m_ImportAgent.Options["Use_Doc_Xref"] = new NGValue("No");

            // Should we always use a transaction when processing messages?
            // If "no" we won't start a transaction and if any error occurs that will abort the transaction a new
            // transaction will be started for the remaining iterations of the loop
            m_ImportAgent.Options["UseTransaction"] = new NGValue("yes");

            // FB 16497 Use the patient's current visit if none is specified
            m_ImportAgent.Options["USE_EXISTING_ENCOUNTER"] = new NGValue("Yes");

            //FB 16151 - Gathering the Encounter Admission Date/Time	
            m_ImportAgent.Options["SAVE_ENC_ADMIT_DATE"] = new NGValue("No");

            //We are not currently archiving CDTs at this time.  This matches what is done at a facility level.  This may be something we want to enhance on.
            m_ImportAgent.Options["Archive_Document"] = new NGValue("No");

            m_ImportAgent.Options["Use_Simple_Workflow_Notify"] = new NGValue("Yes");
            
            m_ImportAgent.Options["Use_Provider_Xref"] = new NGValue("No");
            
            m_ImportAgent.Options["Skip_Message_On_Unhandled_Error"] = new NGValue("No");
            
            //Based on Version 52 of ZENDAVORosetta
            m_ImportAgent.Options["HL7_Phone_Format"] = new NGValue("2.5");
            
            m_ImportAgent.Options["Time_Zone"] = new NGValue("Default Behavior");

            m_ImportAgent.Options["Interface_Creates_Encounter"] = new NGValue("Yes");

            // These entries store an empty NGValue, so the key exists without a value.
            m_ImportAgent.Options["External_System_To_Xref_Encounter_Id"] = new NGValue(null);

            m_ImportAgent.Options["Write_To_Exception_Folder"] = new NGValue("no");

            // A placeholder entry. It is replaced below once the ID collection has been built from
            // the options.
            m_ImportAgent.Options["IDSettings"] = new NGValue();
            
            // Registers a single patient ID. Index 0 is that item, and it is the primary match,
            // read from PID3.
            IDOptions.IDCollection idCollection = new IDOptions.IDCollection(m_ImportAgent.Options);
            idCollection.Add(new IDOptions.IDItem(IDOptions.IDType.Patient));
            IDOptions.IDCollection ids = idCollection;
            //needed for generating config file.
            ids[0].Match = true;
            ids[0].PrimaryMatch = true;
            ids[0].SecondaryMatch = false;
            ids[0].MsgLocation = "PID3";

            // The collection is serialized and stored as text, so changing ids afterwards has no
            // effect unless it is serialized again.
            m_ImportAgent.Options["IDSettings"] = new NGValue(ids.SerializeThis());

            //fix for system fielting improper message per defect 13823
            m_ImportAgent.Options["PV1_19_Encounter_Xref"] = new NGValue("Ignore");
            m_ImportAgent.Options["PV1_50_Encounter_Xref"] = new NGValue("External Encounter ID");

            m_ImportAgent.Options["Provider_ID_Option"] = new NGValue("Ignore");
            m_ImportAgent.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            m_ImportAgent.Options["SEND_ACK_TYPE"] = new NGValue("No");
            m_ImportAgent.Options["RosettaHoldingTankUserToNotify"] = new NGValue(null);
            
            //This option line was missing, so that we cannot find the payer from a previous
            //encounter.
            m_ImportAgent.Options["Get_Payer_From_Previous_Encounter"] = new NGValue("No");
            
            //New Option to Enable Advanced Auditting
            m_ImportAgent.Options["Enable_Advanced_Audit"] = new NGValue("No");

            //multiple file 
            Hashtable ht = new Hashtable();
            // Maps the import type to a comma-separated list of HL7 message types.
            ht.Add("HL7 Document Import File", "MDM,MDMT02,ORUR01");
            m_ImportAgent.Options["HL7_Message_Type_Supported"] = new NGValue(ht);
        }
        #endregion

    }
    #endregion

}
