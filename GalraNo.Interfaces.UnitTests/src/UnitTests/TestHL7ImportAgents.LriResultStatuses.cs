/*
 * Three NUnit tests send an HL7 2.5.1 ORU^R01 lab-result message through the lab import agent and
 * check what it stores. The agent uses the HL7LabImport DTL and the default MU2 lab-result
 * options. Every test runs in the same order: configure the agent, build a message template,
 * recreate the test patient with an encounter and a lab order, fill the template's angle-bracket
 * placeholders from that setup, call RunAgent, then assert. The tests share the partial class's
 * dtl, agentInfo and message fields, which must be set before RunAgent is called. The three
 * messages differ mainly in the OBR-25 result status: F, C and X.
 */
namespace GalraNo.Interfaces.UnitTests
{
    using System;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Interfaces.AgentsConfigUpgrade;
    using GalraNo.Interfaces.BusinessLogicLayer;
    using GalraNo.Interfaces.DataModel;
    using GalraNo.Interfaces.Installation;
    using GalraNo.Interfaces.TransportLayer;
    using GalraNo.Interfaces.UnitTest;
    using NUnit.Framework;
    using Person = GalraNo.Interfaces.DataModel.Person;

    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Final-status case. Checks that all twelve accession components, the raw ordering
        /// provider and two TQ1 timing repetitions reach the OBR row. Also checks that five OBX
        /// results, each coding its value differently, reach the OBX rows.
        /// </summary>
        [Test]
        public void Run_ORU_R01_LabResults_MU2_LRI_1_0_NG_Final()
        {
            // Names the mapping the agent applies when RunAgent processes this.message.
            this.dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            // Applies the MU2 options to the agent info returned by InitExistingAgent, so this
            // call must follow that one.
            agentInfo = Helpers.SetupDefaultMU2LabResultOptions(agentInfo);

            // Segments end in \r\n. OBX 1 to 5 cover CNE, CE, CWE coded only in the alternate
            // triplet, CWE with no code, and CE carrying only text. These feed the per-row
            // assertions at the end.
            this.message =
"\r\n" +
"MSH|^~\\&#|NIST Test Lab APP|NIST Lab Facility|GalraNo|GalraNo Facility|20110531140551-0500||ORU^R01^ORU_R01|" +
"NIST-LRI-NG-001.00|T|2.5.1|||AL|NE|||||LRI_Common_Component^Profile Component^2.16.840.1.113883.9.16^ISO~LRI_NG_Component^Profile Component^2.16.840.1.113883.9.13^ISO~LRI_RU_Component^Profile Component^2.16.840.1.113883.9.14^ISO\r\n" +
"PID|1||<PatientNumber>^^^NIST MPI^MR||Jones^William^A^JR^^^L||19610615|M||2106-3^White^HL70005^CAUC^Caucasian^L\r\n" +
"ORC|RE|<req_accession_msg>^<req_accession_namespc_id>^<req_accession_unvrsl_id>^<req_accession_unvrsl_id_typ>|<prod_accession_msg>^<prod_accession_namespc_id>^<prod_accession_unvrsl_id>^<prod_accession_unvrsl_id_typ>|<group_accession_msg>^<group_accession_namespc_id>^<group_accession_unvrsl_id>^<group_accession_unvrsl_id_typ>||||||||57422^Radon^Nicholas^M^JR^DR^^^NIST-AA-1^L^^^NPI\r\n" +
"OBR|1|<req_accession_msg>^<req_accession_namespc_id>^<req_accession_unvrsl_id>^<req_accession_unvrsl_id_typ>|<prod_accession_msg>^<prod_accession_namespc_id>^<prod_accession_unvrsl_id>^<prod_accession_unvrsl_id_typ>|30341-2^Erythrocyte sedimentation rate^LN^815115^Erythrocyte sedimentation rate^99USI^^^Erythrocyte sedimentation rate|||20110331140551-0800||||L||7520000^fever of unknown origin^SCT^22546000^fever, origin unknown^99USI^^^Fever of unknown origin|||" +
"1234567890^Provider^Test^A^JR^DR^MD^^NIST-AA-1^L^^^NPI||||||20110331160428-0800|||F||1^2^3^20130301^20130302^4^5^6^7~8^9^10^20130401^20130402^11^12^13^14|" +
"10092^Hamlin^Pafford^M^Sr.^Dr.^^^NIST-AA-1^L^^^NPI|||||||||||||||||||||CC^Carbon Copy^HL70507^C^Send Copy^L^^^Copied Requested\r\n" +
"NTE|1||Patient is extremely anxious about needles used for drawing blood.\r\n" +
"TQ1|1|1|interval1|||3|20110331150028-0800|20110331152028-0800|priority1|condition1|text1|B\r\n" +
"TQ1|2|2|interval2|||4|20110430150028-0800|20110430152028-0800|priority2|condition2|text2|C\r\n" +
"OBX|1|CNE|30341-2^Erythrocyte sedimentation rate^LN^815117^ESR^99USI^^^Erythrocyte sedimentation rate||12345^Snomed description^SCT|mm/h^millimeter per hour^UCUM|0 to 17|N|||F|||20110331140551-0800|||||" +
"20110331150551-0800||||Century Hospital^^^^^NIST-AA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^USA^B^^06037|2343242^Knowsalot^Phil^J.^III^Dr.^^^NIST-AA-1^L^^^DN\r\n" +
"OBX|2|CE|625-4^Bacteria identified in Stool by Culture^LN^^^^^^Stool Culture|1|103429008^Enterohemorrhagic Escherichia coli, serotype O157:H7^SCT^^^^^^Shiga toxin producing E. coli O157:H7 isolated|||A|||P|||20110530123551-0500|||||20110531130655-0500||||" +
"Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI\r\n" +
"OBX|3|CWE|625-4^Bacteria identified in Stool by Culture^LN^^^^^^Stool Culture|3|^^^85729005^Shigella flexneri^SCT|||A|||P|||20110530123551-0500|||||20110531130655-0500||||Century" +
" Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI\r\n" +
"OBX|4|CWE|625-4^Bacteria identified in Stool by Culture^LN^^^^^^Stool Culture|3|^^^^Shigella flexneri^^^^Enterohemorrhagic Escherichia coli, serotype|||A|||P|||20110530123551-0500|||||" +
"20110531130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI\r\n" +
"OBX|5|CE|625-4^Bacteria identified in Stool by Culture^LN^^^^^^Stool Culture|3|^Enterohemorrhagic^^|||A|||P|||20110530123551-0500|||||20110531130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|" +
"2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI\r\n" +
"SPM|1|||119297000^BLD^SCT^BldSpc^Blood^99USA^^^Blood Specimen|||||||||||||20110331140551-0800|||||||COOL^Cool^HL70493^CL^Cool^99USA^^^Cool\r\n";

            // Removes any patient left with the shared test last name before a fresh one is
            // created, so each run starts from the same patient state.
            DBHelpers.RemovePatient(Helpers.LastName);
            // The returned GUID identifies this patient for every later lookup, including the OBR
            // and OBX reads after the run.
            var personGuid = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_ORU_R01_LabResults_MU2_LRI_1_0_NG_Final", false);
            var encounterMasterNum = DBHelpers.AddEncounter(agentInfo, personGuid);
            // An `as` cast yields null if ActivePerson is not a Person, and the next line would
            // then throw NullReferenceException.
            var thePerson = this.agentInfo.ActivePerson as Person;
            var encounterCollection = new EncounterCollection(this.agentInfo, thePerson.ChartCollection[0], encounterMasterNum);
            // The lab order hangs off the first encounter of the collection built from the
            // encounter just added.
            DBHelpers.AddLabOrder(this.agentInfo, personGuid, encounterCollection[0], false);

            // Test 1
            this.message = this.message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(personGuid));
            this.message = this.message.Replace("<SSN>", "12345678901234567890");
            // This component is fixed. The other accession components are fresh GUIDs, so each run
            // writes values that rows from an earlier run cannot match.
            string req_accession_msgValue = "xxxORD448811";
            // Every placeholder ends with '>', so replacing <req_accession_unvrsl_id> cannot touch
            // <req_accession_unvrsl_id_typ>. Because of this, the replacement order in this block
            // does not matter.
            this.message = this.message.Replace("<req_accession_msg>", req_accession_msgValue);
            string req_accession_namespc_idValue = System.Guid.NewGuid().ToString();
            this.message = this.message.Replace("<req_accession_namespc_id>", req_accession_namespc_idValue);
            string req_accession_unvrsl_idValue = System.Guid.NewGuid().ToString();
            this.message = this.message.Replace("<req_accession_unvrsl_id>", req_accession_unvrsl_idValue);
            // Guid.ToString() gives 36 characters in 8-4-4-4-12 form. Substring(0, 10) keeps eight
            // hex digits, a hyphen and one more hex digit.
            string req_accession_unvrsl_id_typValue = System.Guid.NewGuid().ToString().Substring(0, 10);
            this.message = this.message.Replace("<req_accession_unvrsl_id_typ>", req_accession_unvrsl_id_typValue);
            string prod_accession_msgValue = System.Guid.NewGuid().ToString();
            this.message = this.message.Replace("<prod_accession_msg>", prod_accession_msgValue);
            string prod_accession_namespc_idValue = System.Guid.NewGuid().ToString();
            this.message = this.message.Replace("<prod_accession_namespc_id>", prod_accession_namespc_idValue);
            string prod_accession_unvrsl_idValue = System.Guid.NewGuid().ToString();
            this.message = this.message.Replace("<prod_accession_unvrsl_id>", prod_accession_unvrsl_idValue);
            string prod_accession_unvrsl_id_typValue = System.Guid.NewGuid().ToString().Substring(0, 10);
            this.message = this.message.Replace("<prod_accession_unvrsl_id_typ>", prod_accession_unvrsl_id_typValue);
            // Unlike its siblings, the group accession number comes from Helpers.LabUfoNum. The
            // other two tests put the same value into ORC-4.
            string group_accession_msgValue = Helpers.LabUfoNum;
            this.message = this.message.Replace("<group_accession_msg>", group_accession_msgValue);
            string group_accession_namespc_idValue = System.Guid.NewGuid().ToString();
            this.message = this.message.Replace("<group_accession_namespc_id>", group_accession_namespc_idValue);
            string group_accession_unvrsl_idValue = System.Guid.NewGuid().ToString();
            this.message = this.message.Replace("<group_accession_unvrsl_id>", group_accession_unvrsl_idValue);
            string group_accession_unvrsl_id_typValue = System.Guid.NewGuid().ToString().Substring(0, 10);
            this.message = this.message.Replace("<group_accession_unvrsl_id_typ>", group_accession_unvrsl_id_typValue);

