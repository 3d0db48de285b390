/*
 * Provides shared fixture data for the HL7 import and export agent tests as one base class with no
 * methods. The compile-time string constants name the agents under test and hold the expected
 * vital-sign and race values. The two mutable fields hold an agent and a queue entry that a
 * derived test class sets and then reads across its own steps. The readonly NGValue fields are
 * built fresh for each test-class instance, before that instance's constructor body runs, so one
 * instance's values are never shared with another.
 */
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using System;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Nothing here is static except the constants, so each test-class instance gets its own
    /// fields. Every value is fixed either at compile time or by the field initializers below.
    /// </summary>
    public class TestHL7ImportExportAgentsBase
    {
        #region Only Import Agents
        
        /// <summary>
        /// These values are agent names, not display text. Tests look agents up by the exact
        /// string, so renaming a constant's value changes which agent a test reaches. C# const
        /// strings are copied into any assembly that uses them, so those callers must be rebuilt
        /// after a change.
        /// </summary>
        protected const string HL7_DEMOGRAPHIC_IMPORT_AGENT = "UnitTests_HL7_DemographicsImport";
        protected const string HL7_DEMOGRAPHIC_TCP_IMPORT_AGENT = "UnitTests_HL7_DemographicsTCPImport";
        protected const string UNITTESTS_HL7_MILLBROOKIMPORT_AGENT = "UnitTests_HL7_MillBrookImport";
        protected const string UNITTESTS_HL7_UHSIMPORT_AGENT = "UnitTests_HL7_UHSImport";
        protected const string UNITTESTS_HL7_MEDICIMPORT_AGENT = "UnitTests_HL7_MedicImport";
        protected const string UNITTESTS_HL7_APPOINTMENTIMPORT_AGENT = "UnitTests_HL7_AppointmentImport";
        protected const string UNITTESTS_HL7_CHARGEIMPORT_AGENT = "UnitTests_HL7_ChargeImport";
        protected const string UNITTESTS_HL7_NEWSTORK_CHARGEIMPORT_AGENT = "UnitTests_HL7_NewStork_ChargeImport";
        protected const string UNITTESTS_DEMOQUERY_AGENT = "UnitTests_DemoQuery";
        protected const string UNITTESTS_QBPQUERY_AGENT = "UnitTests_QBPQuery";
        protected const string UNITTESTS_EPM_DOCUMENT_FILE_IMPORT_AGENT = "UnitTests_EPM_Document_File_Import";
        protected const string UNITTESTS_HL7_IMMUNIZATIONIMPORT_AGENT = "UnitTests_HL7_ImmunizationImport";
        protected const string UNITTESTS_HL7_DOCUMENTIMPORT_AGENT = "UnitTests_HL7_DocumentImport";
        /// <summary>
        /// Unlike its neighbours, this constant's name is mixed case and identical to its value,
        /// but it is used the same way as the upper-case names.
        /// </summary>
        protected const string UnitTests_HL7_DocumentImport_TCP = "UnitTests_HL7_DocumentImport_TCP";
        #region Indiana
        /// <summary>
        /// This import agent name sits in its own region, apart from the general import list, and
        /// is used like the others.
        /// </summary>
        protected const string UNITTESTS_HL7_UHS_DOCUMENTIMPORT_AGENT = "UnitTests_HL7_UHS_DocumentImport";
        #endregion
        protected const string UNITTESTS_HL7_PACEART_AGENT = "UnitTests_HL7_Paceart";
        protected const string UNITTESTS_HL7_IDCO_AGENT = "UnitTests_HL7_IDCO";
        protected const string UNITTESTS_HL7_TEMPLATE_DATA_AGENT = "UnitTests_HL7_Template_Data";
        protected const string UNITTESTS_HL7_LABIMPORT_AGENT = "UnitTests_HL7_LabImport";
        protected const string UNITTESTS_HL7_MEDICATIONIMPORT_AGENT = "UnitTests_HL7_MedicationImport";

        #endregion Only Import Agents

        #region Only Export Agents

        /// <summary>
        /// The export agent names work like the import names: each string must match the configured
        /// export agent exactly.
        /// </summary>
        protected const string UNITTESTS_HL7_DEMOGRAPHICSEXPORT = "UnitTests_HL7_DemographicsExport";
        protected const string UNITTESTS_HL7_ONDEMANDDOCUMENTTCPIPEXPORT = "UnitTests_HL7_OnDemandDocumentTCPIPExport";
        protected const string UNITTESTS_HL7_ONDEMANDDOCUMENTFILEEXPORT = "UnitTests_HL7_OnDemandDocumentFileExport";

        protected const string UNITTESTS_HL7_QUEST_WEB_SERVICE_EXPORT = "UnitTests_HL7_Quest_Web_Service_Export";
        protected const string UNITTESTS_HL7_QUEST_LAB_EXPORT = "UnitTests_HL7_Quest_Lab_Export";
        protected const string UNITTESTS_HL7_LABCORP_LAB_EXPORT = "UnitTests_HL7_LabCorp_Lab_Export";
        protected const string UNITTESTS_HL7_LABRESULTSEXPORT = "UnitTests_HL7_LabResultsExport";
        protected const string UNITTESTS_HL7_LABEXPORT = "UnitTests_HL7_LabExport";
        protected const string UNITTESTS_HL7_DOCUMENTEXPORT = "UnitTests_HL7_DocumentExport";
        /// <summary>
        /// This value begins with UnitTest_ (no trailing s), unlike the other names, so it has to
        /// be matched exactly as written.
        /// </summary>
        protected const string UNITTEST_HL7_APPOINTMENTEXPORT = "UnitTest_HL7_AppointmentExport";
        protected const string UNITTESTS_HL7_MISYSEXPORT = "UnitTests_HL7_MisysExport";
        protected const string UNITTESTS_HL7_MEDMANEXPORT = "UnitTests_HL7_MedManExport";
        protected const string UNITTESTS_HL7_MILLBROOKEXPORT = "UnitTests_HL7_MillBrookExport";
        protected const string UNITTESTS_HL7_GROUPCASTEXPORT = "UnitTests_HL7_GroupCastExport";
        protected const string UNITTESTS_HL7_IDXEXPORT = "UnitTests_HL7_IDXExport";
        protected const string UNITTESTS_HL7_VITALSEXPORT = "UnitTests_HL7_VitalsExport";
        protected const string UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT = "UnitTests_HL7_ImmunizationOrderExport";
        protected const string UNITTESTS_HL7_IMMUNIZATIONEXPORT = "UnitTests_HL7_ImmunizationExport";
        protected const string UNITTESTS_HL7_DEMOGRAPHICSEXPORT_OVERIP = "UnitTests_HL7_DemographicsExport_OverIp";
        protected const string UNITTESTS_CCD_LOCKEDENCEXPORT = "UnitTests_CCD_LockedEncExport";
        protected const string UNITTESTS_CCR_EXPORT = "UnitTests_CCR_Export";
        protected const string UNITTESTS_XDSMS_EXPORT = "UnitTests_XDSMS_Export";
        protected const string UNITTESTS_IHE_DOCUMENT_EXPORT = "UnitTests_IHE_Document_Export";
        protected const string UNITTESTS_CCD_EXPORT_EXCHANGE = "UnitTests_CCD_Export_Exchange";

        #endregion Only Export Agents

        #region Indiana HL7 ICD Authentication Import Agent

        /// <summary>
        /// This agent name is the only one in its region and is kept apart from both the import and
        /// the export lists.
        /// </summary>
        protected const string UNITTESTS_Indiana_HL7_ICD_AGENT = "UnitTests_Indiana_HL7_ICD_Data_Import";

        #endregion

        /// <summary>
        /// The expected vital-sign readings are all strings, so any comparison against them is
        /// textual: "167.6" would not match "167.60". They are public rather than protected, so
        /// code outside the derived test classes can read them too.
        /// </summary>
        public const string VITAL_SIGNS_RESP_RATE = "12";
        public const string VITAL_SIGNS_SPO2_RATE = "99";
        public const string VITAL_SIGNS_SPO2_SITE = "FINGER";
        public const string VITAL_SIGNS_HEIGHT_IN = "167.6";
        public const string VITAL_SIGNS_WEIGHT_LB = "150";
        public const string VITAL_SIGNS_TEMP_F = "98.4";
        public const string VITAL_SIGNS_TEMP_SITE = "ORAL";
        public const string VITAL_SIGNS_PULSE_RATE = "70";
        public const string VITAL_SIGNS_PULSE_SITE = "RIGHT";
        public const string VITAL_SIGNS_BP_SYS = "150";
        public const string VITAL_SIGNS_BP_DIA = "100";
        /// <summary>
        /// The race values are public strings whose case and spacing must match the data exactly,
        /// for example the spaces in "Native American Indian".
        /// </summary>
        public const string RACE_ASIAN = "Asian";
        public const string RACE_NATIVE_AMERICAN_INDIAN = "Native American Indian";

        #region const AgentInfo
        /// <summary>
        /// No value is set here, so this field stays null until a derived test assigns it. Any read
        /// before that assignment sees null.
        /// </summary>
        protected AgentInfo agentInfo;
        #endregion

        #region const QueueEntry
        /// <summary>
        /// Like agentInfo, this starts as null and is shared across the steps of one test instance
        /// once assigned.
        /// </summary>
        protected QueueEntry queueEntry;
        #endregion

        #region Define NGValues
        /// <summary>
        /// Each field is readonly, which only stops the field from being reassigned. It says
        /// nothing about whether the NGValue object itself can change.
        /// </summary>
        protected readonly NGValue NGValue_Yes = new NGValue("Yes");
        protected readonly NGValue NGValue_No = new NGValue("No");
        protected readonly NGValue NGValue_Ext_Sys_Orchard = new NGValue("Orchard");
        /// <summary>
        /// Version-like values are passed as text, so "2.5" and "2.5.1" remain distinct strings
        /// rather than being parsed as numbers.
        /// </summary>
        protected readonly NGValue NGValue_2_3 = new NGValue("2.3");
        protected readonly NGValue NGValue_2_5 = new NGValue("2.5");
        protected readonly NGValue NGValue_2_5_1 = new NGValue("2.5.1");
        protected readonly NGValue NGValue_Ignore = new NGValue("Ignore");
        protected readonly NGValue NGValue_External_Encounter_Id = new NGValue("External Encounter ID");
        protected readonly NGValue NGValue_MappedValue = new NGValue("MappedValue");
        protected readonly NGValue NGValue_0002 = new NGValue("0002");
        protected readonly NGValue NGValue_ExternalAppointmentID = new NGValue("ExternalAppointmentID");
        protected readonly NGValue NGValue_IgnoreAppointmentID = new NGValue("IgnoreAppointmentID");
        protected readonly NGValue NGValue_GalraNoAppointmentID = new NGValue("GalraNoAppointmentID");
        protected readonly NGValue NGValue_Run_MDM = new NGValue("Run_MDM");
        protected readonly NGValue NGValue_Agent = new NGValue("Agent");
        protected readonly NGValue NGValue_External_Provider_ID = new NGValue("External Provider ID");
        /// <summary>
        /// NGValue_13, NGValue_60, NGValue_5000 and NGValue_9080 pass text, while the NGValue_Int_
        /// fields below pass int literals. C# overload resolution therefore picks a different
        /// NGValue constructor for each group.
        /// </summary>
        protected readonly NGValue NGValue_13 = new NGValue("13");
        protected readonly NGValue NGValue_60 = new NGValue("60");
        protected readonly NGValue NGValue_20110201174522670 = new NGValue("20110201174522670");
        protected readonly NGValue NGValue_IgnoreOrderNumber = new NGValue("IgnoreOrderNumber");
        protected readonly NGValue NGValue_ExternalOrderNumber = new NGValue("ExternalOrderNumber");
        protected readonly NGValue NGValue_GalraNoOrderNumber = new NGValue("GalraNoOrderNumber");
        /// <summary>
        /// These fields use the int constructor overload. A test needing a numeric value should
        /// take one of these, not the string-built numbers above.
        /// </summary>
        protected readonly NGValue NGValue_Int_0 = new NGValue(0);
        protected readonly NGValue NGValue_Int_1 = new NGValue(1);
        protected readonly NGValue NGValue_Int_3 = new NGValue(3);
        protected readonly NGValue NGValue_Int_10 = new NGValue(10);
        protected readonly NGValue NGValue_Int_35 = new NGValue(35);
        protected readonly NGValue NGValue_Int_75 = new NGValue(75);
        protected readonly NGValue NGValue_Pacific_Standard_Time = new NGValue("Pacific Standard Time");
        protected readonly NGValue NGValue_Provider_Guid = new NGValue("Provider GUID");
        protected readonly NGValue NGValue_National_Provider_id = new NGValue("National Provider ID");
        protected readonly NGValue NGValue_External_Employer_ID = new NGValue("External Employer ID");
        /// <summary>
        /// The field names say filler and placer, but the text they carry is
        /// ExternalMedicationNumber and GalraNoMedicationNumber. The text is what reaches the code
        /// under test.
        /// </summary>
        protected readonly NGValue NGValue_Med_ORC_FillerOrderNumber_Option = new NGValue("ExternalMedicationNumber");
        protected readonly NGValue NGValue_Med_ORC_PlacerOrderNumber_Option = new NGValue("GalraNoMedicationNumber");
        protected readonly NGValue NGValue_CrossReference = new NGValue("CrossReference");
        /// <summary>
        /// This field, NGValue_Empty_String and NGValue_Empty_As_Option_Name are three separate
        /// constructions: no argument, an empty string, and the literal text Empty. Whichever one a
        /// test chooses decides exactly what it passes.
        /// </summary>
        protected readonly NGValue NGValue_Empty = new NGValue();
        protected readonly NGValue NGValue_Unit_Test_Person_Merge_Package = new NGValue("Unit Test Person Merge Package");
        /// <summary>
        /// The bool constructor overload is used here, unlike the "Yes"/"No" text values near the
        /// top.
        /// </summary>
        protected readonly NGValue NGValue_Bool_True = new NGValue(true);
        protected readonly NGValue NGValue_Bool_False = new NGValue(false);
        protected readonly NGValue NGValue_Default_Practice = new NGValue("DefaultPractice");
        /// <summary>
        /// The text is UniqueFaciltiyID exactly as spelled, so a test using this field passes that
        /// exact string.
        /// </summary>
        protected readonly NGValue NGValue_UniqueFaciltiyID = new NGValue("UniqueFaciltiyID");
        protected readonly NGValue NGValue_SendingFacilityID = new NGValue("SendingFacilityID");
        protected readonly NGValue NGValue_WhenEitherRouteOrSiteHasValue = new NGValue("WhenEitherRouteOrSiteHasValue");
        protected readonly NGValue NGValue_Message = new NGValue("Message");
        protected readonly NGValue NGValue_L = new NGValue("L");
        protected readonly NGValue NGValue_txt = new NGValue("txt");
        protected readonly NGValue NGValue_NoConversion = new NGValue("NoConversion");
        protected readonly NGValue NGValue_ED = new NGValue("ED");
        protected readonly NGValue NGValue_localhost = new NGValue("localhost");
        protected readonly NGValue NGValue_5000 = new NGValue("5000");
        /// <summary>
        /// This is built with the same int argument as NGValue_Int_0, but it is a separate
        /// instance.
        /// </summary>
        protected readonly NGValue NGValue_Helpers_userId = new NGValue(0);
        /// <summary>
        /// This is built from the same text as NGValue_Ext_Sys_Orchard, but it is a separate
        /// object, so tests may use either field.
        /// </summary>
        protected readonly NGValue NGValue_Helpers_externalSystemName = new NGValue("Orchard");
        protected readonly NGValue NGValue_UnitTest = new NGValue("UnitTest");
        protected readonly NGValue NGValue_QuestDiag = new NGValue("QuestDiag");
        protected readonly NGValue NGValue_Remove = new NGValue("Remove");
        protected readonly NGValue NGValue_UPIN = new NGValue("UPIN");
        protected readonly NGValue NGValue_LabCorp = new NGValue("LabCorp");
        protected readonly NGValue NGvalue_Add = new NGValue("Add");
        protected readonly NGValue NGValue_BillId = new NGValue("BillId");
        protected readonly NGValue NGValue_Central_European_Standard_Time = new NGValue("Central European Standard Time");
        protected readonly NGValue NGValue_RP = new NGValue("RP");
        /// <summary>
        /// Environment.CurrentDirectory is read once, when the test instance is constructed. Later
        /// changes to the process's current directory are not reflected in this value.
        /// </summary>
        protected readonly NGValue NGValue_Environment_CurrentDirectory = new NGValue(Environment.CurrentDirectory);
        protected readonly NGValue NGvalue_PDF = new NGValue("PDF");
        protected readonly NGValue NGValue_Pennsylvania = new NGValue("Pennsylvania");
        protected readonly NGValue NGValue_MSH_SendingFacility_Name = new NGValue("MSH/SendingFacility/Name");
        protected readonly NGValue NGValue_IgnoreImmunizationNumber = new NGValue("IgnoreImmunizationNumber");
        protected readonly NGValue NGValue_GalraNoImmunizationNumber = new NGValue("GalraNoImmunizationNumber");
        protected readonly NGValue NGValue_GalraNoImmunizationGuid = new NGValue("GalraNoImmunizationGuid");
        protected readonly NGValue NGValue_EmptyRXA114 = new NGValue("EmptyRXA114");
        /// <summary>
        /// This passes an empty string to the string constructor, unlike NGValue_Empty above, which
        /// uses the parameterless constructor.
        /// </summary>
        protected readonly NGValue NGValue_Empty_String = new NGValue("");
        protected readonly NGValue NGValue_Empty_As_Option_Name = new NGValue("Empty");
        protected readonly NGValue NGValue_LocationName = new NGValue("LocationName");
        protected readonly NGValue NGValue_LocationID = new NGValue("LocationID");
        /// <summary>
        /// The text is "PracticeId" with a lower-case d, even though the field name ends in ID.
        /// Only the text is passed on.
        /// </summary>
        protected readonly NGValue NGValue_PracticeID = new NGValue("PracticeId");
        protected readonly NGValue NGValue_9080 = new NGValue("9080");
        protected readonly NGValue NGValue_129_6_24_143 = new NGValue("129.6.24.143");
        protected readonly NGValue NGValue_EHR_GALRANO = new NGValue("EHR_GALRANO");
        protected readonly NGValue NGValue_NIST_PIX_PDQ_Manager_VRYBAK = new NGValue("NIST_PIX_PDQ_Manager_VRYBAK");
        protected readonly NGValue NGValue_GALRANO = new NGValue("GALRANO");
        protected readonly NGValue NGValue_NIST = new NGValue("NIST");
        protected readonly NGValue NGValue_ADTA40 = new NGValue("ADTA40");
        protected readonly NGValue NGValue_Home = new NGValue("Home");
        protected readonly NGValue NGValue_Work = new NGValue("Work");
        protected readonly NGValue NGValue_XDSMS = new NGValue("XDSMS");
        /// <summary>
        /// The document-format values are plain text, so spacing and punctuation matter: "C-CDA",
        /// "C32 CDSC" and "C32 v2.5" are distinct strings.
        /// </summary>
        protected readonly NGValue NGValue_C32 = new NGValue("C32");
        protected readonly NGValue NGValue_CCDA = new NGValue("C-CDA");
        protected readonly NGValue NGValue_QRDA = new NGValue("QRDA");
        protected readonly NGValue NGValue_C32_CDSC = new NGValue("C32 CDSC");
        protected readonly NGValue NGValue_C32_v2_5 = new NGValue("C32 v2.5");
        protected readonly NGValue NGValue_ABIM_Asthma = new NGValue("ABIM_Asthma");
        protected readonly NGValue NGValue_Cancer_Event_Report = new NGValue("Cancer Event Report");
        /// <summary>
        /// These two option names are the vital-sign counterparts of the Ignore and External number
        /// options used for appointments, orders and immunizations above.
        /// </summary>
        protected readonly NGValue NGValue_IgnoreVitalSignNumber = new NGValue("IgnoreVitalSignNumber");
        protected readonly NGValue NGValue_ExternalVitalSignNumber = new NGValue("ExternalVitalSignNumber");
        #endregion
    }
}
