/*
 * Tests HL7 import agents. Two tests run a configured agent on an inline HL7 message, then check
 * the agent's success count and database rows. The vital-signs test builds an ORU^R01 message in
 * code and fills an EZiREM document with the same identifiers. It passes that document first
 * through HL7IHEPCDVitalSignsParser and then through TemplateVitalSignsProcessor. It then reads
 * the resulting templates back from agentInfo.ActivePerson. The agentInfo field is shared state,
 * reassigned by each test and read by every helper. In the vital-signs test, one external id
 * string links the person xref, both OBR order numbers and the iREM externalID node.
 */
namespace GalraNo.Interfaces.UnitTests
{
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using Configuration;
	using Core;
	using Data;
    using DataModel;
    using Common;
    using Common.WorkflowNotification;
	using Core.Logging;
	using Core.Xml;
	using Exceptions;
    using Xml;

    using DTL;

	using GalraNo.Interfaces.Common;

	using NUnit.Framework;

	using Dravonix.Symphonia3;
    using RosettaMgr.IDOptions;
    using UnitTest;
    using TransportLayer;
	using Connection = Data.DatabaseClient;
    using Constraints = NUnit.Framework.Constraints;
    using GalraNo.Interfaces.BusinessLogicLayer;

    #region Summery

    /// <summary>
    /// HL7 Import Agent Tests
    /// </summary>
    #endregion//Summery

    #region TestHL7ImportAgents

    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        #region Methods

        #region [Public Methods]

        /// <summary>
        /// Should_s the Activate_ payers.
        /// </summary>
        [Test]
        public void Should_Activate_Payers()
        {
            // The message has one PID named "PID" and two IN1 segments for the same payer. The
            // first has insured name "IN1" and relationship SPS; the second has insured name
            // "Person" and relationship SELF.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            message = @"
MSH|^~\&|||||20110829||ADT^A31|1|P|2.3
EVN|A31|20110829
PID|1||<LastName>||<LastName>^PID||20110801|M|||||21555500001||||||111-11-1111
IN1|1||1|BC & BS OF TEXAS||||||||20110101|20220131|||<LastName>^IN1|SPS|20110804|||||||||||||||||||||||||M
IN1|2||2|BC & BS OF TEXAS||||||||20110101|20220131|||<LastName>^Person|SELF|20110804|||||||||||||||||||||||||M
";
            // Clearing ActivePerson makes the run start with no person selected on the agent.
            agentInfo.ActivePerson = null;
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = NGValue_Yes;
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = NGValue_No;
            agentInfo.Options["Update_Person"] = NGValue_Yes;
            // The matching criteria list holds one comma-joined string, not three separate items.
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(new ArrayList() { "last_name,first_name,date_of_birth" });
            // Only MSH, PID and IN1 are listed for ADT^A31, so EVN is not among the segments named
            // for this event.
            agentInfo.Options["ADTA31"] = new NGValue(new ArrayList() { "MSH", "PID", "IN1" });
            RunAgent();

            // Exactly one message was handled, so the whole A31 must count as a single success.
            Assert.That(1, Is.EqualTo((agentInfo.AgentMetrics.SuccessCount)));

            // Person ids are looked up by the names "PID" and "IN1" paired with Helpers.LastName,
            // so the insured from the first IN1 must also exist as a person.
            Guid PIDPersonId = DBHelpers.GetPersonIdFromName("PID", Helpers.LastName);
            Guid IN1PersonId = DBHelpers.GetPersonIdFromName("IN1", Helpers.LastName);
            // A payer counts as activated when it has zero exclusion rows and an active indicator
            // of "Y".
            Assert.That(0, Is.EqualTo(DBHelpers.GetPersonPayerRelExcludCount(PIDPersonId.ToString())));
            Assert.That(DBHelpers.GetPersonPayerActiveInd(PIDPersonId.ToString()), Is.EqualTo("Y"));

            Assert.That(0, Is.EqualTo(DBHelpers.GetPersonPayerRelExcludCount(IN1PersonId.ToString())));
            Assert.That(DBHelpers.GetPersonPayerActiveInd(PIDPersonId.ToString()), Is.EqualTo("Y"));
        }

