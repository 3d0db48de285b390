/*
 * Drives the HL7 lab import agent through a series of NUnit cases. Each case feeds one hard-coded
 * HL7 message through the same configured agent, then checks the agent's success and holding-tank
 * counters. Every case first assigns dtl and agentInfo, builds the message text, and seeds the
 * database through DBHelpers. It then fills database-assigned values into the message, adjusts
 * agentInfo.Options, calls RunAgent, and reads agentInfo.AgentMetrics. RunAgent takes no
 * arguments, so a case can only shape a run through shared state such as these fields, and each
 * case overwrites them at its start. The ORM cases vary the patient, provider and encounter setup,
 * the ORR cases vary the order number and the acknowledgement code, and the ORU case expects its
 * message to be set aside.
 */
using System;
using System.Collections;
using System.IO;
using System.Web.Services.Protocols;
using NUnit.Framework;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Core;
using GalraNo.Hie.TestFramework;
using GalraNo.Hie.Configuration;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using RosettaHoldingTank = GalraNo.Interfaces.BusinessLogicLayer.RosettaHoldingTank;
using GalraNo.Interfaces.UnitTest;
using DALUtilities = GalraNo.Hie.TestFramework.DALUtilities;
using Path = System.IO.Path;
using GalraNo.EMR.Lab.BLL;
using GalraNo.Interfaces.Controls;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        #region Service
        /// <summary>
        /// Baseline ORM^O01 case. A patient with a chart is created by AddPatient, and the message
        /// carries two OBR order groups with notes, diagnoses and observations. The expected
        /// outcome is one success and an empty holding tank. Most of the other ORM cases copy this
        /// message text and change one condition, so edits to the message here usually need
        /// matching edits in those copies.
        /// </summary>
        [Test]
        public void Run_ORM_O01_LabOrders()
        {
            /****************************************************************/
            /* Set up to run the HL7 Import Agent                           */
            /****************************************************************/
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Reassigning agentInfo means the Options written and the AgentMetrics read below
            // belong to the object returned for this case, not to one left by an earlier test in
            // the class.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            
            /****************************************************************/
            /* Read in the HL7 Messages we are going to test                */
            /****************************************************************/
		   message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20070531170334||ORM^O01|1180556500|P|2.3|||AL
NTE|1|L|Message level comment
PID|1|<PatientNumber>|<PatientNumber>|999001234|<LastName>^Run_ORM_O01_LabOrders||<DOB>|F||OTH|100 MAIN ST^Anytown^CO^80000||||||||999001234
NTE|1|L|Patient level comment
PV1|1|O|MainOffice^^^cen loc||||js^John^Smith|||||||||||||||||||||||||||||||||||||200705311643
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|a very long group number 12345678901234567890||||20070101|S|||DOE^JANE^Q|01|19211012|RT 1 BOX 100^^ANYTOWN^TN ^37000|||||||||||||||||999999999A|||||||F||||||1419^5
ORC|NW||||CM||^^^^^R||200705311701|159^D^Sample||js^John^Smith
NTE|1|L|Order (ORC) level comment
OBR|1||QAT10|INR^BASIC METABOLIC PROFILE^H|||20091026173033||15^ml||N||Clinical Info with hex character " + "\u0016" + @" behind you||BL^HCL^Blood|<Provider>^John^Smith|||||||||||^^^^^R|||||||||20091026213033
NTE|1|L|First comment for the first OBR (BASIC METABOLIC PROFILE) with carriage return and line feed at the end\n\r
NTE|1|L|Second comment for the first OBR (BASIC METABOLIC PROFILE)
DG1|1|I9|V700^ROUTINE MEDICAL EXAM^I9|ROUTINE MEDICAL EXAM
DG1|2|I9|bogus|
OBX|1|NM|HT^Patient Height^Lab||57|
OBX|2|NM|WT^Patient Weight^Lab||125
OBX|3|num|ZSage^Age^H||27|years
OBR|2||QAT10|T2^Test Two^H|||||||N|||||<Provider>^John^Smith|||||||||||^^^^^R
OBX|1|num|ZSage^Age^H||27|years
OBX|2|TX|^^^TAW||test alternate code
";

            /***********************************************************************/
            /* Database set up - create patient and lab orders                     */
            /***********************************************************************/
		    DBHelpers.RemovePatient(Helpers.LastName);
		    // RemovePatient runs first under the same Helpers.LastName, so a patient left by an
		    // earlier run is cleared before AddPatient creates one. The returned Guid is the key
		    // for every later lookup in this case.
		    Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName,"Run_ORM_O01_LabOrders", false);
            // The person number is read back from the database rather than chosen by the test,
            // because only after AddPatient is there a number for the message to refer to.
            string personNumber = DBHelpers.FindPersonNumber(personId);

            // string.Replace swaps every occurrence, so both PID-2 and PID-3 receive the number.
            // In the verbatim message, the \n\r at the end of the first OBR note is four ordinary
            // characters rather than a line break. The control character in OBR-13 is spliced in
            // by closing the verbatim string and concatenating a normal escape.
            message = message.Replace("<PatientNumber>", personNumber);

            /***********************************************************************/
            /* Run the agent that transforms the message                           */
            /***********************************************************************/
		    agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
		    // Both options are written after seeding and immediately before RunAgent. They are the
		    // only per-run settings this case changes from what InitExistingAgent returned.
		    agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;

		    // Runs the import with the dtl name, message and options set above.
		    RunAgent();

			// Assert.IsTrue reports only pass or fail, so a failing run does not show the actual
			// counts. This case expects exactly one success and nothing in the holding tank.
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}

        /// <summary>
        /// Same setup as the baseline, but the message stops after the first OBR group and its
        /// three OBX segments. That leaves exactly one order, so the case can also check that the
        /// OBR-level comment is stored.
        /// </summary>
        [Test]
        public void Run_ORM_O01_LabOrders_singleOBR()
        {
            /****************************************************************/
            /* Set up to run the HL7 Import Agent                           */
            /****************************************************************/
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // The agent is looked up again rather than reused from the baseline, so options
            // changed by another case are not written by this one.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);

            /****************************************************************/
            /* Read in the HL7 Messages we are going to test                */
            /****************************************************************/
            message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20070531170334||ORM^O01|1180556500|P|2.3|||AL
NTE|1|L|Message level comment
PID|1|<PatientNumber>|<PatientNumber>|999001234|<LastName>^Run_ORM_O01_LabOrders||<DOB>|F||OTH|100 MAIN ST^Anytown^CO^80000||||||||999001234
NTE|1|L|Patient level comment
PV1|1|O|MainOffice^^^cen loc||||js^John^Smith|||||||||||||||||||||||||||||||||||||200705311643
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|a very long group number 12345678901234567890||||20070101|S|||DOE^JANE^Q|01|19211012|RT 1 BOX 100^^ANYTOWN^TN ^37000|||||||||||||||||999999999A|||||||F||||||1419^5
ORC|NW||||CM||^^^^^R||200705311701|159^D^Sample||js^John^Smith
NTE|1|L|Order (ORC) level comment
OBR|1||QAT10|INR^BASIC METABOLIC PROFILE^H|||20091026173033||15^ml||N||Clinical Info with hex character " + "\u0016" + @" behind you||BL^HCL^Blood|<Provider>^John^Smith|||||||||||^^^^^R|||||||||20091026213033
NTE|1|L|First comment for the first OBR (BASIC METABOLIC PROFILE) with carriage return and line feed at the end\n\r
NTE|1|L|Second comment for the first OBR (BASIC METABOLIC PROFILE)
DG1|1|I9|V700^ROUTINE MEDICAL EXAM^I9|ROUTINE MEDICAL EXAM
DG1|2|I9|bogus|
OBX|1|NM|HT^Patient Height^Lab||57|
OBX|2|NM|WT^Patient Weight^Lab||125
OBX|3|num|ZSage^Age^H||27|years
";

            /***********************************************************************/
            /* Database set up - create patient and lab orders                     */
            /***********************************************************************/
            DBHelpers.RemovePatient(Helpers.LastName);
            // The first name passed here differs from the PID given-name text,
            // Run_ORM_O01_LabOrders, which is left unchanged in this message.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORM_O01_LabOrders_singleOBR", false);
            string personNumber = DBHelpers.FindPersonNumber(personId);

            // Only <PatientNumber> is substituted; the number comes from FindPersonNumber on the
            // Guid returned above.
            message = message.Replace("<PatientNumber>", personNumber);

            /***********************************************************************/
            /* Run the agent that transforms the message                           */
            /***********************************************************************/
            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
            // Same two option values as the baseline, so any difference in outcome comes from the
            // shorter message.
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;

            // Runs the import over the single-order message.
            RunAgent();

            // The counters must match the baseline before the comment lookup below is meaningful.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            
            // Verify that the hl7 comment from the first OBR is present in the test_comment
            SmartDataTable obrComment = Interfaces.UnitTest.DBHelpers.GetOBRComment(agentInfo, personId);
            // GetOBRComment is keyed on personId, the Guid from AddPatient, and exactly one row is
            // expected, matching the single OBR group in this message.
            Assert.That(obrComment.Count == 1);
            // The cast to object makes != a reference comparison against null, bypassing any
            // operator overload on the indexer's return type. The check passes for any non-null
            // value and does not look at the comment text.
            Assert.That((object)obrComment[0]["test_comment"] != null);
        }

        /// <summary>
        /// Same message and patient as the baseline, but every route to an encounter is switched
        /// off: no encounter from the current date, no reuse of an existing one, and no creation by
        /// the interface. The expected result is no success and nothing in the holding tank.
        /// </summary>
        [Test]
        public void Run_ORM_O01_LabOrders_MissingEncounter()
        {
            /****************************************************************/
            /* Set up to run the HL7 Import Agent                           */
            /****************************************************************/
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Fresh agent lookup, so the encounter options set below are written onto this case's
            // agentInfo only.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);

            /****************************************************************/
            /* Read in the HL7 Messages we are going to test                */
            /****************************************************************/
            message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20070531170334||ORM^O01|1180556500|P|2.3|||AL
NTE|1|L|Message level comment
PID|1|<PatientNumber>|<PatientNumber>|999001234|<LastName>^Run_ORM_O01_LabOrders||<DOB>|F||OTH|100 MAIN ST^Anytown^CO^80000||||||||999001234
NTE|1|L|Patient level comment
PV1|1|O|MainOffice^^^cen loc||||js^John^Smith|||||||||||||||||||||||||||||||||||||200705311643
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|a very long group number 12345678901234567890||||20070101|S|||DOE^JANE^Q|01|19211012|RT 1 BOX 100^^ANYTOWN^TN ^37000|||||||||||||||||999999999A|||||||F||||||1419^5
ORC|NW||||CM||^^^^^R||200705311701|159^D^Sample||js^John^Smith
NTE|1|L|Order (ORC) level comment
OBR|1||QAT10|INR^BASIC METABOLIC PROFILE^H|||20091026173033||15^ml||N||Clinical Info with hex character " + "\u0016" + @" behind you||BL^HCL^Blood|<Provider>^John^Smith|||||||||||^^^^^R|||||||||20091026213033
NTE|1|L|First comment for the first OBR (BASIC METABOLIC PROFILE) with carriage return and line feed at the end\n\r
NTE|1|L|Second comment for the first OBR (BASIC METABOLIC PROFILE)
DG1|1|I9|V700^ROUTINE MEDICAL EXAM^I9|ROUTINE MEDICAL EXAM
DG1|2|I9|bogus|
OBX|1|NM|HT^Patient Height^Lab||57|
OBX|2|NM|WT^Patient Weight^Lab||125
OBX|3|num|ZSage^Age^H||27|years
OBR|2||QAT10|T2^Test Two^H|||||||N|||||<Provider>^John^Smith|||||||||||^^^^^R
OBX|1|num|ZSage^Age^H||27|years
OBX|2|TX|^^^TAW||test alternate code
";

            /***********************************************************************/
            /* Database set up - create patient and lab orders                     */
            /***********************************************************************/
            DBHelpers.RemovePatient(Helpers.LastName);
            // The first name matches the given name in the PID segment, Run_ORM_O01_LabOrders,
            // which this message keeps from the baseline.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORM_O01_LabOrders", false);
            string personNumber = DBHelpers.FindPersonNumber(personId);

            // As in the baseline, both PID-2 and PID-3 are replaced with the number read back for
            // the new patient.
            message = message.Replace("<PatientNumber>", personNumber);

            /***********************************************************************/
            /* Run the agent that transforms the message                           */
            /***********************************************************************/
            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
            // The location and time-zone options match the baseline, so only the encounter
            // settings below differ.
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;

            // These three options together turn off all encounter sources named in the options, so
            // the patient has no encounter available when the order is imported.
            agentInfo.Options["USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"] = NGValue_No;
            agentInfo.Options["USE_EXISTING_ENCOUNTER"] = NGValue_No;
            agentInfo.Options["Interface_Creates_Encounter"] = NGValue_No;

            // The match criteria are a list of three names, built as an ArrayList and then wrapped
            // in NGValue, the same wrapping the ORR cases use for their message list.
            ArrayList encounterMatchCriteria = new ArrayList();
            encounterMatchCriteria.Add("provider_id");
            encounterMatchCriteria.Add("referring_provider_id");
            encounterMatchCriteria.Add("location_id");

            // Overwrites the Encounter_Match_Criteria entry with the three-name list for this run.
            agentInfo.Options["Encounter_Match_Criteria"] = new NGValue(encounterMatchCriteria);

            // Runs the import with encounter creation disabled.
            RunAgent();

            // Zero successes and zero held messages: the message is counted as neither processed
            // nor set aside.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// ORR^O02 response in which ORC-2 is the fixed text NGN11126, not a number taken from an
        /// order the test created. No encounter or lab order is seeded, and the agent is expected
        /// to report no success and hold nothing. A doubled quotation mark in the verbatim text
        /// stands for a single one, so several ORC and OBR fields end with a literal quote.
        /// </summary>
        [Test]
        public void Run_ORR_OrderResponseBadData()
        {
            /****************************************************************/
            /* Set up to run the HL7 Import Agent                           */
            /****************************************************************/
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Fresh agent lookup before the ORR-specific options below replace its message list
            // and order-number settings.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            
            /****************************************************************/
            /* Read in the HL7 Messages we are going to test                */
            /****************************************************************/
        	message = @"
MSH|^~\&|TDS||LIS||20010926090635|ENTERED BY:TSTUSER|ORR^O02|OLBIF3760|D|2.1
MSA|AA|ERED BY:TSTUSER, USER^M
PID|1|20003|<PatientNumber>|43395|<LastName>^Run_ORR_OrderResponse||<DOB>|F||||||||||7256-43395|||||||||||||
ORC|NA|NGN11126|Lab121||||||200109260902|ENTERED BY:TSTUSER^USER^""
OBR||||19380^^RPR|||||||||||BL^^^|00067^BOND^JAMES^""^JBAA||    1.01|||||||||^^^^^R^^||||
";

            /****************************************************************/
            /* Configure options, messages for HL7 Export agent             */
            /****************************************************************/

            /**************** Configure the HL7 Update Lab Orders **********/
			ArrayList receivedMessagesList = new ArrayList();
			// The message list holds one entry, ORR, so the configured HL7_Messages value names
			// only order responses.
			receivedMessagesList.Add("ORR");
			// The list is wrapped in NGValue before it is stored, as the Options indexer is
			// assigned NGValue objects throughout this class.
			agentInfo.Options["HL7_Messages"] = new NGValue(receivedMessagesList);

            // Going by the option names, the OBR placer and filler numbers are ignored. ORC-2 is
            // tied to the GalraNo order number and ORC-3, Lab121 in this message, to the external
            // order number.
            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
		    /***********************************************************************/
		    /* Database set up - create patient and lab orders                     */
		    /***********************************************************************/
		    DBHelpers.RemovePatient(Helpers.LastName);
		    // The returned Guid is discarded, and this case neither replaces <PatientNumber> nor
		    // adds an encounter or lab order. The run therefore has no order created by the test
		    // that NGN11126 could match.
		    DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORR_OrderResponse", false);
            
            /***********************************************************************/
            /* Run the agent that transforms the message                           */
            /***********************************************************************/
			RunAgent();

			// The expected outcome is no success and no held message for an ORR whose order number
			// is NGN11126.
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}

        /// <summary>
        /// Same ORR message and options as the bad-data case, except that ORC-2 is the
        /// &lt;LabUfoNum&gt; placeholder. The test seeds a patient, an encounter and a lab order so
        /// the placeholder can be filled in, and one success is expected.
        /// </summary>
        [Test]
        public void Run_ORR_OrderResponseGoodData()
        {
            /****************************************************************/
            /* Set up to run the HL7 Import Agent                           */
            /****************************************************************/
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Fresh agent lookup; the ORR options below are the same four as in the bad-data case.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            
            /****************************************************************/
            /* Read in the HL7 Messages we are going to test                */
            /****************************************************************/
        	message = @"
MSH|^~\&|TDS||LIS||20010926090635|ENTERED BY:TSTUSER|ORR^O02|OLBIF3760|D|2.1
MSA|AA|ERED BY:TSTUSER, USER^M
PID|1|20003|<PatientNumber>|43395|<LastName>^Run_ORR_OrderResponse||<DOB>|F||||||||||7256-43395|||||||||||||
ORC|NA|<LabUfoNum>|Lab121||||||200109260902|ENTERED BY:TSTUSER^USER^""
OBR||||19380^^RPR|||||||||||BL^^^|00067^BOND^JAMES^""^JBAA||    1.01|||||||||^^^^^R^^||||
";

            /****************************************************************/
            /* Configure options, messages for HL7 Export agent             */
            /****************************************************************/

            /**************** Configure the HL7 Update Lab Orders **********/
			ArrayList receivedMessagesList = new ArrayList();
			receivedMessagesList.Add("ORR");
			// One-entry ORR list, wrapped in NGValue as in the bad-data case.
			agentInfo.Options["HL7_Messages"] = new NGValue(receivedMessagesList);

            // Same order-number mapping as the bad-data case, so ORC-2 is again the field this
            // case controls through the placeholder.
            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
		    /***********************************************************************/
		    /* Database set up - create patient and lab orders                     */
		    /***********************************************************************/
		    DBHelpers.RemovePatient(Helpers.LastName);
            // Unlike the bad-data case, the Guid is kept because the encounter, the person number
            // and the lab order all hang off it.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORR_OrderResponse", false);
            // The encounter is created before the lab order, since AddLabOrder below needs an
            // Encounter object built from this Guid.
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);
		    string personNumber = DBHelpers.FindPersonNumber(personId);
            // Fills both PID-3 and the other <PatientNumber> occurrence with the number read back
            // for the new patient.
            message = message.Replace("<PatientNumber>", personNumber);

            // The as cast yields null if ActivePerson is not a Person, and the next line would
            // then throw a NullReferenceException on person.ChartCollection.
            Person person = agentInfo.ActivePerson as Person;
            // The collection is built from the first chart and the new encounter's Guid.
            // ChartCollection[0] assumes the patient has at least one chart, and encounters[0]
            // takes the first encounter returned.
            EncounterCollection encounters = new EncounterCollection( agentInfo, person.ChartCollection[0], encounterId );
            Encounter encounter = encounters[0];

            // The lab order is added under the new patient and encounter. Its number is then read
            // through Helpers.LabUfoNum on the next line.
            Interfaces.UnitTest.DBHelpers.AddLabOrder(agentInfo, personId, encounter, false);
            // Helpers.LabUfoNum is read only after AddLabOrder has run, so ORC-2 receives the
            // value as it stands once the order exists.
            message = message.Replace("<LabUfoNum>", Helpers.LabUfoNum);
            
            /***********************************************************************/
            /* Run the agent that transforms the message                           */
            /***********************************************************************/
			RunAgent();

			// Expects exactly one success and an empty holding tank for the ORR that refers to the
			// seeded order.
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}

        /// <summary>
        /// Same seeded order as the good-data case, but MSA-1 is NA instead of AA, and three
        /// workflow options are set. The assertions still expect one success, so a negatively
        /// acknowledged response counts as processed under this configuration.
        /// </summary>
        [Test]
        public void Run_ORR_OrderResponseGoodDataButNack()
        {
            /****************************************************************/
            /* Set up to run the HL7 Import Agent                           */
            /****************************************************************/
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Fresh agent lookup before the ORR and workflow options are written.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            
            /****************************************************************/
            /* Read in the HL7 Messages we are going to test                */
            /****************************************************************/
        	message = @"
MSH|^~\&|TDS||LIS||20010926090635|ENTERED BY:TSTUSER|ORR^O02|OLBIF3760|D|2.1
MSA|NA|ERED BY:TSTUSER, USER^M
PID|1|20003|<PatientNumber>|43395|<LastName>^Run_ORR_OrderResponse||<DOB>|F||||||||||7256-43395|||||||||||||
ORC|NA|<LabUfoNum>|Lab121||||||200109260902|ENTERED BY:TSTUSER^USER^""
OBR||||19380^^RPR|||||||||||BL^^^|00067^BOND^JAMES^""^JBAA||    1.01|||||||||^^^^^R^^||||
";
            /****************************************************************/
            /* Configure options, messages for HL7 Export agent             */
            /****************************************************************/

            /**************** Configure the HL7 Update Lab Orders **********/
			ArrayList receivedMessagesList = new ArrayList();
			receivedMessagesList.Add("ORR");
			// One-entry ORR list, wrapped in NGValue as in the other ORR cases.
			agentInfo.Options["HL7_Messages"] = new NGValue(receivedMessagesList);

            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
            // The three workflow options are written only in this case. Order creator updates are
            // off, while ordering provider and workflow group updates are on.
            agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Update_Workflow_Group"] = NGValue_Yes;
		    /***********************************************************************/
		    /* Database set up - create patient and lab orders                     */
		    /***********************************************************************/
            DBHelpers.RemovePatient(Helpers.LastName);
            // Seeding follows the good-data case step for step: patient, encounter, person number,
            // chart lookup, lab order, then the order number substitution.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORR_OrderResponse", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);
		    string personNumber = DBHelpers.FindPersonNumber(personId);
            message = message.Replace("<PatientNumber>", personNumber);

            Person person = agentInfo.ActivePerson as Person;
            // Same chart and encounter lookup as the good-data case; it also relies on
            // ActivePerson being a Person with at least one chart.
            EncounterCollection encounters = new EncounterCollection( agentInfo, person.ChartCollection[0], encounterId );
            Encounter encounter = encounters[0];

            // Adds the lab order whose number the ORC-2 placeholder refers to.
            Interfaces.UnitTest.DBHelpers.AddLabOrder(agentInfo, personId, encounter, false);
            // Substitution again follows AddLabOrder so that ORC-2 carries the number of the order
            // just added.
            message = message.Replace("<LabUfoNum>", Helpers.LabUfoNum);
            /***********************************************************************/
            /* Run the agent that transforms the message                           */
            /***********************************************************************/
			RunAgent();

			// Expects the same counters as the AA case, one success and no held message.
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}

        /// <summary>
        /// AddPerson is used instead of AddPatient, and the &lt;PatientNumber&gt; placeholders are
        /// never replaced, so both PID fields keep that literal text. The expected result is
        /// neither a success nor a held message.
        /// </summary>
        [Test]
        public void Run_LabOrderImport_WithoutPatientChart()
        {
            /****************************************************************/
            /* Set up to run the HL7 Import Agent                           */
            /****************************************************************/
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Fresh agent lookup; this case changes no options before running.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);

            /****************************************************************/
            /* Read in the HL7 Messages we are going to test                */
            /****************************************************************/
            message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20070531170334||ORM^O01|1180556500|P|2.3|||AL