            // Exactly one message processed successfully and none diverted to the holding tank.
            this.RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            // validate dtl mappings
            SmartRow obrpRow = DBHelpers.GetLabResultsObrpRecord(personGuid);
            // Each generated value must come back unchanged in its own OBR column. A mix-up
            // between the requester, producer or group component sets fails here.
            Assert.That(req_accession_msgValue, Is.EqualTo(obrpRow["req_accession_msg"].ToString()));
            Assert.That(req_accession_namespc_idValue, Is.EqualTo(obrpRow["req_accession_namespc_id"].ToString()));
            Assert.That(req_accession_unvrsl_idValue, Is.EqualTo(obrpRow["req_accession_unvrsl_id"].ToString()));
            Assert.That(req_accession_unvrsl_id_typValue, Is.EqualTo(obrpRow["req_accession_unvrsl_id_typ"].ToString()));
            Assert.That(prod_accession_msgValue, Is.EqualTo(obrpRow["prod_accession_msg"].ToString()));
            Assert.That(prod_accession_namespc_idValue, Is.EqualTo(obrpRow["prod_accession_namespc_id"].ToString()));
            Assert.That(prod_accession_unvrsl_idValue, Is.EqualTo(obrpRow["prod_accession_unvrsl_id"].ToString()));
            Assert.That(prod_accession_unvrsl_id_typValue, Is.EqualTo(obrpRow["prod_accession_unvrsl_id_typ"].ToString()));
            Assert.That(group_accession_msgValue, Is.EqualTo(obrpRow["group_accession_msg"].ToString()));
            Assert.That(group_accession_namespc_idValue, Is.EqualTo(obrpRow["group_accession_namespc_id"].ToString()));
            Assert.That(group_accession_unvrsl_idValue, Is.EqualTo(obrpRow["group_accession_unvrsl_id"].ToString()));
            Assert.That(group_accession_unvrsl_id_typValue, Is.EqualTo(obrpRow["group_accession_unvrsl_id_typ"].ToString()));
            // ord_phys_raw keeps OBR-16 as the whole unparsed string, with every component and
            // caret.
            Assert.That("1234567890^Provider^Test^A^JR^DR^MD^^NIST-AA-1^L^^^NPI", Is.EqualTo(obrpRow["ord_phys_raw"].ToString()));
            // With TQ1 segments present, the quantities come from TQ1-2 of each repetition (1 and
            // 2). They do not come from the OBR-27 values the next test relies on.
            Assert.That("1", Is.EqualTo(obrpRow["qt_quantity1"].ToString()));
            Assert.That("2", Is.EqualTo(obrpRow["qt_quantity2"].ToString()));
            // The condition text comes from TQ1-10 of each repetition.
            Assert.That("condition1", Is.EqualTo(obrpRow["qt_condition1"].ToString()));
            Assert.That("condition2", Is.EqualTo(obrpRow["qt_condition2"].ToString()));
            // TQ1-7 is 15:00:28 at -0800, which is 23:00:28 UTC. The expected 19:00:28 is that
            // instant at -0400, so this assertion depends on the offset conversion done on import.
            // Both sides go through GetDateTime, so only the instant is compared, not the text
            // format.
            Assert.That(new NGValue("2011-03-31 19:00:28.000").GetDateTime(), Is.EqualTo(((NGValue)obrpRow["qt_start_dt1"]).GetDateTime()));
            // Same shift for the second repetition: 15:00:28 -0800 on 30 April becomes 19:00:28.
            Assert.That(new NGValue("2011-04-30 19:00:28.000").GetDateTime(), Is.EqualTo(((NGValue)obrpRow["qt_start_dt2"]).GetDateTime()));