        /// <summary>
        /// Should_s the save_ template data_ with_ notes.
        /// </summary>
        [Test]
        public void Should_Save_TemplateData_With_Notes()
        {
            // Uses the existing template data agent. The message carries a string OBX and an
            // RTF-encoded TX OBX.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_TEMPLATE_DATA_AGENT);
            message = @"
MSH|^~\&|RRM|RRM|GE|GE|20090212115510||ORU^R01|200901261614100001|P|2.3|1|||||||
PID||<LastName>TemplateDataNote|<LastName>TemplateDataNote||<LastName>^Save_template_data_with_note||<DOB>|F||||||||||||||||||||||
PV1|1|R|||||1^Sample MD^Alex^^|
OBR|1|01-26-2009-0001|01-26-2009-0001|Template Note Import|||201201261614||||||||||||||||||||||||||||||||||||||||
OBX|13|ST|TEST_DATE||20120126|||||F|||201201261614|||
OBX|15|TX|RTF^RTF Encoded||{\rtf1\ansi{\fonttbl\f0\fswiss Helvetica;}\f0\pard This is the NOTE {\b you can see} .\par}|
";
            // The patient is created before the run, so the agent has an existing person with
            // these names to match against.
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Save_template_data_with_note", false);
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Encounter_Clinical_Ind"] = NGValue_Yes;
            agentInfo.Options["External_System_Name"] = new NGValue("Test");
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // The connection is disposed when the using block ends, after both counts are read.
            using (Connection con = agentInfo.CreateDBClient())
            {
                // ExecuteScalar's result is held as a decimal; any count above zero proves the run
                // wrote rows keyed to this patient.
                decimal cheng_data_parent_count = con.ExecuteScalar(
                    "SELECT COUNT(*) FROM cheng_data_parent_ WHERE person_id = @personID", new SmartParam("@personID", personID));
                Assert.IsTrue(cheng_data_parent_count > 0);
                decimal cheng_popup_ex_count = con.ExecuteScalar(
                    "SELECT COUNT(*) FROM cheng_popup_ex_ WHERE person_id = @personID", new SmartParam("@personID", personID));
                Assert.IsTrue(cheng_popup_ex_count > 0);
            }
        }
        #endregion//[Public Methods]

        #region [Public Methods HL7IHEPCDVitalSignsParser]
        [Test]
        public void ShouldParseAndProcessSuccessfullyForVitalSignsImport()
        {
            //ARRANGE
            //Create agent
            InitAgentInfo();

            //Create patient with mapped external id
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestVitalSigns", false);
            // The encounter id is later placed in the iREM and used to find the templates in
            // ValidateResults.
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);