NTE|1|L|Message level comment
PID|1|<PatientNumber>|<PatientNumber>|999001234|<LastName>^Run_ORM_O01_LabOrders||<DOB>|F||OTH|100 MAIN ST^Anytown^CO^80000||||||||999001234
NTE|1|L|Patient level comment
PV1|1|O|MainOffice^^^cen loc||||js^John^Smith|||||||||||||||||||||||||||||||||||||200705311643
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|a very long group number 12345678901234567890||||20070101|S|||DOE^JANE^Q|01|19211012|RT 1 BOX 100^^ANYTOWN^TN ^37000|||||||||||||||||999999999A|||||||F||||||1419^5
ORC|NW||||CM||^^^^^R||200705311701|159^D^Sample||js^John^Smith
NTE|1|L|Order (ORC) level comment
OBR|1||QAT10|INR^BASIC METABOLIC PROFILE^H|||20091026173033||15^ml||N||Clinical Info with hex character " + "\u0016" + @" behind you||BL^HCL^Blood|<Provider>^John^Smith|||||||||||^^^^^R|||||||||20091026213033
NTE|1|L|First comment for the first OBR (BASIC METABOLIC PROFILE) with carriage return and line feed at the end\n\r
NTE|1|L|Second comment for the first OBR (BASIC METABOLIC PROFILE)
DG1|1|I9|V700^ROUTINE MEDICAL EXAM^I9|ROUTINE MEDICAL EXAM
DG1|2|I9|bogus|
OBX|1|NM|HT^Patient Height^Lab||57|
OBX|2|NM|WT^Patient Weight^Lab||125
OBX|3|num|ZSage^Age^H||27|years
OBR|2||QAT10|T2^Test Two^H|||||||N|||||<Provider>^John^Smith|||||||||||^^^^^R
OBX|1|num|ZSage^Age^H||27|years
OBX|2|TX|^^^TAW||test alternate code
";

            /***********************************************************************/
            /* Database set up - create patient and lab orders                     */
            /***********************************************************************/
            DBHelpers.RemovePatient(Helpers.LastName);
            // AddPerson's result, if any, is not used, and no person number is looked up for the
            // message.
            DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Run_ORM_O01_LabOrders");

            /***********************************************************************/
            /* Run the agent that transforms the message                           */
            /***********************************************************************/
            RunAgent();

            // Zero successes and zero held messages, the same counters as the case with encounters
            // disabled.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }


        /// <summary>
        /// PV1-7, ORC-12 and OBR-16 in both order groups are left empty. The PID given name is
        /// ORM_O01_LabOrders_NoProvider, and one success is expected.
        /// </summary>
        [Test]
        public void Run_LabOrderImport_WithoutProviderInformation()
        {
            /****************************************************************/
            /* Set up to run the HL7 Import Agent                           */
            /****************************************************************/
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Fresh agent lookup; the location and time-zone options below match the baseline.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);

            /****************************************************************/
            /* Read in the HL7 Messages we are going to test                */
            /****************************************************************/
            message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20070531170334||ORM^O01|1180556500|P|2.3|||AL
