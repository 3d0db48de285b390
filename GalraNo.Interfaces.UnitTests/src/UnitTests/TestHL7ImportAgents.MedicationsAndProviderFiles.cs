/*
 * Drives HL7 import agents end to end against the database. Each test loads a configured agent
 * with Helpers.InitExistingAgent, overrides entries in its Options, stores an HL7 message in the
 * message field, seeds patients or providers through DBHelpers and then calls RunAgent. Results
 * are checked through AgentMetrics counters, the cross-reference tables and reloaded Medication or
 * Provider collections. The medication tests send RDE^O11 orders that place one fixed provider
 * GUID in different ORC or PV1 fields, and the provider tests send MFN^M02 staff messages whose
 * MFE event code adds, deactivates or reactivates a record. The asserts expect counters to keep
 * adding up while the same agentInfo instance is reused, so a second RunAgent call on one agent
 * expects a SuccessCount of 2.
 */
namespace GalraNo.Interfaces.UnitTests
{
    using System;
    using System.Linq;
    using System.Runtime.Remoting.Lifetime;
    using System.Runtime.Remoting;
    using NUnit.Framework;
    using GalraNo.Interfaces.TransportLayer;
    using GalraNo.Interfaces.DataModel;
    using GalraNo.Interfaces.Common;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Interfaces.UnitTest;

    /// <summary>
    /// This class is used to test the all HL7ImportAgents.
    /// </summary>
    [TestFixture]
    public class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        #region Fields
        #region Private Fields
        /// <summary>
        /// Represents a CrossReferenceManager.
        /// </summary>
        protected CrossReferenceManager xref;

        /// <summary>
        /// Represents the object for message.
        /// </summary>
        private string message;

        /// <summary>
        /// Represents the DTL.
        /// </summary>
        private string dtl;
        #endregion
        #endregion

#region Tests
        #region Public Methods
        /// <summary>
        /// Test Test_HL7_LabResultsGeneration For insert.
        /// </summary>
        [Test]
        public void TestResultsGeneration()
        {
            // Runs before the agent is loaded, removing any lab order stored under UFO777 together
            // with its results before anything is added.
            DBHelpers.RemoveLabOrderWithItsResults("UFO777");
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            Guid patId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_LabResults_Generation", false);
            Guid encId = DBHelpers.AddEncounter(agentInfo, patId);

            int PatientNumber = DBHelpers.FindPersonNumber(patId);

            // Reads the person from agentInfo.ActivePerson after AddPatient; the as cast gives
            // null for any other type, and the next line would then throw on ChartCollection.
            Person person = agentInfo.ActivePerson as Person;
            // Loads the encounter just added by its id within the person's first chart, and
            // encounters[0] relies on that lookup having found it.
            EncounterCollection encounters = new EncounterCollection(agentInfo, person.ChartCollection[0], encId);
            Encounter Encounter = encounters[0];

            // The test has no assertions, so it passes whenever seeding the patient, encounter and
            // lab order throws no exception.
            DBHelpers.AddLabOrder(agentInfo, patId, Encounter, true);
        }

        /// <summary>
        /// Test Geneticlly Engineered Generic HL7 Medication Import For insert.
        /// </summary>
        [Test]
        public void Run_MedicationImport()
        {
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_MEDICATIONIMPORT_AGENT);
            // Options are overridden after InitExistingAgent and before RunAgent; the two ORC
            // options take the filler and placer number settings from the base class constants.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = NGValue_Provider_Guid;
            agentInfo.Options["Med_ORC_FillerOrderNumber_Option"] = NGValue_Med_ORC_FillerOrderNumber_Option;
            agentInfo.Options["Med_ORC_PlacerOrderNumber_Option"] = NGValue_Med_ORC_PlacerOrderNumber_Option;