            // If LastName were "Smith", externalId would be "SmithISTestVitalSigns".
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestVitalSigns");
            // The old xref is deleted first so that the add starts from a single mapping for this
            // external id.
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, patientId, externalId);

            // Symphonia loads its HL7 v2.5 definitions from HL7v25.pcf. The factory then creates
            // an empty ORUR01 whose PATIENT_RESULT group receives the order and observations.
            Symphonia symphonia = new Symphonia(agentInfo, "HL7v25.pcf");
            var message = symphonia.SymphoniaFactory.CreateMessage("ORUR01");
            var patientResult = message.GetElementAt("PATIENT_RESULT");

            //CREATE THE ORDER_OBSERVATION{OBR,OBX) OF PATIENT_RESULT(MSH,PATIENT)
            CreateMessageElement(patientResult, externalId);
            
            // The iREM gets the same external id, patient id and encounter id that the message and
            // database rows use.
            EZiREM vitalSignsIREM = CreateVitalSignsIREM(externalId, patientId, encounterId);

            //ACT 1
            HL7IHEPCDVitalSignsParser hl7IheVitalSignsParser = new HL7IHEPCDVitalSignsParser(agentInfo);
            // The parser must run first, because the processor works only on what the parser wrote
            // into vitalSignsIREM.
            hl7IheVitalSignsParser.Parse(message, vitalSignsIREM);

            //ACT 2
            TemplateVitalSignsProcessor templateVitalSignsProcessor = new TemplateVitalSignsProcessor(agentInfo);
            // Processing stores the vitals under the encounter, which ValidateResults then reads
            // through agentInfo.ActivePerson.
            templateVitalSignsProcessor.Process(vitalSignsIREM);

            //ASSERT
            ValidateResults(encounterId);
        }



        /// <summary>
        /// Builds a new AgentInfo from DBInfo credentials instead of loading an existing agent,
        /// then sets every option the vital-signs flow reads.
        /// </summary>
        private void InitAgentInfo()
        {
            agentInfo = new AgentInfo("HL7 IHE PCD Vital Signs Import", "HL7 IHE PCD Vital Signs Import File", new SubClassAgentOptions(),
                                                   DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password);

            // The filler order number is treated as the external vital-sign number and the placer
            // number is ignored. PopulateOBR sets both to the same external id.
            agentInfo.Options["VitalSigns_OBR_FillerOrderNumber_Option"] = NGValue_ExternalVitalSignNumber;
            agentInfo.Options["VitalSigns_OBR_PlacerOrderNumber_Option"] = NGValue_IgnoreVitalSignNumber;

            agentInfo.Options["Interface_User_Id"] = new NGValue("-101");
            agentInfo.Options["Practice_Id"] = NGValue_0002;
            agentInfo.Options["External_System_Name"] = new NGValue("Test");
            agentInfo.Options["Enable_Advanced_Audit"] = NGValue_Yes;
            agentInfo.Options["Enable_VitalSigns_Update"] = NGValue_Yes;
            agentInfo.Options["Workflow_Subject"] = new NGValue("VitalSigns");
            agentInfo.Options["Backup_User_To_Notify"] = new NGValue("11");
            agentInfo.Options["GalraNo_Workflow_Todo_Category"] = new NGValue("");
            agentInfo.Options["Update_Workflow_Group"] = NGValue_No;
            agentInfo.Options["Use_Simple_Workflow_Notify"] = NGValue_Yes;
            agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
            /// NOTE: This is for testing purpose.  It needs to be set to CreateOrder OR
            /// Update_Ordering_Provider_Workflow options to be API enabled
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            // Starts with an empty workflow wrapper list, so the run begins with no wrappers.
            agentInfo.WorkflowWrapperList = new List<WorkflowWrapper>();
            // Makes PersonID the only ID type used for matching.
            SetAgentWithPrimaryMatchOptions(agentInfo, IDType.PersonID);

        }

        /// <summary>
        /// Reads the result through the person, chart and encounter. The `as` cast yields null when
        /// ActivePerson is not a Person, and then the next line throws.
        /// </summary>
        private void ValidateResults(Guid encounterId)
        {
            var person = (agentInfo.ActivePerson as Person);
            ChartCollection chartCollection = person.ChartCollection;

            Encounter encounter = chartCollection.GetEncounter(encounterId);

            TemplateCollection templateCollection = encounter.TemplateCollection;
            // Exactly two templates must exist on the encounter, although only the MRPOPUP_EX one
            // has its columns checked below.
            Assert.IsTrue(templateCollection.Count.Equals(2));

            foreach (Template template in templateCollection)
            {
                // The type comparison is upper-cased, so "mrpopup_ex" in any case matches.
                if (template.Type.ToUpper().Equals("MRPOPUP_EX"))
                {
                    // The literal "150" values match the systolic and weight readings in
                    // PopulateOBXs. bp_display joins systolic and diastolic, for example "150/"
                    // followed by VITAL_SIGNS_BP_DIA.
                    Assert.IsTrue(template.GetColumnValue("bp_systolic").Equals("150"));
                    Assert.IsTrue(template.GetColumnValue("bp_diastolic").Equals(VITAL_SIGNS_BP_DIA));
                    Assert.IsTrue(template.GetColumnValue("bp_display").Equals(string.Format("{0}/{1}", "150", VITAL_SIGNS_BP_DIA)));
                    Assert.IsTrue(template.GetColumnValue("respiration_rate").Equals(VITAL_SIGNS_RESP_RATE));
                    Assert.IsTrue(template.GetColumnValue("sp_o2_dtl").Equals(VITAL_SIGNS_SPO2_RATE));
                    // The site columns are upper-cased before comparison, so the stored case of
                    // the site text does not matter.
                    Assert.IsTrue(template.GetColumnValue("SpO2TargetSite").ToUpper().Equals(VITAL_SIGNS_SPO2_SITE));
                    Assert.IsTrue(template.GetColumnValue("temp_deg_F").Equals(VITAL_SIGNS_TEMP_F));
                    Assert.IsTrue(template.GetColumnValue("temp_targt_site_cd").ToUpper().Equals(VITAL_SIGNS_TEMP_SITE));
                    Assert.IsTrue(template.GetColumnValue("pulse_rate").Equals(VITAL_SIGNS_PULSE_RATE));
                    Assert.IsTrue(template.GetColumnValue("pulse_trgt_site_cd").ToUpper().Equals(VITAL_SIGNS_PULSE_SITE));
                    Assert.IsTrue(template.GetColumnValue("ht_in_graph").Equals(VITAL_SIGNS_HEIGHT_IN));
                    Assert.IsTrue(template.GetColumnValue("wt_lb_graph").Equals("150"));
                }
            }
        }

        /// <summary>
        /// First resets IDSettings to an empty NGValue. It then builds a one-item IDCollection over
        /// the options, flags that item for matching and stores the serialized collection back
        /// under IDSettings.
        /// </summary>
        private void SetAgentWithPrimaryMatchOptions(AgentInfo agentInfo, IDType idTYPE)
        {
            agentInfo.Options["IDSettings"] = new NGValue();
            IDCollection idCollection = new IDCollection(agentInfo.Options) { new IDItem(idTYPE) };
            idCollection[0].Match = true;
            agentInfo.Options["IDSettings"] = new NGValue(idCollection.SerializeThis());
        }

        /// <summary>
        /// Builds the minimal iREM the parser and processor read: a header with enterprise, an
        /// active practice and purpose VitalSigns, the patient's external and internal ids, and one
        /// encounter id.
        /// </summary>
        public EZiREM CreateVitalSignsIREM(string externalId, Guid personId, Guid encounterId)
        {
            // The iREM is bound to agentInfo, so InitAgentInfo must already have run.
            EZiREM irem = new EZiREM(agentInfo);

            //create the nodes to store the vitals
            EZNode headerNode = irem.CreateNode(null, "/iREM/header");
            headerNode.SetNodeValue("enterprise/id", "00001");
            // QueryCreateNode with the active='Y' predicate finds or creates the active practice.
            // The attribute is also set explicitly on the returned node.
            EZNode eziremPracticeNode = irem.QueryCreateNode(null, "/iREM/header/practices/practice[@active ='Y']");
            eziremPracticeNode.SetNodeValue("id", "0001");
            eziremPracticeNode.SetAttribute("active", "Y");
            // Purpose is written as the enum's name string.
            headerNode.SetNodeValue("purpose", (Purpose.VitalSigns).ToString());
            //demographics node
            EZNode demographicsNode = irem.CreateNode(null, "/iREM/demographics/patientInfo/ids");
            demographicsNode.SetNodeValue("externalID/id", externalId);
            demographicsNode.SetNodeValue("ngPersonID", personId);

            // create encounters
            EZNode encountersNode = irem.QueryCreateNode(null, "/iREM/encounters/encounter");
            encountersNode.SetNodeValue("id", encounterId);


            return irem;
        }

        /// <summary>
        /// Appends one ORDER_OBSERVATION repetition and fills its OBR. The observations are then
        /// addressed by index 0, which is that same repetition because the message started empty.
        /// </summary>
        private void CreateMessageElement(IMessageElement patientResult, string externalVitalSignsId)
        {
            //ARRANGE
            //order_observation
            IMessageElement order_observation = patientResult.GetElementAt("ORDER_OBSERVATION").AppendElement();
            PopulateOBR(order_observation.GetElementAt("OBR"), externalVitalSignsId);


            PopulateOBXs(patientResult.GetElementAt(@"ORDER_OBSERVATION[0]/OBSERVATION"));

        }

        /// <summary>
        /// Appends eight OBX repetitions with SetIDs 1 through 8, in this order: systolic,
        /// diastolic, pulse, weight, height, temperature, SpO2, respiration. Only pulse,
        /// temperature and SpO2 get a body site.
        /// </summary>
        private void PopulateOBXs(IMessageElement OBSERVATION)
        {
            int nOBXSeqNum = 1;
            IMessageElement obx;

            //BP SYSTOLIC
            obx = OBSERVATION.AppendElement();
            // Each observation takes its own DateTime.Now reading, so timestamps can differ by a
            // minute if the clock crosses a boundary between calls.
            PopulateOBX("150021", "MDC", "MDC_PRESS_BLD_NONINV_SYS", DateTime.Now.ToString("yyyyMMddhhmm"),
                        "NM", "mm[Hg]", "150", obx, nOBXSeqNum, string.Empty, string.Empty);

            //BP DIASTOLIC
            nOBXSeqNum++;
            obx = OBSERVATION.AppendElement();
            PopulateOBX("150022", "MDC", "MDC_PRESS_BLD_NONINV_DIA", DateTime.Now.ToString("yyyyMMddhhmm"),
                        "NM", "mm[Hg]", VITAL_SIGNS_BP_DIA, obx, nOBXSeqNum, string.Empty, string.Empty);
            //PULSE
            nOBXSeqNum++;
            obx = OBSERVATION.AppendElement();
            // The pulse carries the site code 466948 with text MDC_BS_QUAL_RIGHT, which
            // ValidateResults compares upper-cased against VITAL_SIGNS_PULSE_SITE.
            PopulateOBX("149514", "MDC", "MDC_PULS_RATE", DateTime.Now.ToString("yyyyMMddhhmm"),
                         "NM", "{beat}/min", VITAL_SIGNS_PULSE_RATE, obx, nOBXSeqNum, "466948", "MDC_BS_QUAL_RIGHT");
            //WEIGHT
            nOBXSeqNum++;
            obx = OBSERVATION.AppendElement();
            PopulateOBX("133599", "MDC", "MDC_ATTR_PT_WEIGHT", DateTime.Now.ToString("yyyyMMddhhmm"),
                        "NM", "[lb_av]", "150", obx, nOBXSeqNum, string.Empty, string.Empty);
            //HEIGHT
            nOBXSeqNum++;
            obx = OBSERVATION.AppendElement();
            PopulateOBX("133596", "MDC", "MDC_ATTR_PT_HEIGHT", DateTime.Now.ToString("yyyyMMddhhmm"),
                        "NM", "[in_i]", VITAL_SIGNS_HEIGHT_IN, obx, nOBXSeqNum, string.Empty, string.Empty);

            //TEMPERATURE
            nOBXSeqNum++;
            obx = OBSERVATION.AppendElement();
            PopulateOBX("150344", "MDC", "MDC_TEMP", DateTime.Now.ToString("yyyyMMddhhmm"),
                        "NM", "[degF]", VITAL_SIGNS_TEMP_F, obx, nOBXSeqNum, "460292", "MDC_HEAD_MOUTH");
            //SPO2
            nOBXSeqNum++;
            obx = OBSERVATION.AppendElement();
            PopulateOBX("150456", "MDC", "MDC_PULS_OXIM_SAT_O2", DateTime.Now.ToString("yyyyMMddhhmm"),
                        "NM", "%", VITAL_SIGNS_SPO2_RATE, obx, nOBXSeqNum, "460500", "MDC_UPEXT_FINGER");
            //RRATE
            nOBXSeqNum++;
            obx = OBSERVATION.AppendElement();
            PopulateOBX("151562", "MDC", "MDC_RESP_RATE", DateTime.Now.ToString("yyyyMMddhhmm"),
                        "NM", "{breath}/min", VITAL_SIGNS_RESP_RATE, obx, nOBXSeqNum, string.Empty, string.Empty);
            nOBXSeqNum++;
        }


        /// <summary>
        /// Fills one OBX. Code and description are trimmed, and the description is written only
        /// when non-blank; a null description throws on Trim.
        /// </summary>
        private void PopulateOBX(string strCode, string strCodingSystem, string strCodeDesc, string strDateTime,
                                     string strValueType, string strUnits, string strValue, IMessageElement obx, int m_nOBXSeqNum,
            string bodyPartsCode, string bodyPartsText)
        {
            obx.GetElementAt("OBX/SetID").Value = m_nOBXSeqNum.ToString();
            obx.GetElementAt("OBX/ValueType").Value = strValueType;
            obx.GetElementAt("OBX/ObservationIdentifier/Code").Value = strCode.Trim();

            if (!string.IsNullOrEmpty(strCodeDesc.Trim()))
                obx.GetElementAt("OBX/ObservationIdentifier/Text").Value = strCodeDesc.Trim();

            obx.GetElementAt("OBX/ObservationIdentifier/NZCode").Value = strCodingSystem;

            // An empty or null value leaves ObservationValue unset instead of writing an empty
            // field.
            if (!string.IsNullOrEmpty(strValue))
                obx.GetElementAt("OBX/ObservationValue").Value = strValue;

            if (!string.IsNullOrEmpty(strUnits))
            {
                // The same unit string goes into both code and text, for example "mm[Hg]" in both.
                obx.GetElementAt("OBX/Units/Code").Value = strUnits;
                obx.GetElementAt("OBX/Units/Text").Value = strUnits;
            }

            obx.GetElementAt("OBX/ObservationResultStatus").Value = "F"; // Fixed value “F
            
            obx.GetElementAt("OBX/DateTimeOfTheObservation").Value = strDateTime;
            
            // An observation site is appended only when a code is given. Its text is added only
            // together with a code, so text without a code is dropped.
            if (!string.IsNullOrEmpty(bodyPartsCode))
            {
                IMessageElement obx_ObservationSite = obx.GetElementAt("OBX/ObservationSite").AppendElement();
                obx_ObservationSite.GetElementAt("Code").Value = bodyPartsCode;

                if (!string.IsNullOrEmpty(bodyPartsText))
                    obx_ObservationSite.GetElementAt("Text").Value = bodyPartsText;
            }
        }

        /// <summary>
        /// Both order numbers get the external id. The agent options keep the filler number and
        /// ignore the placer number. The result status is the fixed value "F", as in each OBX.
        /// </summary>
        private void PopulateOBR(IMessageElement obr, string externalVitalSignsId)
        {
            obr.GetElementAt("PlacerOrderNumber/EntityIdentifier").Value = externalVitalSignsId; // XX
            obr.GetElementAt("FillerOrderNumber/EntityIdentifier").Value = externalVitalSignsId; // XX
            obr.GetElementAt("ObservationDateTime").Value = DateTime.Now.ToString("yyyyMMddhhmm"); // XX
            obr.GetElementAt("ResultStatus").Value = "F"; // Fixed value “F”
        }
        #endregion//[Public Methods HL7IHEPCDVitalSignsParser}

        #endregion //Methods
    }
    #endregion//TestHL7ImportAgents
}