NTE|1|L|Message level comment
PID|1|<PatientNumber>|<PatientNumber>|999001234|<LastName>^ORM_O01_LabOrders_NoProvider||<DOB>|F||OTH|100 MAIN ST^Anytown^CO^80000||||||||999001234
NTE|1|L|Patient level comment
PV1|1|O|MainOffice^^^cen loc|||||||||||||||||||||||||||||||||||||||||200705311643
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|a very long group number 12345678901234567890||||20070101|S|||DOE^JANE^Q|01|19211012|RT 1 BOX 100^^ANYTOWN^TN ^37000|||||||||||||||||999999999A|||||||F||||||1419^5
ORC|NW||||CM||^^^^^R||200705311701|159^D^Sample||
NTE|1|L|Order (ORC) level comment
OBR|1||QAT10|INR^BASIC METABOLIC PROFILE^H|||20091026173033||15^ml||N||Clinical Info with hex character " + "\u0016" + @" behind you||BL^HCL^Blood||||||||||||^^^^^R|||||||||20091026213033
NTE|1|L|First comment for the first OBR (BASIC METABOLIC PROFILE) with carriage return and line feed at the end\n\r
NTE|1|L|Second comment for the first OBR (BASIC METABOLIC PROFILE)
DG1|1|I9|V700^ROUTINE MEDICAL EXAM^I9|ROUTINE MEDICAL EXAM
DG1|2|I9|bogus|
OBX|1|NM|HT^Patient Height^Lab||57|
OBX|2|NM|WT^Patient Weight^Lab||125
OBX|3|num|ZSage^Age^H||27|years
OBR|2||QAT10|T2^Test Two^H|||||||N||||||||||||||||^^^^^R
OBX|1|num|ZSage^Age^H||27|years
OBX|2|TX|^^^TAW||test alternate code
";

            /***********************************************************************/
            /* Database set up - create patient and lab orders                     */
            /***********************************************************************/
            DBHelpers.RemovePatient(Helpers.LastName);
            // The first name passed here equals the PID given name ORM_O01_LabOrders_NoProvider.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORM_O01_LabOrders_NoProvider", false);
            string personNumber = DBHelpers.FindPersonNumber(personId);

            // Fills PID-2 and PID-3 with the number read back for this patient.
            message = message.Replace("<PatientNumber>", personNumber);

            /***********************************************************************/
            /* Run the agent that transforms the message                           */
            /***********************************************************************/
            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
            // Same time-zone value as the baseline, written after seeding.
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;

            // Unlike the other ORM cases, this one clears the lab order cross-reference table and
            // then calls AddPerson with the same names that AddPatient already used. Both happen
            // after the options are set and just before RunAgent.
            DBHelpers.CleanLabOrderXrefTable();
            DBHelpers.AddPerson(agentInfo, Helpers.LastName, "ORM_O01_LabOrders_NoProvider");

            // Runs the import over the message with empty provider fields.
            RunAgent();

            // One success and no held message are expected even though every provider field is
            // empty.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// ORU result message in which the test fills PV1-19 and OBR-3, run against a patient
        /// created by AddPatient. It is the only case in this class that expects a message in the
        /// holding tank.
        /// </summary>
        [Test]
        public void Run_LabResultsImport_WithoutPatientChart()
        {
            /****************************************************************/
            /* Set up to run the HL7 Import Agent                           */
            /****************************************************************/
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Fresh agent lookup; like the patient-without-chart case, this one sets no options.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);

            /****************************************************************/
            /* Read in the HL7 Messages we are going to test                */
            /****************************************************************/
            message = @"