            // The indexes below assume the OBX rows come back in the message's set-ID order, 1 to
            // 5.
            SmartDataTable obxpRecords = DBHelpers.GetLabResultsObxpRecord(personGuid);
            // prod_id_raw holds the raw OBX-23 string and perf_org_raw the raw OBX-25 string. The
            // address columns are parsed from OBX-24 components 1, 3, 4 and 5.
            Assert.That("Century Hospital^^^^^NIST-AA-1^XX^^^987", Is.EqualTo(obxpRecords[0]["prod_id_raw"].ToString()));
            Assert.That("2343242^Knowsalot^Phil^J.^III^Dr.^^^NIST-AA-1^L^^^DN", Is.EqualTo(obxpRecords[0]["perf_org_raw"].ToString()));
            Assert.That("CNE", Is.EqualTo(obxpRecords[0]["value_type"].ToString()));
            Assert.That("Snomed description", Is.EqualTo(obxpRecords[0]["Snomed_description"].ToString()));
            Assert.That("12345", Is.EqualTo(obxpRecords[0]["Snomed_code"].ToString()));
            // For a coded value with a code, observ_value takes the description (component 2) and
            // not the code.
            Assert.That("Snomed description", Is.EqualTo(obxpRecords[0]["observ_value"].ToString()));
            Assert.That("2070 Test Park", Is.EqualTo(obxpRecords[0]["perf_org_addr_line_1"].ToString()));
            Assert.That("Los Angeles", Is.EqualTo(obxpRecords[0]["perf_org_addr_city"].ToString()));
            Assert.That("CA", Is.EqualTo(obxpRecords[0]["perf_org_addr_state"].ToString()));
            Assert.That("90067", Is.EqualTo(obxpRecords[0]["perf_org_addr_zip"].ToString()));