            // ORC-3 carries a placeholder for the filler order number, and ORC-10 and ORC-12 carry
            // the same provider GUID, matching the Provider_ID_Option set above; the <LastName>
            // and <DOB> placeholders are not replaced in this method.
            this.message = "MSH|^~\\&|Rcopia|Rcopia|||20040726||RDE^O11|14332|P|2.3\r\n" +
                          "PID|||||<LastName>^Run_MedicationImport||<DOB>|U|||123 Evergreen Terrace^^Anytown^MA^00001||8887776565^PRN^PH^^^888^7776565~\r\n" +
                          "ORC|NW||<externalmedid>|||||||F944E059-48A6-4AC2-91CE-94538A183C9C^UnitTests^Interfaces||F944E059-48A6-4AC2-91CE-94538A183C9C^UnitTests^Interfaces\r\n" +
                          "RXE|90^Q12H^0^20040605^20040705|63304076220^AMOXICILLIN|1||tablet||1T PO OD^Take one tablet by mouth daily||G|30|tablet||||7486||||||^instructions|||||||||||||||||||CVS down the way|12619 Wisteria Drive, Germantown, MD\r\n" +
                          "ZMD|Y|\r\n" +
                          "NTE|||Report Side Effects Immediately";

            DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_MedicationImport", false);

            // A new GUID on each run makes the external medication id unique, so the xref query
            // below can only match the row written by this run.
            string externalMedId = Guid.NewGuid().ToString();
            this.message = this.message.Replace("<externalmedid>", externalMedId);

            this.RunAgent();

            //verify the result of this import
            Guid medId = Guid.NewGuid();
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                // intrf_patmed_xref maps the external id sent in ORC-3 to the internal medication
                // id, which GetSysGuid turns into a Guid for the collection load.
                medId = client.ExecuteSmartValue("SELECT internal_rec_id FROM intrf_patmed_xref WHERE external_rec_id = @externalID", new SmartParam("@externalID", externalMedId)).GetSysGuid();
                MedicationCollection rxCollection = new MedicationCollection(this.agentInfo, medId);
                Medication rx = rxCollection[0];

