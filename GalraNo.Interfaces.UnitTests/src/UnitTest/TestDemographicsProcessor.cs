/*
 * Exercises DemographicsProcessor against a live database: each test builds an EZiREM message by
 * path, sets agent options, runs the processor through ProcessAndCommit, then reads rows back
 * through DBHelpers or the data model to assert on them. The fields agentInfo, iREM and
 * demographicProcessor are shared between the helper and the tests, so each test must assign iREM
 * and demographicProcessor before calling ProcessAndCommit. Init rebuilds agentInfo before every
 * test and deletes leftover rows, while several tests swap in an existing configured agent
 * instead. The consent tests seed policies and consents first and remove them in finally blocks,
 * so later tests start from the same database state.
 */
using System;
using System.Configuration;
using System.Linq;
using NUnit.Framework;
using RosettaMgr = GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTests;
using GalraNo.Data;

namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// NUnit fixture; all tests touch the database configured in DBInfo, so they depend on that
    /// database being reachable and on the rows that Init and the finally blocks clean up.
    /// </summary>
    [TestFixture]
    public class TestDemographicsProcessor
    {
        /// <summary>
        /// Agent configuration handed to every processor; Init replaces it before each test, and
        /// some tests replace it again with an existing agent, so option changes never carry over
        /// between tests.
        /// </summary>
        private AgentInfo agentInfo;
        /// <summary>
        /// Message under test; ProcessAndCommit reads this field rather than taking a parameter, so
        /// a test must assign it before calling the helper.
        /// </summary>
        private EZiREM iREM;
        /// <summary>
        /// Processor under test; ProcessAndCommit calls Process on this field, so it must be
        /// constructed after the test has finished setting agentInfo options.
        /// </summary>
        private DemographicsProcessor demographicProcessor;
        /// <summary>
        /// Computed once when the fixture object is constructed, so tests sharing the instance
        /// share the value; Random.Next(9999) yields 0 to 9998, for example "42", and it serves
        /// both as a practice id in the message and as the code of the global consent policy.
        /// </summary>
        private string randomPracticeId = new Random().Next(9999).ToString();

		/// <summary>
		/// Runs the processor, then explicitly commits the person and consent collections and the
		/// cross-reference jobs on a single database client, because the assertions read the
		/// database directly and would otherwise miss work still held in memory.
		/// </summary>
		private void ProcessAndCommit ()
		{
			// The block below reads agentInfo.ActivePerson after this call, so it depends on the
			// state Process leaves on the shared agentInfo; the boolean argument is passed as
			// false in every test.
			demographicProcessor.Process (iREM, false);
			// The using block disposes the client after all three commits, so the commits share
			// one connection and none may run after it is closed.
			using (DatabaseClient client = (agentInfo.CreateDBClient ())) {
				// For those collections that didn't commit...
				if ((agentInfo.ActivePerson as Person).HieConsentCollection != null) {
					(agentInfo.ActivePerson as Person).HieConsentCollection.Commit (client);
				}
				// Null collections are skipped rather than committed, so a test whose message
				// carries no person data still reaches the cross-reference commit.
				if ((agentInfo.ActivePerson as Person).PersonCollection != null) {
					(agentInfo.ActivePerson as Person).PersonCollection.Commit (client);
				}
				// Cross-reference jobs are committed last, after the person and consent rows they
				// may relate to have been written with the same client.
				agentInfo.CrossReferenceManager.CommitJobs (client);
			}
		}

		/// <summary>
		/// Runs before every test: builds a fresh input agent with sequential processing from the
		/// DBInfo credentials, sets its default options, rebuilds the ID settings and removes rows
		/// a previous run may have left behind.
		/// </summary>
		[SetUp]
		public void Init ()
		{
            // The options object is handed to the AgentInfo constructor; the individual option
            // values are filled in afterwards through agentInfo.Options.
            SubClassAgentOptions options = new SubClassAgentOptions();

            // Helpers.agentName is passed for both the first and second arguments; the null sits
            // between the password and the direction enum.
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, options,
                DBInfo.Instance.DSN
                , DBInfo.Instance.Login,
                DBInfo.Instance.Password, null, GalraNo.Interfaces.Common.AgentBehaviorInfo.DirectionEnum.Input, GalraNo.Interfaces.Common.AgentBehaviorInfo.DTLFormatEnum.NONE, GalraNo.Interfaces.Common.AgentBehaviorInfo.ProcessingTypeEnum.Sequential);

            // Default practice for tests that keep Init's agent; the MRN tests quote "0001" only
            // in their failure messages, and the chart test sets this option explicitly.
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            // Interface user id 0 is stored as a number, unlike the other options, which are
            // strings.
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["External_System_Name"] = new NGValue("Medcom");
            // The cross-reference options are enabled with the literal "Yes"; the consent tests
            // below use the same "Yes" and "No" spelling.
            agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("Yes");
            agentInfo.Options["Use_Code_Xref"] = new NGValue("Yes");
            // Saving the patient for all practices is disabled, so processing targets the practice
            // given in the options or the message header.
            agentInfo.Options["SAVE_PATIENT_FOR_ALL_PRACTICES"] = new NGValue("No");

            agentInfo.Options["IDSettings"] = new NGValue(string.Empty);
            // Person update and creation are both off for agents built here; the key
            // "create_Person" is used with this exact casing.
            agentInfo.Options["Update_Person"] = new NGValue("No");
            agentInfo.Options["create_Person"] = new NGValue("No");

            agentInfo.Options["IDSettings"] = new NGValue();

            // The ID collection is built from the agent after IDSettings has been reset, then
            // serialized back into the same option on the next line, so that serialized value is
            // what the processor sees.
            IDOptions.IDCollection collection = DBHelpers.SetUpAgentIdSettings(agentInfo);
            agentInfo.Options["IDSettings"] = new NGValue(collection.SerializeThis());
            // Deletes consent policy "2220" and any patient with Helpers.LastName before each
            // test, because most tests create a person with that last name and the consent counts
            // would otherwise include earlier rows.
            DBHelpers.RemoveHieConsentPolicy("2220");
            DBHelpers.RemovePatient(Helpers.LastName);
		}

        /// <summary>
        /// Nothing is cleaned up here; cleanup happens in Init before the next test and in the
        /// finally blocks of the consent tests.
        /// </summary>
        [TearDown]
        public void TearDown()
        {

            
        }

        /// <summary>
        /// Expects processing to fail when the message names a person id that is not in the person
        /// table, and expects the error text to quote that id.
        /// </summary>
        [Test]
        public void XrefPersonNotFoundInPersonTable()
        {
            // A fresh GUID guarantees the person id cannot match an existing row.
            Guid id = Guid.NewGuid();

            iREM = new EZiREM(agentInfo);
            // The person id node is what the processor resolves first; the external id "123" from
            // system "2210" gives it a cross-reference to try as well.
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", id.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            try
            {
                // Uses the agent built in Init, not an existing configured agent.
                demographicProcessor = new DemographicsProcessor(agentInfo);
                demographicProcessor.Process(iREM, false);
                // If Process does not throw, Assert.Fail throws an assertion exception that the
                // catch below also receives; its message does not contain the GUID, so the test
                // still fails.
                Assert.Fail();
            }
            catch (Exception e)
            {
                // LastIndexOf returning anything other than -1 means the GUID text appears
                // somewhere in the exception message.
                Assert.IsTrue(e.Message.LastIndexOf(id.ToString()) != -1);
            }
        }

        /// <summary>
        /// Checks that when the guarantor is the patient and the guarantor record carries no MRN,
        /// the patient's MRN is still stored, and the patient's first name is not replaced by the
        /// guarantor's differing first name.
        /// </summary>
        [Test]
        public void Test_Patient_MRN_Is_Updated_When_Guarantor_Is_Self_And_MRN_Is_Blank_For_GT1_And_GT1_First_Name_Is_Different()
        {
            // Replaces Init's agent with a named agent already configured in the database, so the
            // options set in Init do not apply to this test.
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DemographicsTCPImport");

            // Setup the agent to import the MRN
            Helpers.SetupDefaultDemographicsImportMRN(agentInfo);

            // Create iREM
            string ngPersonId = Guid.NewGuid().ToString();
            // The message is built by iREMHelpers around a new person id; the true argument makes
            // the guarantor's first name differ from the patient's.
            iREM = new EZiREM(agentInfo);
			iREMHelpers.CreateDemographicsiREMPatientMRNIsPopulatedGuarantorIsSelfAndMRNIsBlankForGT1(iREM,
																						                ngPersonId, // guid representing galranopersonid that does not exist in DB..
																						                true,  // So that guarantor first name is different than the first name of the Person..
                                                                                        null); // External Patient Id (since no x-ref is set up)

            // The processor is constructed only after the MRN import setup above, so it sees the
            // final options.
            demographicProcessor = new DemographicsProcessor(agentInfo);
            ProcessAndCommit();

            // The person row is found through the person id string that was placed in the message.
            Guid personId = DBHelpers.getPersonId(ngPersonId);
            Person personInDB = DBHelpers.GetPerson(personId, agentInfo);
            // Reads the guarantor's first name back out of the message itself by walking
            // demographics, guarantors, guarantor, name, firstName, so the comparison below uses
            // exactly what was imported.
            string gt1FirstName = iREM.ToXDocument().Elements()
                .AsQueryable()
				.GetElement(new string[] { "demographics", "guarantors", "guarantor", "name", "firstName" })
                .GetValue<string>();

            // The expected MRN literal must match what iREMHelpers writes into the message; the
            // practice id "0001" appears only in the failure text and is not part of the lookup.
            Assert.AreEqual("8000011756X", DBHelpers.GetPatientMedicalRecordNumberByPersonId(personId), string.Format("Expected a MRN of : \"{0}\" for a patient with a person_id of : \"{1}\" and a practice_id of : \"{2}\".",
                                                "8000011756X",
                                                personId,
                                                "0001"));

            // Passes only if the stored first name differs from the guarantor's, meaning the
            // guarantor's name was not written over the patient's.
            Assert.AreNotEqual(personInDB.FirstName, gt1FirstName, string.Format("Expected the first_name of the person : \"{0}\" with a person_id of : \"{1}\" to NOT match the guarantors/guarantor/firstName : \"{2}\" from the iREM", personInDB.FirstName, personId, gt1FirstName));
        }

        /// <summary>
        /// Same scenario as the previous test with matching guarantor and patient first names,
        /// checking only that the MRN is stored.
        /// </summary>
        [Test]
        public void Test_Patient_MRN_Is_Updated_When_Guarantor_Is_Self_And_MRN_Is_Blank_For_GT1()
        {
            // Uses the existing TCP import agent, so Init's options are not in effect here either.
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DemographicsTCPImport");

            // Setup the agent to import the MRN
            Helpers.SetupDefaultDemographicsImportMRN(agentInfo);

            // Create iREM
            string ngPersonId = Guid.NewGuid().ToString();
            iREM = new EZiREM(agentInfo);
			// The false argument leaves the guarantor built like the patient, and the null
			// external id means no cross-reference is supplied.
			iREMHelpers.CreateDemographicsiREMPatientMRNIsPopulatedGuarantorIsSelfAndMRNIsBlankForGT1(iREM,
																						                ngPersonId, // guid representing galranopersonid that does not exist in DB..
																						                false, // like guarantor object
                                                                                        null); // External Patient Id (since no x-ref is set up)

            demographicProcessor = new DemographicsProcessor(agentInfo);
            ProcessAndCommit();

            // getPersonId resolves the new person from the id string that was placed in the
            // message.
            Guid personId = DBHelpers.getPersonId(ngPersonId);
            // The same MRN literal as in the previous test is expected, since both messages come
            // from the same helper.
            Assert.AreEqual("8000011756X", DBHelpers.GetPatientMedicalRecordNumberByPersonId(personId), string.Format("Expected a MRN of : \"{0}\" for a patient with a person_id of : \"{1}\" and a practice_id of : \"{2}\".",
                                                "8000011756X",
                                                personId,
                                                "0001"));
        }

        /// <summary>
        /// Sends an external patient id with the message and checks which lookups find a person
        /// afterwards.
        /// </summary>
        [Test]
        public void Test_Person_External_Xref_Is_Updated_With_External_Id_Of_Patient_When_Guarantor_Is_Self()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DemographicsTCPImport");

            // Setup the agent to import the MRN
            Helpers.SetupDefaultDemographicsImportMRN(agentInfo);

            // Create iREM
            string ngPersonId = Guid.NewGuid().ToString();
            // A fresh GUID string serves as the external patient id, so no earlier cross-reference
            // can already use it.
            string externalPatientId = Guid.NewGuid().ToString();

            iREM = new EZiREM(agentInfo);
			// The external id is passed as the helper's last argument, so it ends up in the
			// message alongside the new person id.
			iREMHelpers.CreateDemographicsiREMPatientMRNIsPopulatedGuarantorIsSelfAndMRNIsBlankForGT1(iREM,
																						                ngPersonId, // guid representing galranopersonid that does not exist in DB..
																						                false, // like guarantor object
                                                                                        externalPatientId); // External Patient Id (since no x-ref is set up)

            demographicProcessor = new DemographicsProcessor(agentInfo);
            ProcessAndCommit();

            // The same helper is used for both lookups; one is keyed by the person id string, the
            // other by the external id string.
            Guid personId = DBHelpers.getPersonId(ngPersonId);
            Guid personIdByExternalId = DBHelpers.getPersonId(externalPatientId);

			// Guid.Empty is what the lookup returns when no person is found, so a non-empty value
			// means the person was created.
			Assert.AreNotEqual (personId, Guid.Empty, string.Format ("Expected a person record to be found."));

			// The test passes only if the external id string does not resolve to a person through
			// getPersonId.
			Assert.AreEqual (personIdByExternalId, Guid.Empty, string.Format ("Expected a person record to NOT be found."));
        }

        /// <summary>
        /// Adds a motherName node to the helper-built message and checks that all three parts land
        /// on the stored person.
        /// </summary>
        [Test]
        public void Test_Mothers_Maiden_Name_Is_Imported()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DemographicsTCPImport");

            // Setup the agent to import the MRN
            Helpers.SetupDefaultDemographicsImportMRN(agentInfo);

            // Create iREM
            string ngPersonId = Guid.NewGuid().ToString();
            // The helper creates a new person id, so the mother's name is written onto a newly
            // created person.
            iREM = new EZiREM(agentInfo);
			iREMHelpers.CreateDemographicsiREMPatientMRNIsPopulatedGuarantorIsSelfAndMRNIsBlankForGT1(iREM,
						                                                ngPersonId, // guid representing galranopersonid that does not exist in DB..
																		false,  // like guarantor object
                                                        null); // External Patient Id (since no x-ref is set up)

            // CreateNode with a null first argument creates the motherName node at the given path,
            // and its three children are added under it.
            GalraNo.Core.Xml.EZNode node = iREM.CreateNode(null, "/iREM/demographics/patientInfo/motherName" );
            node.AddChild("lastName","MothersLast1");
            node.AddChild("firstName","MothersFirst1");
            node.AddChild("middleName", "MothersMiddle1");

            demographicProcessor = new DemographicsProcessor(agentInfo);
            ProcessAndCommit();

            // The person is fetched by resolving the message's person id back to the database
            // person id.
            Person personInDB = DBHelpers.GetPerson(DBHelpers.getPersonId(ngPersonId), agentInfo);
            // Each part of the mother's name is compared separately, so a swapped or missing part
            // is reported on its own.
            Assert.AreEqual(personInDB.MothersLastName, "MothersLast1");
            Assert.AreEqual(personInDB.MothersFirstName, "MothersFirst1");
            Assert.AreEqual(personInDB.MothersMiddleName, "MothersMiddle1");

        }

        /// <summary>
        /// Checks that a mother's name already allowed on an existing person can be set to empty by
        /// sending quoted empty values.
        /// </summary>
        [Test]
        public void Test_Mothers_Maiden_Name_Is_Imported_To_Blank()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DemographicsTCPImport");

            // Setup the agent to import the MRN
            Helpers.SetupDefaultDemographicsImportMRN(agentInfo);

            // Creates the person first so the message updates an existing row instead of creating
            // one; its last name is Helpers.LastName so Init removes it on the next run.
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);

            iREM = new EZiREM(agentInfo);
			// The helper is given a throwaway person id because it is overwritten two statements
			// later.
			iREMHelpers.CreateDemographicsiREMPatientMRNIsPopulatedGuarantorIsSelfAndMRNIsBlankForGT1(iREM,
                                                         Guid.NewGuid().ToString(), // guid representing galranopersonid that does not exist in DB..
                                                         false,  // like guarantor object
                                                         null); // External Patient Id (since no x-ref is set up)

            // Points the message at the person added above, replacing the id the helper wrote.
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode(null, "/iREM/demographics/patientInfo/motherName");
            // Each value is the two-character text of two double quotes, and the assertions below
            // expect it to be stored as an empty string rather than literally.
            node.AddChild("lastName", "\"\"");
            node.AddChild("firstName", "\"\"");
            node.AddChild("middleName", "\"\"");

            demographicProcessor = new DemographicsProcessor(agentInfo);
            ProcessAndCommit();

            // The person is read back by the id returned from AddPerson, which is the one placed
            // in the message.
            Person personInDB = DBHelpers.GetPerson(ngPersonId, agentInfo);
            // string.Empty is the expected stored value for all three parts after the quoted
            // values are processed.
            Assert.AreEqual(personInDB.MothersLastName, string.Empty);
            Assert.AreEqual(personInDB.MothersFirstName, string.Empty);
            Assert.AreEqual(personInDB.MothersMiddleName, string.Empty);

        }

        /// <summary>
        /// NUnit passes this test only if an AckErrorException escapes the test method; any other
        /// exception, or none, fails it.
        /// </summary>
        [ExpectedException(typeof(AckErrorException))]
        [Test]
        public void Test_Throws_ACK_Expection_ExternalId_Blank()
        {
            // This test uses the non-TCP import agent, unlike the other helper-built tests.
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DemographicsImport");
            // Setup the agent to import the MRN
            Helpers.SetupDefaultDemographicsImportMRN(agentInfo);

            iREM = new EZiREM(agentInfo);
			// Both the person id and the external patient id are empty strings, so the message has
			// nothing to resolve the patient by.
			iREMHelpers.CreateDemographicsiREMPatientMRNIsPopulatedGuarantorIsSelfAndMRNIsBlankForGT1(iREM,
                                                                                        string.Empty,
                                                                                        false,
                                                                                        string.Empty); // External Patient Id (since no x-ref is set up)
            // No assertion follows, because the expected exception is the whole check.
            demographicProcessor = new DemographicsProcessor(agentInfo);
            ProcessAndCommit();
        }

        /// <summary>
        /// With Propagate_Consent on and no global consent policy in the database for the message's
        /// practice, processing must create no consent for the patient.
        /// </summary>
        [Test]
        public void Should_Skip_Consent_Logic_When_No_Global_Consent()
        {
            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("Yes");
            agentInfo.Options["Update_Consent"] = new NGValue("Yes");
            agentInfo.Options["Propagate_Consent"] = new NGValue("Yes");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            // The external id "123" from system "2210" is repeated in every consent test so each
            // message carries the same cross-reference.
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            // Adds one active practice to the message header, keyed by the fixture's random
            // practice id.
            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            // A single consent rule with effect "Y" and an effective date of tomorrow is added;
            // this rule is what the consent tests expect to apply or skip.
            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            // The effective date is written as eight digits, four for the year then two each for
            // month and day.
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());


            // No AddConsentPolicy call is made in this test, which is the setup for the skip.
            demographicProcessor = new DemographicsProcessor(agentInfo);
            ProcessAndCommit();

            // Verifying
            Assert.AreEqual(DBHelpers.GetPatientConsentCount(ngPersonId), 0);
        }

        /// <summary>
        /// The message names practice "1234567890" while the only policy is created for the random
        /// practice id, so the message's practice has no consent policy and no consent may be
        /// created.
        /// </summary>
        [Test]
        public void Single_Practice_With_No_Practice_Consent_Policy_Should_Skip_Consnet_Logic()
        {
            // Starting at 0 lets the finally block run even if AddConsentPolicy throws before
            // assigning the real id.
            int policyId = 0;
            
            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("Yes");
            agentInfo.Options["Update_Consent"] = new NGValue("Yes");
            // Propagation is off, so only the message's own practice would be considered.
            agentInfo.Options["Propagate_Consent"] = new NGValue("No");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            // This practice id is deliberately different from randomPracticeId, which is the code
            // the consent policy is created under below.
            node.SetNodeValue("id", "1234567890");
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());

            // The finally block removes the seeded rules and policy even when the assertion fails,
            // so the next test starts without them.
            try
            {
                // The policy is created under the random practice id with "G" as its fifth
                // argument, the same arguments the two-practice tests use for the policy held in
                // globalPolicyId.
                policyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();
                // Zero consents confirms that the rule in the message was not applied to a
                // practice without a policy.
                Assert.AreEqual(DBHelpers.GetPatientConsentCount(ngPersonId), 0);
            }

            finally
            {
                // Rules for the practice are removed before the policy details they belong to.
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveHieConsentPolicyDetails(policyId); // consent policy master details
            }    
        }

        /// <summary>
        /// A policy exists for the message's practice but the patient has no consent, and with
        /// Create_Consent off none may be created.
        /// </summary>
        [Test]
        public void Single_Practice_With_No_Patient_Consent_And_Create_Consent_Option_Is_Off()
        {
            int policyId = 0;
            
            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("No");
            agentInfo.Options["Update_Consent"] = new NGValue("Yes");
            agentInfo.Options["Propagate_Consent"] = new NGValue("No");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());

            try 
            {
                // The policy matches the practice in the message, unlike the previous test, so
                // only the Create_Consent option keeps the count at zero.
                policyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();
                // Zero means no consent row was inserted even though a matching policy and rule
                // were present.
                Assert.AreEqual(DBHelpers.GetPatientConsentCount(ngPersonId), 0);
            }
            finally
            {
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveHieConsentPolicyDetails(policyId); // consent policy master details
            }
        }


        /// <summary>
        /// An existing consent with effect "N" must stay "N" when Update_Consent is off, even
        /// though the message's rule says "Y".
        /// </summary>
        [Test]
        public void Single_Practice_With_Patient_Consent_And_Update_Consent_Option_Is_Off()
        {
            int policyId = 0;
            
            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("No");
            agentInfo.Options["Update_Consent"] = new NGValue("No");
            agentInfo.Options["Propagate_Consent"] = new NGValue("No");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());

            try {
                // The policy must exist before the consent, because the consent is created against
                // its id.
                policyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                // Seeds a consent for the person in the same practice and policy with effect "N",
                // the value the assertion expects to survive.
                Guid hieConsentId = DBHelpers.AddHieConsent(agentInfo, ngPersonId, randomPracticeId, policyId, "N");

                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();

                // GetConsentRuleEffect looks the effect up by consent id and policy id, both as
                // strings.
                Assert.AreEqual(DBHelpers.GetConsentRuleEffect(hieConsentId.ToString(), policyId.ToString()), "N");
            }
            finally
            {
                // This test also removes the person and its consents, not just the policy rows.
                DBHelpers.RemovePerson(ngPersonId);
                DBHelpers.RemovePatientConsent(ngPersonId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveHieConsentPolicyDetails(policyId); // consent policy master details
            }
        }


        /// <summary>
        /// With Create_Consent on and a policy for the message's practice, exactly one consent must
        /// be created for the patient.
        /// </summary>
        [Test]
        public void Single_Practice_With_No_Patient_Consent_And_Create_Consent_Option_Is_On()
        {
            int policyId = 0;
            
            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("Yes");
            // Update is off but irrelevant here, since no consent exists before processing.
            agentInfo.Options["Update_Consent"] = new NGValue("No");
            agentInfo.Options["Propagate_Consent"] = new NGValue("No");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());

            try 
            {
                // One policy for one practice, with propagation off, is why exactly one consent is
                // expected.
                policyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();
                // A count of 1 shows that one consent was inserted for the single practice in the
                // message.
                Assert.AreEqual(DBHelpers.GetPatientConsentCount(ngPersonId), 1);
            }
            finally
            {
                DBHelpers.RemovePerson(ngPersonId);
                DBHelpers.RemovePatientConsent(ngPersonId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveHieConsentPolicyDetails(policyId); // consent policy master details
            }    
        }


        /// <summary>
        /// With Update_Consent on, the seeded "N" consent must be changed to the message rule's
        /// "Y".
        /// </summary>
        [Test]
        public void Single_Practice_With_Patient_Consent_And_Update_Option_Is_On()
        {
            int policyId = 0;
            
            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("No");
            agentInfo.Options["Update_Consent"] = new NGValue("Yes");
            agentInfo.Options["Propagate_Consent"] = new NGValue("No");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());
            try
            {
                policyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                // The seeded effect "N" differs from the rule's "Y", so a changed value proves the
                // update ran.
                Guid hieConsentId = DBHelpers.AddHieConsent(agentInfo, ngPersonId, randomPracticeId, policyId, "N");

                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();

                // Here the expected value comes first, unlike the sibling tests; AreEqual compares
                // the same way in either order.
                Assert.AreEqual("Y", DBHelpers.GetConsentRuleEffect(hieConsentId.ToString(), policyId.ToString()));
            }
            finally
            {
                DBHelpers.RemovePerson(ngPersonId);
                DBHelpers.RemovePatientConsent(ngPersonId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveHieConsentPolicyDetails(policyId); // consent policy master details
            }
        }

        /// <summary>
        /// Same setup as the update test, but the rule's effective date is yesterday, and the test
        /// expects the existing "N" to stay unchanged.
        /// </summary>
        [Test]
        public void Single_Practice_With_Consent_And_Update_Consent_Is_On_And_Date_Is_Invalid()
        {
            // Setting agent options
            int policyId = 0;

                // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("No");
            agentInfo.Options["Update_Consent"] = new NGValue("Yes");
            agentInfo.Options["Propagate_Consent"] = new NGValue("No");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            // This is the only test that uses yesterday's date, and that date is the one
            // difference from the update-on test that changes "N" to "Y".
            consentPolicyNode.AddChild("effectiveDate", GetYesterdayAsEffectiveDate());

            try
            {
                policyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                Guid hieConsentId = DBHelpers.AddHieConsent(agentInfo, ngPersonId, randomPracticeId, policyId, "N");

                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();

                // "N" is expected, so a rule dated in the past must not update the stored consent.
                Assert.AreEqual(DBHelpers.GetConsentRuleEffect(hieConsentId.ToString(), policyId.ToString()), "N");
            }
            finally
            {
                DBHelpers.RemovePerson(ngPersonId);
                DBHelpers.RemovePatientConsent(ngPersonId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveHieConsentPolicyDetails(policyId); // consent policy master details
            }
        }

        /// <summary>
        /// Same as the update-on test except the rule's effect is "NN", and the stored "N" must
        /// stay unchanged.
        /// </summary>
        [Test]
        public void Single_Practice_With_Consent_And_Update_Consent_Is_On_And_Consent_Code_Is_Invalid()
        {
            // Setting agent options
            int policyId = 0;

            agentInfo.Options["Create_Consent"] = new NGValue("No");
            agentInfo.Options["Update_Consent"] = new NGValue("Yes");
            agentInfo.Options["Propagate_Consent"] = new NGValue("No");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            // "NN" is the only change from the update-on test, so the unchanged "N" must come from
            // this effect value.
            consentPolicyNode.AddChild("effect", "NN");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());

            try
            {
                policyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                Guid hieConsentId = DBHelpers.AddHieConsent(agentInfo, ngPersonId, randomPracticeId, policyId, "N");

                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();

                // Expecting "N" means the processor must not write the "NN" effect or any other
                // value.
                Assert.AreEqual(DBHelpers.GetConsentRuleEffect(hieConsentId.ToString(), policyId.ToString()), "N");
            }
            finally
            {
                DBHelpers.RemovePerson(ngPersonId);
                DBHelpers.RemovePatientConsent(ngPersonId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveHieConsentPolicyDetails(policyId); // consent policy master details
            }
        }

        /// <summary>
        /// Propagation and creation are on, but no global policy is seeded, so the test expects no
        /// consent to be created at all.
        /// </summary>
        [Test]
        public void Should_Skip_Consents_Logic_When_Propogate_Consent_Option_Is_On_And_Global_Consent_Is_Not_Present()
        {
            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("Yes");
            agentInfo.Options["Update_Consent"] = new NGValue("No");
            // Propagate_Consent "Yes" is what distinguishes this from the single-practice tests;
            // without a global policy it still yields zero consents.
            agentInfo.Options["Propagate_Consent"] = new NGValue("Yes");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());


            // As in the first consent test, no policy rows are seeded before processing.
            demographicProcessor = new DemographicsProcessor(agentInfo);
            ProcessAndCommit();

            // Verifying
            Assert.AreEqual(DBHelpers.GetPatientConsentCount(ngPersonId), 0);
        }

        /// <summary>
        /// Seeds a global policy for the message's practice and a second, non-global policy under
        /// another code, and expects one new consent for each when propagation and creation are on.
        /// </summary>
        [Test]
        public void Two_Practice_With_No_Patient_Consents_Should_Create_Consents_When_Propogate_And_Create_Option_Is_On()
        {
            int globalPolicyId = 0;
            int practicePolicyId = 0;

            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("Yes");
            agentInfo.Options["Update_Consent"] = new NGValue("No");
            agentInfo.Options["Propagate_Consent"] = new NGValue("Yes");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            // The external id here is "ABC123" rather than "123", and all the two-practice tests
            // use this value.
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "ABC123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());

            // A separate Random gives the second policy's code, a value from 0 to 9998 such as
            // "517", used as its practice or consent code.
            Random random = new Random();
            string consentCode = random.Next(9999).ToString();

            try
            {
                // The first policy carries "G" and the message's practice id, and its id goes into
                // globalPolicyId.
                globalPolicyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                // The second policy has null in place of "G" and is keyed by consentCode, so it
                // belongs to a practice that is not in the message.
                practicePolicyId = DBHelpers.AddConsentPolicy(agentInfo, consentCode, true, ConsentModelType.Patient, null, null);

                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();

                // Two consents means one was created for the global policy and one propagated to
                // the other policy's practice.
                Assert.AreEqual(DBHelpers.GetPatientConsentCount(ngPersonId), 2);
            }
            finally
            {
                // Both practice codes and both policy ids are cleaned up, since either may have
                // rules after processing.
                DBHelpers.RemovePerson(ngPersonId);
                DBHelpers.RemovePatientConsent(ngPersonId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(consentCode);
                DBHelpers.RemoveHieConsentPolicyDetails(globalPolicyId); // consent policy master details
                DBHelpers.RemoveHieConsentPolicyDetails(practicePolicyId); // consent policy master details

            }
        }


        /// <summary>
        /// Both practices already have "N" consents; with Update_Consent and propagation on, both
        /// must become "Y".
        /// </summary>
        [Test]
        public void Two_Practice_With_Patient_Consents_Exists_Should_Update_Consents_When_Propogate_And_Update_Option_Is_On()
        {
            int globalPolicyId = 0;
            int practicePolicyId = 0;

            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("No");
            agentInfo.Options["Update_Consent"] = new NGValue("Yes");
            agentInfo.Options["Propagate_Consent"] = new NGValue("Yes");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "ABC123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());

            Random random = new Random();
            string consentCode = random.Next(9999).ToString();

            try
            {
                globalPolicyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                // Each consent is seeded right after its policy, and both start with effect "N".
                Guid hieConsentId = DBHelpers.AddHieConsent(agentInfo, ngPersonId, randomPracticeId, globalPolicyId, "N");
                practicePolicyId = DBHelpers.AddConsentPolicy(agentInfo, consentCode, true, ConsentModelType.Patient, null, null);
                // The second consent uses consentCode as its practice, matching the non-global
                // policy.
                Guid hieConsentId2 = DBHelpers.AddHieConsent(agentInfo, ngPersonId, consentCode, practicePolicyId, "N");

                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();

                // Both consent and policy pairs are checked, so a propagated update to the second
                // practice is verified as well as the direct one.
                Assert.AreEqual(DBHelpers.GetConsentRuleEffect(hieConsentId.ToString(), globalPolicyId.ToString()), "Y");
                Assert.AreEqual(DBHelpers.GetConsentRuleEffect(hieConsentId2.ToString(), practicePolicyId.ToString()), "Y");
            }
            finally
            {
                DBHelpers.RemovePerson(ngPersonId);
                DBHelpers.RemovePatientConsent(ngPersonId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(consentCode);
                DBHelpers.RemoveHieConsentPolicyDetails(globalPolicyId); // consent policy master details
                DBHelpers.RemoveHieConsentPolicyDetails(practicePolicyId); // consent policy master details
            }    
        }


        /// <summary>
        /// Only the global practice has a consent; with all three options on, it must be updated to
        /// "Y" and a second consent created for the other practice.
        /// </summary>
        [Test]
        public void Two_Practice_in_Which_One_Practice_Has_Patient_Consent_When_Propogate_Consent_And_Create_Consent_And_Update_Concent_Options_Are_On()
        {
            int globalPolicyId = 0;
            int practicePolicyId = 0;

            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("Yes");
            agentInfo.Options["Update_Consent"] = new NGValue("Yes");
            agentInfo.Options["Propagate_Consent"] = new NGValue("Yes");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "ABC123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());

            Random random = new Random();
            string consentCode = random.Next(9999).ToString();

            try
            {
                globalPolicyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                // Only the global policy gets a seeded consent; the second policy below is left
                // without one, so it needs creation.
                Guid hieConsentId = DBHelpers.AddHieConsent(agentInfo, ngPersonId, randomPracticeId, globalPolicyId, "N");
                practicePolicyId = DBHelpers.AddConsentPolicy(agentInfo, consentCode, true, ConsentModelType.Patient, null, null);

                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();

                // Confirms that the existing consent was updated from "N" to "Y".
                Assert.AreEqual(DBHelpers.GetConsentRuleEffect(hieConsentId.ToString(), globalPolicyId.ToString()), "Y");
                // Two in total means one existing consent plus one newly created, not two new
                // ones.
                Assert.AreEqual(DBHelpers.GetPatientConsentCount(ngPersonId), 2);
            }
            finally
            {
                DBHelpers.RemovePerson(ngPersonId);
                DBHelpers.RemovePatientConsent(ngPersonId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(consentCode);
                DBHelpers.RemoveHieConsentPolicyDetails(globalPolicyId); // consent policy master details
                DBHelpers.RemoveHieConsentPolicyDetails(practicePolicyId); // consent policy master details
            }
        }


        /// <summary>
        /// As the previous test, but Create_Consent is off, so the existing consent is updated and
        /// no new one is added.
        /// </summary>
        [Test]
        public void Two_Practice_In_Which_One_Practice_Has_Person_Consent_When_Propogate_And_Update_Concent_Options_Are_On_And_Create_Consent_Is_Off()
        {
            int globalPolicyId = 0;
            int practicePolicyId = 0;

            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("No");
            agentInfo.Options["Update_Consent"] = new NGValue("Yes");
            agentInfo.Options["Propagate_Consent"] = new NGValue("Yes");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "ABC123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());

            Random random = new Random();
            string consentCode = random.Next(9999).ToString();

            try{
                globalPolicyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                Guid hieConsentId = DBHelpers.AddHieConsent(agentInfo, ngPersonId, randomPracticeId, globalPolicyId, "N");

                practicePolicyId = DBHelpers.AddConsentPolicy(agentInfo, consentCode, true, ConsentModelType.Patient, null, null);

                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();

                // The existing global consent moves from "N" to "Y" because Update_Consent is on.
                Assert.AreEqual(DBHelpers.GetConsentRuleEffect(hieConsentId.ToString(), globalPolicyId.ToString()), "Y");
                // A count of 1 shows that the second practice got no consent because
                // Create_Consent is off.
                Assert.AreEqual(DBHelpers.GetPatientConsentCount(ngPersonId), 1);
            }
            finally
            {
                DBHelpers.RemovePerson(ngPersonId);
                DBHelpers.RemovePatientConsent(ngPersonId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(consentCode);
                DBHelpers.RemoveHieConsentPolicyDetails(globalPolicyId); // consent policy master details
                DBHelpers.RemoveHieConsentPolicyDetails(practicePolicyId); // consent policy master details
            }    
        }

        /// <summary>
        /// Creation and propagation are on and update is off, so the existing "N" stays as it is
        /// while a second consent is created; the second policy also gets an extra detail row.
        /// </summary>
        [Test]
        public void Two_Practice_In_Which_One_Practice_Has_Person_Consent_When_Propogate_And_Create_Concent_Options_Are_On_And_Update_Is_Off()
        {
            int globalPolicyId = 0;
            int practicePolicyId = 0;

            // Setting agent options
            agentInfo.Options["Create_Consent"] = new NGValue("Yes");
            agentInfo.Options["Update_Consent"] = new NGValue("No");
            agentInfo.Options["Propagate_Consent"] = new NGValue("Yes");

            // Importing Patient and Consents
            Guid ngPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", ngPersonId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "ABC123");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/externalSystemID", "2210");

            GalraNo.Core.Xml.EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", randomPracticeId);
            node.SetAttribute("active", "Y");

            GalraNo.Core.Xml.EZNode consentPolicyNode = iREM.CreateNode(null, "/iREM/consentPolicies/consentPolicy/rules/rule");
            consentPolicyNode.AddChild("effect", "Y");
            consentPolicyNode.AddChild("effectiveDate", GetTomorrowAsEffectiveDate());

            Random random = new Random();
            string consentCode = random.Next(9999).ToString();

            try{
                globalPolicyId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.Patient, "G", null);
                Guid hieConsentId = DBHelpers.AddHieConsent(agentInfo, ngPersonId, randomPracticeId, globalPolicyId, "N");

                practicePolicyId = DBHelpers.AddConsentPolicy(agentInfo, consentCode, true, ConsentModelType.Patient, null, null);
                // Adds a detail to the second policy with value "Yes" under the name
                // "DocConsentActionCode"; this is the only test that seeds a policy detail.
                DBHelpers.AddConsentPolicyDetail(agentInfo, practicePolicyId, "Yes", "DocConsentActionCode");

                demographicProcessor = new DemographicsProcessor(agentInfo);
                ProcessAndCommit();

                // "N" is expected because Update_Consent is off, even though the message's rule
                // says "Y".
                Assert.AreEqual(DBHelpers.GetConsentRuleEffect(hieConsentId.ToString(), globalPolicyId.ToString()), "N");
                // Two consents: the seeded one plus one created for the second policy's practice.
                Assert.AreEqual(DBHelpers.GetPatientConsentCount(ngPersonId), 2);
            }
            finally
            {
                DBHelpers.RemovePerson(ngPersonId);
                DBHelpers.RemovePatientConsent(ngPersonId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
                DBHelpers.RemoveAllHieConsentRulesForPractice(consentCode);
                DBHelpers.RemoveHieConsentPolicyDetails(globalPolicyId); // consent policy master details
                DBHelpers.RemoveHieConsentPolicyDetails(practicePolicyId); // consent policy master details
            }    
        }


        /// <summary>
        /// Creates a person while the agent's practice is "0001", then imports a message for
        /// practice "0002", and checks that the chart is created only under "0002".
        /// </summary>
        [Test]
        public void Test_Patient_Chart_Is_Created_In_Correct_Practice_For_GT1()
        {
            // The existing TCP import agent is used, so Practice_Id is set explicitly below
            // instead of relying on Init.
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DemographicsTCPImport");

            // Setup the agent to import the MRN
            Helpers.SetupDefaultDemographicsImportMRN(agentInfo);

            // Create iREM
            string ngPersonId = Guid.NewGuid().ToString();
            iREM = new EZiREM(agentInfo);
			// The helper's person id is replaced below by the id of the person created in the
			// database.
			iREMHelpers.CreateDemographicsiREMPatientMRNIsPopulatedGuarantorIsSelfAndMRNIsBlankForGT1(iREM,
                                                                                        ngPersonId,
							                                                            true,
                                                                                        null); // External Patient Id (since no x-ref is set up)
            // Practice_Id is "0001" while AddPerson runs with this agent, and it is switched to
            // "0002" only after AddPerson returns.
            agentInfo.Options["Practice_Id"] = new NGValue("0001");

            // This person already exists before processing, so the import attaches to it instead
            // of creating a new person.
            Guid personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "6XWARREN");

            // From here the agent targets practice "0002", which matches the practice in the
            // message header below.
            agentInfo.Options["Practice_Id"] = new NGValue("0002");
            agentInfo.Options["Update_Person"] = new NGValue("No"); // Controls whether XREF Person_Id is built as new (if True) or retrieved from XREF (And Person is Updated)

            // Points the message at the person just added, replacing the helper's random id.
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            // The practice node is created and marked active first, then its id child is set by
            // full path on the message.
            var node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetAttribute("active", "Y");
            iREM.SetNodeValue("/iREM/header/practices/practice/id", "0002");

            demographicProcessor = new DemographicsProcessor(agentInfo);
            ProcessAndCommit();

            // ToList()[0] throws if no person is loaded for the id, so the person added above must
            // still exist after processing.
            Person personInDB = new PersonCollection(personId, agentInfo).ToList()[0];

            // Both chart lookups use the same person and the same "00001" argument and differ only
            // in the practice id, so the two counts compare the practices directly.
            ChartCollection charts_for_practice1 = new ChartCollection(personInDB, "00001", "0001", agentInfo);
            ChartCollection charts_for_practice2 = new ChartCollection(personInDB, "00001", "0002", agentInfo);

            // Zero charts under "0001" shows that the practice the person was created under did
            // not receive the chart.
            Assert.AreEqual(charts_for_practice1.Count,
                0,
                string.Format("Expected no charts created for practice: \"{0}\", however one was created.", "0001"));

            // Exactly one chart under "0002" shows that the chart was created in the practice
            // named by the message and the agent option.
            Assert.AreEqual(charts_for_practice2.Count,
                  1,
                  string.Format("Expected one chart to exist for practice: \"{0}\", however one did not exist.", "0002"));
        }

        #region Helpers

        /// <summary>
        /// Returns tomorrow's local date as an eight-digit yyyyMMdd string for the consent rule's
        /// effectiveDate; AddDays rolls over month and year ends.
        /// </summary>
        private string GetTomorrowAsEffectiveDate()
        {
            // DateTime.Today has a midnight time part, so only the date changes and the format
            // drops the time anyway.
            DateTime date = DateTime.Today;
            return date.AddDays(1).ToString("yyyyMMdd");
        }

        /// <summary>
        /// Returns yesterday's local date in the same yyyyMMdd form; used only by the test where
        /// the rule's date is in the past.
        /// </summary>
        private string GetYesterdayAsEffectiveDate()
        {
            DateTime date = DateTime.Today;
            // Subtracting one day's TimeSpan gives the same result as AddDays(-1), including
            // across month and year boundaries.
            return date.Subtract(TimeSpan.FromDays(1)).ToString("yyyyMMdd");
        }

        #endregion
    }
}