            Assert.That("CE", Is.EqualTo(obxpRecords[1]["value_type"].ToString()));
            // The first triplet supplies code and description. The ninth-component original text,
            // "Shiga toxin producing...", is not used.
            Assert.That("Enterohemorrhagic Escherichia coli, serotype O157:H7", Is.EqualTo(obxpRecords[1]["Snomed_description"].ToString()));
            Assert.That("103429008", Is.EqualTo(obxpRecords[1]["Snomed_code"].ToString()));
            Assert.That("Enterohemorrhagic Escherichia coli, serotype O157:H7", Is.EqualTo(obxpRecords[1]["observ_value"].ToString()));

            Assert.That("CWE", Is.EqualTo(obxpRecords[2]["value_type"].ToString()));
            // The first triplet is empty, so code and description come from the alternate triplet,
            // components 4 and 5, marked SCT.
            Assert.That("Shigella flexneri", Is.EqualTo(obxpRecords[2]["Snomed_description"].ToString()));
            Assert.That("85729005", Is.EqualTo(obxpRecords[2]["Snomed_code"].ToString()));
            Assert.That("Shigella flexneri", Is.EqualTo(obxpRecords[2]["observ_value"].ToString()));

            Assert.That("CWE", Is.EqualTo(obxpRecords[3]["value_type"].ToString()));
            // Component 5 has text but component 4 has no code and component 6 no coding system,
            // so both SNOMED columns stay null. observ_value then takes the ninth-component
            // original text, not the component 5 text.
            Assert.That(((NGValue)obxpRecords[3]["Snomed_description"]).IsNull);
            Assert.That(((NGValue)obxpRecords[3]["Snomed_code"]).IsNull);
            Assert.That("Enterohemorrhagic Escherichia coli, serotype", Is.EqualTo(obxpRecords[3]["observ_value"].ToString()));