MSH|^~\&|LAB|TEST|Axolotl|Elysium|20070802160325.294-0700||ORU|1186095805294|P|2.3|19815793
PID|1|27-83-23|<PatientNumber>||<LastName>^Run_ORU_LabResults||<DOB>|F||B|#2 SAMPLE WAY^^ANYTOWN^CA^90000^USA||5555550100|||||00000000001|999005678
PV1|5793|I||R|||<Provider>|DC108386-3C3A-4D2A-8522-B4B68411A987^PROVIDER^ALEX^B^^^MD^L|D0E224BD-2D03-41AD-A008-DB7340192B8F^PROVIDER^SAM^^^^MD^L|DSC||||7||N||S|<Encounter_ID>
PV2|California||fever|||||||||||||||||||||
ORC|NW|ORC2|ORC3||F||^^^^^R||200706261157|159^D^Sample||C706AC9B-07A5-4436-9BD0-99AC04AF5CE2^Scooby^Doo
OBR|1|OBR2|<OBR3>^LAB|L^LEAD^L|||200401030654|||||||200401030741||<Provider>||||||200401051202||S|F||^^^ROUTINE
OBX|1|ST|TSH^TSH^L^3016-3^THYROTROPIN^LN||<0.03|MCU/ML^^L|0.49-4.67|AA|||F
OBX|1|ST|HCT^Hematocrit^L||<0.03|MCU/ML^^L|0.49-4.67|AA|||F
";
		
            /***********************************************************************/
            /* Database set up - create patient and lab orders                     */
            /***********************************************************************/
			string encId = System.Environment.MachineName + "_LabResultsImport_WithoutPatientChart";
			// Keeps at most the last 80 characters of encId. The fixed suffix is 37 characters
			// long, so a 50-character machine name gives 87 characters, a start index of 7, and
			// the last 80 kept; a total of 79 or fewer starts at 0 and keeps the whole string.
			message = message.Replace("<Encounter_ID>", encId.Substring((encId.Length >= 80)?encId.Length - 80:0));

			// OBR-3 becomes the test name, followed by the existing ^LAB component.
			message = message.Replace("<OBR3>", "Run_LabResultsImport_WithoutPatientChart");

            string lastName = Helpers.LastName + "LabResNoChart";
            // Keeps at most the last 13 characters. Because the LabResNoChart suffix is itself 13
            // characters, the result is always exactly that suffix, whatever Helpers.LastName
            // holds.
            lastName = lastName.Substring((lastName.Length >= 13)?lastName.Length - 13:0);
			// Removes and then adds under the shortened name, so the patient created here is found
			// under LabResNoChart, not under Helpers.LastName.
			DBHelpers.RemovePatient(lastName);
			// The Guid is discarded, and no person number is substituted into this message.
			DBHelpers.AddPatient(agentInfo, lastName, "Run_LabResultsImport_WithoutPatientChart", false);
            
            /***********************************************************************/
            /* Run the agent that transforms the message                           */
            /***********************************************************************/
            RunAgent();

			// No success and exactly one held message: this ORU message is expected to be set
			// aside rather than imported.
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
		}

        #endregion
    }
}