                //the uniq_id and renewparent_id should be the same.
                Assert.That(rx.UniqId, Is.EqualTo(rx.RenewParentID));
                // Kept so the second import can be shown to update this medication rather than add
                // a new one.
                medId = rx.UniqId;
            }

            //run the agent again to check to see if the value was Update the DB
            this.message = "MSH|^~\\&|Rcopia|Rcopia|||20040726||RDE^O11|14332|P|2.3\r\n" +
                          "PID|||||<LastName>^Run_MedicationImport||<DOB>|U|||123 Evergreen Terrace^^Anytown^MA^00001||8887776565^PRN^PH^^^888^7776565~\r\n" +
                          "ORC|NW||<externalmedid>|||||||F944E059-48A6-4AC2-91CE-94538A183C9C^UnitTests^Interfaces||F944E059-48A6-4AC2-91CE-94538A183C9C^UnitTests^Interfaces\r\n" +
                          "RXE|50^Q12H^0^20040605^20040705|63304076220^AMOXICILLIN|1||tablet||1T PO OD^Take one tablet by mouth daily||G|30|tablet||||7486||||||^instructions|||||||||||||||||||CVS down the way|12619 Wisteria Drive, Germantown, MD\r\n" +
                          "ZMD|Y|\r\n" +
                          "NTE|||Report Side Effects Immediately";
            // The second message is the first with the leading quantity component of RXE-1 changed
            // from 90 to 50, and it reuses the same external id so the import targets the existing
            // medication.
            this.message = this.message.Replace("<externalmedid>", externalMedId);
            this.RunAgent();

            //verify the result of this import
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                Guid updatedMedId = client.ExecuteSmartValue("SELECT internal_rec_id FROM intrf_patmed_xref WHERE external_rec_id = @externalID", new SmartParam("@externalID", externalMedId)).GetSysGuid();
                MedicationCollection rxCollection = new MedicationCollection(this.agentInfo, updatedMedId);
                Medication rx = rxCollection[0];

                //the quantity is updated on the same medication.
                Assert.That(rx.RXQuantity, Is.EqualTo("50"));
                // An equal UniqId together with quantity 50 shows the record was updated in place,
                // since a separate insert would carry a different UniqId.
                Assert.That(medId, Is.EqualTo(rx.UniqId));
            }

            //verify the agent stats
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 2);
            // agentInfo is not reloaded between the two RunAgent calls, so the SuccessCount of 2
            // checked above counts both imports, and neither may land in the holding tank.
            Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Test Geneticlly Engineered Generic QS1 HL7 Medication Import For insert.
        /// </summary>
        [Test]
        public void Run_QS1MedicationImport()
        {
            // dtl holds a DTL type name as a plain string, and this test is the only place here
            // that assigns it.
            dtl = "GalraNo.Interfaces.DTL.HL7QS1Import";
            // Uses a literal agent name instead of a base class constant, and additionally sets
            // Interface_User_Id to zero.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_QS1MedicationImport");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = NGValue_Provider_Guid;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Med_ORC_FillerOrderNumber_Option"] = NGValue_Med_ORC_FillerOrderNumber_Option;
            agentInfo.Options["Med_ORC_PlacerOrderNumber_Option"] = NGValue_Med_ORC_PlacerOrderNumber_Option;

            // Besides ORC-10 and ORC-12, the provider GUID also appears in PV1-7, and ORC-2 and
            // ORC-3 both hold 24.
            this.message = "MSH|^~\\&|Rcopia|Rcopia|||20040726||RDE^O11|14332|P|2.3\r\n" +
                          "PID|||||<LastName>^Run_MedicationImport||<DOB>|U|||123 Evergreen Terrace^^Anytown^MA^00001||8887776565^PRN^PH^^^888^7776565~\r\n" +
                          "PV1|1|O|||||F944E059-48A6-4AC2-91CE-94538A183C9C^UnitTests^Interfaces|||||||||||||||||||||||||||||||||||||200403011458||||||\r\n" +
                          "ORC|NW|24|24|||||||F944E059-48A6-4AC2-91CE-94538A183C9C^UnitTests^Interfaces||F944E059-48A6-4AC2-91CE-94538A183C9C^UnitTests^Interfaces\r\n" +
                          "RXE|90^Q12H^0^20040605^20040705|63304076220^AMOXICILLIN|1||tablet||1T PO OD^Take one tablet by mouth daily||G|30|tablet||||7486||||||^instructions|||||||||||||||||||CVS down the way|12619 Wisteria Drive, Germantown, MD\r\n" +
                          "ZMD|Y|\r\n" +
                          "NTE|||Report Side Effects Immediately";

            DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_MedicationImport", false);
            this.RunAgent();

            //verify the agent stats
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Test Geneticlly Engineered Generic HL7 Medication Import For insert.
        /// </summary>
        [Test]
        public void Run_MedicationImportFailure()
        {
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_MEDICATIONIMPORT_AGENT);
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = NGValue_Provider_Guid;

            // Compared with Run_MedicationImport_PV19, which expects success with the provider
            // GUID in the same PV1-9 position, this order uses control code NW, puts X123456 in
            // ORC-2 with ORC-3 empty, and has no ZMD segment.
            this.message = "MSH|^~\\&|Rcopia|Rcopia|||20070228121153-0500||RDE^O11|672631_1|P|2.3\r\n" +
                          "PID|||||<LastName>^Run_MedicationImport||<DOB>|F|||930 Revolution Dr St^^Havre De Grace^MD^21078||4102814141^PRN^PH^^^410^2814141|4410241111^WPN^PH^^^441^0241111\r\n" +
                          "PV1|1||||||||F944E059-48A6-4AC2-91CE-94538A183C9C^UnitTests^Interfaces|||||||||||||||||||||||||||||||||||200607050939\r\n" +
                          "ORC|NW|X123456|||||||20081006121049-0500|||\r\n" +
                          "RXE|72^Q4-6H^4^20081006000000-0500^20081015000000-0500|00006054382^Zocor (simvastatin) Tablet 80 mg|3||tablet|^Tablet|^3 tablet by mouth every four to six hours||G|72|tablet|0||||0|0|20070228000000-0500";

            DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_MedicationImport", false);
            // Only FailedCount is checked, and it must be exactly 1 after this single import.
            this.RunAgent();

            //verify the agent stats
            Assert.IsTrue(this.agentInfo.AgentMetrics.FailedCount == 1);
        }

        /// <summary>
        /// Test Geneticlly Engineered Generic HL7 Medication Import For insert.
        /// </summary>
        [Test]
        public void Run_MedicationImport_PV17()
        {
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_MEDICATIONIMPORT_AGENT);
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = NGValue_Provider_Guid;

            // Puts the provider GUID in PV1-7 with no provider in ORC, holds 24 in ORC-3, uses S
            // instead of G in RXE-9 and sends ZMD with N.
            this.message = "MSH|^~\\&|Rcopia|Rcopia|||20070228121153-0500||RDE^O11|672631_1|P|2.3\r\n" +
                          "PID|||||<LastName>^Run_MedicationImport||<DOB>|F|||930 Revolution Dr St^^Havre De Grace^MD^21078||4102814141^PRN^PH^^^410^2814141|4410241111^WPN^PH^^^441^0241111\r\n" +
                          "PV1|1||||||F944E059-48A6-4AC2-91CE-94538A183C9C^UnitTests^Interfaces|||||||||||||||||||||||||||||||||||||200607050939\r\n" +
                          "ORC|NW||24||||||20081006121049-0500|||\r\n" +
                          "RXE|72^Q4-6H^4^20081006000000-0500^20081015000000-0500|00006054382^Zocor (simvastatin) Tablet 80 mg|3||tablet|^Tablet|^3 tablet by mouth every four to six hours||S|72|tablet|0||||0|0|20070228000000-0500\r\n" +
                          "ZMD|N|";

            DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_MedicationImport", false);
            this.RunAgent();

            //verify the agent stats
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
            // As in the other PV1 variants, one successful import and an empty holding tank are
            // expected.
            Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Test Geneticlly Engineered Generic HL7 Medication Import For insert.
        /// </summary>
        [Test]
        public void Run_MedicationImport_PV18()
        {
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_MEDICATIONIMPORT_AGENT);
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = NGValue_Provider_Guid;

            // Same order as the PV17 variant but with the provider GUID in PV1-8, ORC-1 set to RP,
            // the HL7 replace code, and no ZMD segment.
            this.message = "MSH|^~\\&|Rcopia|Rcopia|||20070228121153-0500||RDE^O11|672631_1|P|2.3\r\n" +
                          "PID|||||<LastName>^Run_MedicationImport||<DOB>|F|||930 Revolution Dr St^^Havre De Grace^MD^21078||4102814141^PRN^PH^^^410^2814141|4410241111^WPN^PH^^^441^0241111\r\n" +
                          "PV1|1|||||||F944E059-48A6-4AC2-91CE-94538A183C9C^UnitTests^Interfaces||||||||||||||||||||||||||||||||||||200607050939\r\n" +
                          "ORC|RP||24||||||20081006121049-0500|||\r\n" +
                          "RXE|72^Q4-6H^4^20081006000000-0500^20081015000000-0500|00006054382^Zocor (simvastatin) Tablet 80 mg|3||tablet|^Tablet|^3 tablet by mouth every four to six hours||G|72|tablet|0||||0|0|20070228000000-0500";

            DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_MedicationImport", false);
            this.RunAgent();

            //verify the agent stats
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Test Geneticlly Engineered Generic HL7 Medication Import For insert.
        /// </summary>
        [Test]
        public void Run_MedicationImport_PV19()
        {
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_MEDICATIONIMPORT_AGENT);
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = NGValue_Provider_Guid;

            // Provider GUID moves to PV1-9 and ORC-1 is OD, the HL7 discontinued code; it shares
            // its PV1 layout with Run_MedicationImportFailure, and ORC-3 holding 24 is among the
            // differences from that test.
            this.message = "MSH|^~\\&|Rcopia|Rcopia|||20070228121153-0500||RDE^O11|672631_1|P|2.3\r\n" +
                          "PID|||||<LastName>^Run_MedicationImport||<DOB>|F|||930 Revolution Dr St^^Havre De Grace^MD^21078||4102814141^PRN^PH^^^410^2814141|4410241111^WPN^PH^^^441^0241111\r\n" +
                          "PV1|1||||||||F944E059-48A6-4AC2-91CE-94538A183C9C^UnitTests^Interfaces|||||||||||||||||||||||||||||||||||200607050939\r\n" +
                          "ORC|OD||24||||||20081006121049-0500|||\r\n" +
                          "RXE|72^Q4-6H^4^20081006000000-0500^20081015000000-0500|00006054382^Zocor (simvastatin) Tablet 80 mg|3||tablet|^Tablet|^3 tablet by mouth every four to six hours||G|72|tablet|0||||0|0|20070228000000-0500";

            DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_MedicationImport", false);
            this.RunAgent();

            //verify the agent stats
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Test Message_Format_MFNM02.
        /// </summary>
        [Test]
        public void Run_MFNM02()
        {
            this.agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // STF-2 holds the external id PH005M2N1G used by the xref lookups below; STF-4 has no
            // R repetition, STF-15 carries the email the assert compares, and PRA-6 repeats
            // value^type pairs.
            this.message = "\r\n" +
                           "MSH|^~\\&|GalraNoEPM||||20030304133349||MFN^M02|1|P|2.3|||AL|AL\r\n" +
                           "MFI|STF||UPD|||NE\r\n" +
                           "MFE|MAC|1||PH005M2N1GBZ\\S\\Nicholason MD, Kyle Z\r\n" +
                           "STF|1|PH005M2N1G|Nicholason^Kyle^Z|P~O~P||||||2156747070^^PH^^^^^124~2156747011^^FX|8787 Playhouse Lane^^Warrington^PA^18976||||test@Testmail.com\r\n" +
                           "PRA||^Test Practice|||1~2|123^DEFAULTTAXID~222334456^ssn\r\n";

            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Use_Specialty_Xref"] = NGValue_No;
            xref = agentInfo.CrossReferenceManager;
            // The provider must already be cross-referenced under PH005M2N1G; its SSN and email
            // are set to other values and committed, so the asserts after RunAgent only pass if
            // the import writes the message's values back.
            ProviderCollection providerCollection = new ProviderCollection(agentInfo, xref.FindInternalID("PH005M2N1G", CrossReferenceManager.CrossReferenceType.Provider).GetSysGuid());
            providerCollection[0].Ssn = "999999999";
            providerCollection[0].EmailAddress = "testing@galrano.com";
            // The commit goes through a DBHelpers client rather than one created from agentInfo.
            using (DatabaseClient client = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                providerCollection.Commit(client);
            }

            this.RunAgent();
            // Reloaded after the import because the collection built before RunAgent still holds
            // the locally set values; the tax id the first assert expects, 222334456, is the PRA-6
            // repetition typed ssn, not the DEFAULTTAXID one.
            providerCollection = new ProviderCollection(agentInfo, xref.FindInternalID("PH005M2N1G", CrossReferenceManager.CrossReferenceType.Provider).GetSysGuid());

            //For Changing Ssn of the Provider
            Assert.That(Lookup.GetProviderTaxIdNbr(agentInfo, xref.FindInternalID("PH005M2N1G", CrossReferenceManager.CrossReferenceType.Provider).GetSysGuid(),
                                                   agentInfo.Options["Practice_Id"].ToString()) == "222334456");

            //For Changing Emailadress of Provider
            Assert.IsTrue(providerCollection[0].EmailAddress.CompareTo("test@Testmail.com") == 0);

            //For Changing Specialty of the Provider
            Assert.IsTrue(providerCollection[0].ProviderTypeReferringInd.Equals("N"));

            //For Changing Priviledges of the Provider
            Assert.IsTrue(Lookup.IsAttendingProvider(agentInfo, "00001", "0001", providerCollection[0].ProviderID));

            // The expected N for ProviderTypeReferringInd matches an STF-4 of P~O~P, while the
            // new-provider test sends R~P~O~P and expects Y.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Test Message_Format_MFNM02.
        /// </summary>
        [Test]
        public void Run_MFNM02_NewProv()
        {
            this.agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // STF-2 PH005M2N1G1 is a new external id, STF-4 starts with R, and PRA-6 carries one
            // value^type repetition for each identifier read back below: ssn, SL, Upin, DEA,
            // DEFAULTTAXID, NPI and other.
            this.message = "\r\n" +
                           "MSH|^~\\&|GalraNoEPM||||20030304133349||MFN^M02|1|P|2.3|||AL|AL\r\n" +
                           "MFI|STF||UPD|||NE\r\n" +
                           "MFE|MAC|1||PH005M2N1GBZ\\S\\Nicholason MD, Kyle Z\r\n" +
                           "STF|1|PH005M2N1G1|Jackson^Kyle^Z|R~P~O~P||||||2156747070^^PH^^^^^124~2156747011^^FX|8787 Playhouse Lane^^Warrington^PA^18976||||test@Testmail.com\r\n" +
                           "PRA||^Test Practice|||1~2|123^DEFAULTTAXID~222334456^ssn~1232^Upin~898^SL~788^DEA~2123^other~090^NPI\r\n";

            agentInfo.Options["Use_Specialty_Xref"] = NGValue_No;
            xref = agentInfo.CrossReferenceManager;
            // The xref manager is captured before the import, but the new provider is found
            // afterwards by name rather than through xref.
            this.RunAgent();

            // Looks the provider up by the last and first name sent in STF-3.
            Guid ProviderId = DBHelpers.getProviderId("Jackson", "Kyle");
            // The finally block deletes the provider by name whatever the asserts do, so a failing
            // run does not leave it in the database.
            try
            {
                // Each assert below maps one PRA-6 repetition to a stored field, for example
                // 898^SL to the state licence, 1232^Upin to the UPIN and 090^NPI to
                // NationalProviderID.
                var providerCollection = new ProviderCollection(agentInfo, ProviderId);

                //For New Add Ssn
                Assert.That(Lookup.GetProviderTaxIdNbr(agentInfo, ProviderId, agentInfo.Options["Practice_Id"].ToString()) == "222334456");

                //For New Add State
                Assert.That(Lookup.GetProviderStateLicence(agentInfo, ProviderId, agentInfo.Options["Practice_Id"].ToString()) == "898");

                //For New Add Upin
                Assert.That(Lookup.GetUpinUsingProviderGuid(agentInfo, ProviderId) == "1232");

                //For New Add Dea
                Assert.That(Lookup.GetProviderDea(agentInfo, ProviderId, agentInfo.Options["Practice_Id"].ToString()) == "788");

                //For Changing Default Tax
                Assert.That(providerCollection[0].DefaultTaxID == "123");

                //For Changing NPI
                Assert.That(providerCollection[0].NationalProviderID == "090");

                //For Changing Other
                Assert.That(providerCollection[0].OtherLicID == "2123");

                //For Changing Emailadress of Provider
                Assert.IsTrue(providerCollection[0].EmailAddress.CompareTo("test@Testmail.com") == 0);

                //For Changing Specialty of the Provider
                Assert.IsTrue(providerCollection[0].ProviderTypeReferringInd.Equals("Y"));

                //For Changing Priviledges of the Provider
                Assert.IsTrue(Lookup.IsAttendingProvider(agentInfo, "00001", "0001", providerCollection[0].ProviderID));

                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                // Deactivates the provider in the database, then imports the same message again on
                // the same agentInfo, which is why SuccessCount is expected to rise to 2.
                DBHelpers.DeactivateProvider(ProviderId);
                RunAgent();
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
                // The expected N shows that the repeated import, although its MFE-1 is MAC, leaves
                // a provider deactivated this way inactive.
                Assert.That(DBHelpers.getProviderActivateIndicator(ProviderId).Equals("N"));
            }
            finally
            {
                DBHelpers.DeleteProvider("Jackson", "Kyle");
            }
        }

        /// <summary>
        /// Test Message_RunMfnm02TestRecordInsert_Deactivation.
        /// This test verifies the MFE record for MAD, MDC and MAC works correctly.
        /// </summary>
        [Test]
        public void RunMfnm02TestRecordInsert_Deactivation()
        {
            this.agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // MFE-1 is MAD, the HL7 add code, and both STF-2 and STF-3 embed the <LastName>
            // placeholder.
            this.message = "\r\nMSH|^~\\&|ATHENANET|600^AZ - Quaterel Healthcare|GALRANO::600||||MFN^M02|4322603|P|2.3\r\n" +
                            "MFI|PRA||REP|||AL\r\n" +
                            "MFE|MAD|4322603||R26184_<LastName>^TESTING, SHEILA^ATHENANET\r\n" +
                            "STF|R26184_<LastName>^TESTING, SHEILA^ATHENANET|R26184_<LastName>|TESTING_<LastName>^SHEILA|RD|||||||\r\n" +
                            "PRA|R26184_<LastName>^TESTING, SHEILA^ATHENANET|||||||\r\n";
            agentInfo.Options["Use_Specialty_Xref"] = NGValue_No;
            xref = agentInfo.CrossReferenceManager;
            // The try holds all three imports, and the finally removes the provider by its STF-3
            // name with Helpers.LastName in place of the placeholder even when an assert fails.
            try
            {
                RunAgent();
                // Builds the xref key by putting Helpers.LastName where STF-2 has the <LastName>
                // placeholder.
                string key = string.Format("R26184_{0}", Helpers.LastName);
                Guid prvdId = xref.FindInternalID(key, CrossReferenceManager.CrossReferenceType.Provider).GetSysGuid();
                // The collection is built once, and the FindProvider calls on it after each import
                // supply the values the DeleteInd asserts read.
                var providerCollection = new ProviderCollection(this.agentInfo, prvdId);
                Provider provider = providerCollection.FindProvider(prvdId, true);
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                Assert.IsFalse(provider == null);
                // After the MAD import the provider exists and is not marked deleted.
                Assert.IsTrue(provider.DeleteInd == "N");

                //reset agent info
                this.message = "\r\nMSH|^~\\&|ATHENANET|600^AZ - Quaterel Healthcare|GALRANO::600||||MFN^M02|4322604|P|2.3\r\n" +
                               "MFI|PRA|||||AL\r\n" +
                                "MFE|MDC|4322604||R26184_<LastName>^TESTING, SHEILA^ATHENANET\r\n" +
                                "STF|R26184_<LastName>^TESTING, SHEILA^ATHENANET|R26184_<LastName>|TESTING_<LastName>^SHEILA|RD|||||||\r\n" +
                                "PRA|R26184_<LastName>^TESTING, SHEILA^ATHENANET|||||||\r\n\r\n";

                //run the agent and check to see if the value was persisted
                RunAgent();
                // The second message switches MFE-1 to MDC, the HL7 deactivate code, and drops REP
                // from MFI-3; DeleteInd must then be Y and SuccessCount reach 2 on the reused
                // agentInfo.
                provider = providerCollection.FindProvider(prvdId, true);
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
                Assert.IsFalse(provider == null);
                Assert.IsTrue(provider.DeleteInd == "Y");

                //reset agent info
                this.message = "\r\nMSH|^~\\&|ATHENANET|600^AZ - Quaterel Healthcare|GALRANO::600||||MFN^M02|4322604|P|2.3\r\n" +
                                "MFI|PRA|||||AL\r\n" +
                                "MFE|MAC|4322604||R26184_<LastName>^TESTING, SHEILA^ATHENANET\r\n" +
                                "STF|R26184_<LastName>^TESTING, SHEILA^ATHENANET|R26184_<LastName>|TESTING_<LastName>^SHEILA|RD|||||||\r\n" +
                                "PRA|R26184_<LastName>^TESTING, SHEILA^ATHENANET|||||||\r\n\r\n";

                //run the agent and check to see if the value was persisted
                this.RunAgent();
                // The third message uses MAC, the HL7 reactivate code, with the same control id
                // 4322604 as the second; it still counts as a success, bringing the total to 3,
                // and DeleteInd must return to N.
                provider = providerCollection.FindProvider(prvdId, true);
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 3);
                Assert.IsFalse(provider == null);
                Assert.IsTrue(provider.DeleteInd == "N");
            }
            finally
            {
                DBHelpers.DeleteProvider(string.Format("TESTING_{0}", Helpers.LastName), "SHEILA");
            }
        }

        /// <summary>
        /// Test RunMfnm02TestWhitespaces.
        /// This test verifies the msh handling whitespaces correctly.
        /// </summary>
        [Test]
        public void RunMfnm02TestWhitespaces()
        {
            this.agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // The message starts with an empty CRLF line ahead of MSH, and STF-2 holds the
            // external id 25572 that the xref asserts look up.
            this.message = "\r\nMSH|^~\\&|ATHENANET|600^AZ - Quaterel Healthcare|GALRANO::600||||MFN^M02|3432480|P|2.3\r\n" +
                           "MFI|PRA|||||AL\r\n" +
                           "MFE|MAC|3432480||25572^REFER, CHANGE^ATHENANET\r\n" +
                           "STF|25572^REFER, CHANGE^ATHENANET|25572|REFER^CHANGE|RD|||||||456 FIRST AVE\r\n" +
                           "PRA|25572^REFER, CHANGE^ATHENANET|||||||\r\n";

            this.agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            this.agentInfo.Options["Use_Specialty_Xref"] = NGValue_No;
            this.xref = this.agentInfo.CrossReferenceManager;
            this.RunAgent();

            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
            // IsGUID confirms the cross-reference now maps 25572 to an internal id.
            Assert.IsTrue(this.xref.FindInternalID("25572", CrossReferenceManager.CrossReferenceType.Provider).IsGUID);

            // A fresh agentInfo from InitExistingAgent is why the second, identical import expects
            // a SuccessCount of 1 rather than the 2 seen in tests that reuse the agent.
            this.agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // Same text as the first message, including MSH-10 3432480.
            this.message = "\r\nMSH|^~\\&|ATHENANET|600^AZ - Quaterel Healthcare|GALRANO::600||||MFN^M02|3432480|P|2.3\r\n" +
                           "MFI|PRA|||||AL\r\n" +
                           "MFE|MAC|3432480||25572^REFER, CHANGE^ATHENANET\r\n" +
                           "STF|25572^REFER, CHANGE^ATHENANET|25572|REFER^CHANGE|RD|||||||456 FIRST AVE\r\n" +
                           "PRA|25572^REFER, CHANGE^ATHENANET|||||||\r\n";

            this.agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            this.agentInfo.Options["Use_Specialty_Xref"] = NGValue_No;
            this.xref = this.agentInfo.CrossReferenceManager;
            this.RunAgent();

            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(this.xref.FindInternalID("25572", CrossReferenceManager.CrossReferenceType.Provider).IsGUID);
            // A count of one shows the repeated import reused the existing cross-reference for
            // 25572 rather than adding a second row.
            Assert.IsTrue(DBHelpers.GetExternalIdCount("25572") == 1);
        }
#endregion
#endregion
    }
}