            Assert.That("CE", Is.EqualTo(obxpRecords[4]["value_type"].ToString()));
            // Only component 2 is filled, so nothing is coded and observ_value falls back to that
            // text.
            Assert.That(((NGValue)obxpRecords[4]["Snomed_description"]).IsNull);
            Assert.That(((NGValue)obxpRecords[4]["Snomed_code"]).IsNull);
            Assert.That("Enterohemorrhagic", Is.EqualTo(obxpRecords[4]["observ_value"].ToString()));
        }

        /// <summary>
        /// Corrected case. OBR-25 and OBX-11 are C and the numeric result 20 is flagged H. The
        /// message has no TQ1 segments, so the timing columns must come from the two OBR-27
        /// repetitions.
        /// </summary>
        [Test]
        public void Run_ORU_R01_LabResults_MU2_LRI_1_1_NG_Corrected()
        {
            this.dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            agentInfo = Helpers.SetupDefaultMU2LabResultOptions(agentInfo);
            // The accession numbers here are fixed, and only ORC-4 takes a placeholder. MSH-5 is
            // empty, unlike the first test.
            this.message =
"\r\n" +
"MSH|^~\\&#|NIST Test Lab APP|NIST Lab Facility||NIST EHR Facility|20110531140551-0500||ORU^R01^ORU_R01|" +
"NIST-LRI-NG-001.01|T|2.5.1|||AL|NE|||||LRI_Common_Component^Profile Component^2.16.840.1.113883.9.16^ISO~LRI_NG_Component^Profile Component^2.16.840.1.113883.9.13^ISO~LRI_RU_Component^Profile Component^2.16.840.1.113883.9.14^ISO\r\n" +
"PID|1||<PatientNumber>^^^NIST MPI^MR||Jones^William^A^JR^^^L||19610615|M||2106-3^White^HL70005^CAUC^Caucasian^L\r\n" +
"ORC|RE|ORD723222^NIST EHR|R-783274^NIST Lab Filler|<LabUfoNum>^NIST EHR||||||||57422^Radon^Nicholas^M^JR^DR^^^NIST-AA-1^L^^^NPI\r\n" +
"OBR|1|ORD723222^NIST EHR|R-783274^NIST Lab Filler|30341-2^Erythrocyte sedimentation rate^LN^815115^Erythrocyte sedimentation rate^99USI^^^Erythrocyte sedimentation rate|||20110331140551-0800||||L||7520000^fever of unknown origin^SCT^22546000^fever, origin unknown^99USI^^^Fever of unknown origin|||57422^Radon^Nicholas^M^JR^DR^^^NIST-AA-1^L^^^NPI||||||20110331160428-0800|||C||1^2^3^20130301^20130302^4^5^6^7~8^9^10^20130401^20130402^11^12^13^14|" +
"10092^Hamlin^Pafford^M^Sr.^Dr.^^^NIST-AA-1&3.72.5.30.1&L^L^^^NPI|||||||||||||||||||||CC^Carbon Copy^HL70507^C^Send Copy^L^^^Copied Requested\r\n" +
"NTE|1||Patient is extremely anxious about needles used for drawing blood.\r\n" +
"OBX|1|NM|30341-2^Erythrocyte sedimentation rate^LN^815117^ESR^99USI^^^Erythrocyte sedimentation rate||20|mm/h^millimeter per hour^UCUM|0 to 17|H|||C|||20110331140551-0800|||||" +
"20110331150551-0800||||Century Hospital^^^^^NIST-AA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^USA^B^^06037|2343242^Knowsalot^Phil^J.^III^Dr.^^^NIST-AA-1^L^^^DN\r\n" +
"NTE|1||Specimen re-analyzed per request of ordering provider.\r\n" +
"SPM|1|||119297000^BLD^SCT^BldSpc^Blood^99USA^^^Blood Specimen|||||||||||||20110331140551-0800|||||||COOL^Cool^HL70493^CL^Cool^99USA^^^Cool\r\n";
            DBHelpers.RemovePatient(Helpers.LastName);
            var personGuid = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_ORU_R01_LabResults_MU2_LRI_1_1_NG_Corrected", false);
            var encounterMasterNum = DBHelpers.AddEncounter(agentInfo, personGuid);
            var thePerson = this.agentInfo.ActivePerson as Person;
            var encounterCollection = new EncounterCollection(this.agentInfo, thePerson.ChartCollection[0], encounterMasterNum);
            DBHelpers.AddLabOrder(this.agentInfo, personGuid, encounterCollection[0], false);
            // Placeholders are filled only after the patient exists, because the patient number is
            // looked up from the new GUID.
            this.message = this.message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(personGuid));
            this.message = this.message.Replace("<LabUfoNum>", Helpers.LabUfoNum);
            this.RunAgent();

            // validate dtl mappings
            SmartRow obrpRow = DBHelpers.GetLabResultsObrpRecord(personGuid);
            // Quantity is component 1 of each OBR-27 repetition: 1 from the first, 8 from the
            // second.
            Assert.That("1", Is.EqualTo(obrpRow["qt_quantity1"].ToString()));
            Assert.That("8", Is.EqualTo(obrpRow["qt_quantity2"].ToString()));
            // Condition is component 7 of each repetition, which is 5 in the first. qt_condition2
            // is compared with the class constant VITAL_SIGNS_RESP_RATE. In the message, the
            // second repetition carries 12 in that position.
            Assert.That("5", Is.EqualTo(obrpRow["qt_condition1"].ToString()));
            Assert.That(VITAL_SIGNS_RESP_RATE, Is.EqualTo(obrpRow["qt_condition2"].ToString()));

            //>>  qt_start_dt1 - "20130301^20130302"; qt_start_dt2 - "20130401^20130402"
            Assert.That(new NGValue("2013-03-01 00:00:00.000").GetDateTime(), Is.EqualTo(((NGValue)obrpRow["qt_start_dt1"]).GetDateTime()));
            Assert.That(new NGValue("2013-04-01 00:00:00.000").GetDateTime(), Is.EqualTo(((NGValue)obrpRow["qt_start_dt2"]).GetDateTime()));
            // In this test the success and holding-tank counts are checked only after the row
            // mappings.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Rejected case. OBR-25 is X, there are no OBX segments, and SPM-21 gives reject reason
        /// QS. Only the metrics are asserted, so the message must still count as one success and
        /// nothing may be held.
        /// </summary>
        [Test]
        public void Run_ORU_R01_LabResults_MU2_LRI_1_2_NG_Rejected()
        {
            this.dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            agentInfo = Helpers.SetupDefaultMU2LabResultOptions(agentInfo);
            // MSH-2 here is ^~\& with no truncation character, unlike the ^~\&# of the other two
            // messages.
            this.message =
"\r\n" +
"MSH|^~\\&|NIST Test Lab APP|NIST Lab Facility||NIST EHR Facility|20110531140551-0500||ORU^R01^ORU_R01|" +
"NIST-LRI-NG-001.04|T|2.5.1|||AL|NE|||||LRI_Common_Component^^2.16.840.1.113883.9.16^ISO~LRI_NG_Component^^2.16.840.1.113883.9.13^ISO~LRI_RU_Component^^2.16.840.1.113883.9.14^ISO\r\n" +
"PID|1||<PatientNumber>^^^NIST MPI^MR||Anderson^Janet||19860930|F||2106-3^White^HL70005\r\n" +
"ORC|RE|ORD723222-1^NIST EHR|R-783274-1^NIST Lab Filler|<LabUfoNum>^NIST EHR||||||||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI\r\n" +
"OBR|1|ORD723222-1^NIST EHR|R-783274-1^NIST Lab Filler|30341-2^Erythrocyte sedimentation rate^LN^815115^Erythrocyte sedimentation rate^99USI^^^Erythrocyte sedimentation rate|||20110331140551-0800|||||||||" +
"57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI||||||20110331160428-0800|||X\r\n" +
"SPM|1|||119297000^BLD^SCT^BldSpc^Blood^99USA^^^Blood Specimen|||||||||||||20110331140551-0800||||QS^Quantity not sufficient^HL70490^NSQ^Not sufficient quantity^99USA^^^Quantity not sufficient|||COOL^Cool^HL70493^CL^Cool^99USA^^^Cool\r\n";
            // Same setup order as the other tests: the patient, encounter and order must exist
            // before the patient-number placeholder can be filled.
            DBHelpers.RemovePatient(Helpers.LastName);
            var personGuid = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_ORU_R01_LabResults_MU2_LRI_1_2_NG_Rejected", false);
            var encounterMasterNum = DBHelpers.AddEncounter(agentInfo, personGuid);
            var thePerson = this.agentInfo.ActivePerson as Person;
            var encounterCollection = new EncounterCollection(this.agentInfo, thePerson.ChartCollection[0], encounterMasterNum);
            DBHelpers.AddLabOrder(this.agentInfo, personGuid, encounterCollection[0], false);
            this.message = this.message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(personGuid));
            this.message = this.message.Replace("<LabUfoNum>", Helpers.LabUfoNum);
            this.RunAgent();

            // A rejected-status result with no observations is still counted as a successful
            // import.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }
    }
}
