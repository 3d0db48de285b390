/*
 * Runs PersonMatchManager against a live test database and checks which stored person each message
 * or segment resolves to. Each test sets matching options on an AgentInfo, stores a patient
 * (sometimes with a cross-reference or chart) through DBHelpers, builds an iREM message with the
 * nested IRemHelper, then matches it. MatchMessage writes its result into the message's
 * patientInfo ngPersonID node, while MatchPersonUnsafe and MatchToIDs return the GUID directly.
 * The SetAgent helpers serialize an IDOptions.IDCollection into the "IDSettings" option, deciding
 * which ID types take part and whether each is primary, secondary or no-match.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using NUnit.Framework;

#pragma warning disable 1591

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
    /// <summary>
    /// The tests read and write a real database through DBHelpers and DatabaseClient. Their
    /// outcomes therefore depend on what that database holds, and on SetUp clearing the shared test
    /// last name before each test.
    /// </summary>
    [TestFixture]
    public class TestPersonMatchManager
    {
        /// <summary>
        /// NUnit runs this before every test. Clearing the patients stored under Helpers.LastName
        /// keeps records left by an earlier test out of the candidates when a later test matches by
        /// name. Every test adds its patient under that same last name.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            DBHelpers.RemovePatient(Helpers.LastName);
        }

        /// <summary>
        /// Tests a secondary Demographic match. The primary ID type is ExternalPersonID, and the
        /// message carries the literal id "externalId", for which this test adds no
        /// cross-reference. The criteria list names last and first name. The stored patient and
        /// CreateForNameMatch both use Helpers.LastName with first name "TestPersonMatchManager",
        /// so both criteria fields agree, and the match should return the new patient's GUID.
        /// </summary>
        [Test]
        public void Should_match_by_demographics()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo();
            // Each flag is a plain "Yes"/"No" string wrapped in NGValue. Here the agent's own
            // criteria list is switched on, while the other-criteria path and the keep-duplicate
            // logic stay off. Most tests below repeat these three options with different values.
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            // The criteria option holds an ArrayList in which each entry is one comma-separated
            // set of fields. This test has a single set naming last and first name.
            ArrayList args = new ArrayList();
            args.Add("last_name,first_name");
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            // Order matters here. The helper replaces IDSettings with a one-item collection, and
            // the following lines build a collection from the options, add the Demographic item
            // and store the serialized result again. Calling the helper after them would overwrite
            // IDSettings and drop the Demographic item.
            SetAgentWithPrimaryMatchOptions(agentInfo,IDOptions.IDType.ExternalPersonID);
            IDOptions.IDItem id = new IDOptions.IDItem(IDOptions.IDType.Demographic);
            // Only SecondaryMatch is set on this item. Match, PrimaryMatch and ExtSystem keep
            // whatever the IDItem constructor gives them.
            id.SecondaryMatch = true;
            IDOptions.IDCollection ids = new IDOptions.IDCollection(agentInfo.Options);
            ids.Add(id);
            agentInfo.Options["IDSettings"] = new NGValue(ids.SerializeThis());
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            // AddPatient returns the GUID of the newly stored person. That GUID is the expected
            // value in the assertion.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");

            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForNameMatch();
            // MatchMessage's return value is not used. The test relies on the manager writing the
            // matched person into the message itself.
            personMatchManager.MatchMessage(ezIrem);

            // The result is read from patientInfo/ids/ngPersonID. Every MatchMessage test that
            // expects a match reads this same node.
            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Assert.AreEqual(personId, matchedPersonId);
        }


        /// <summary>
        /// Checks a primary match on an external ID with every criteria option off. The
        /// cross-reference ties "1234.abcd" to the new patient, and CreateForExternalIdMatch sends
        /// the same id with no name fields. The ID alone must therefore resolve the person.
        /// </summary>
        [Test]
        public void Should_primary_match_by_ExternalId_only()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo();
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            SetAgentWithPrimaryMatchOptions(agentInfo,IDOptions.IDType.ExternalPersonID);
            // The criteria list is stored even though Use_Agent_Patient_Matching_Criteria is "No"
            // in this test.
            ArrayList args = new ArrayList();
            args.Add("last_name,first_name");
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            // Deleting the cross-reference first, then linking the id to the new patient, keeps
            // "1234.abcd" from still pointing at a person from an earlier run. That earlier
            // person's record under this last name was removed by SetUp.
            DBHelpers.DeletePersonXref(agentInfo, "1234.abcd");
            DBHelpers.AddPersonXref(agentInfo, personId, "1234.abcd");
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForExternalIdMatch("1234.abcd");

            personMatchManager.MatchMessage(ezIrem);

            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Assert.AreEqual(personId, matchedPersonId);
        }

        /// <summary>
        /// Checks a primary match on Patient_Other_ID_Number for a Demographic agent. The stored
        /// person is loaded back so the message can carry the exact OtherIdNumber the database
        /// assigned.
        /// </summary>
        [Test]
        public void Should_primary_match_by_OtherId_only()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.Patient_Other_ID_Number);

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            // PersonCollection loads the stored record by its GUID. Indexing [0] assumes the load
            // returned at least one person.
            PersonCollection persons = new PersonCollection(personId, agentInfo);
            Person person = persons[0];

            IRemHelper irem = new IRemHelper(agentInfo);
            // CreateForOtherIDNumberatch writes the value to ids/ngOtherID and adds no names. The
            // other ID is therefore the only identifying value in the message.
            EZiREM ezIrem = irem.CreateForOtherIDNumberatch(person.OtherIdNumber);

            personMatchManager.MatchMessage(ezIrem);

            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Assert.AreEqual(personId, matchedPersonId);
        }

        /// <summary>
        /// Checks a primary MRN match. A chart is loaded for the person under enterprise "00001"
        /// and practice "0001", the same pair the IRemHelper builders write into the message
        /// header. Its MRN is changed and committed before the message is built, so the MRN sent is
        /// one the database now holds for this person.
        /// </summary>
        [Test]
        public void Should_primary_match_by_MRN_only()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.MRN);

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            PersonCollection persons = new PersonCollection(personId, agentInfo);
            Person person = persons[0];

            // The enterprise and practice arguments must stay in step with the header values the
            // builders write. Otherwise the chart and the message would refer to different
            // practices.
            ChartCollection charts = new ChartCollection(person, "00001", "0001", agentInfo);
            Chart chart = charts[0];
            // change the MRN number
            chart.MedRecNbr = "999999999998";
            // The using block disposes the database client once Commit returns or throws. This
            // happens before the match opens its own access.
            using (DatabaseClient db = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                charts.Commit(db);
            }
            IRemHelper irem = new IRemHelper(agentInfo);
            // The message is built from chart.MedRecNbr after the commit. The MRN sent is
            // therefore the committed value.
            EZiREM ezIrem = irem.CreateForMRNMatch(chart.MedRecNbr);

            personMatchManager.MatchMessage(ezIrem);

            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Assert.AreEqual(personId, matchedPersonId);
        }

        /// <summary>
        /// Checks a primary PersonNumber match. The person number is read from the stored record,
        /// because AddPatient assigns it and the test has no other way to know it.
        /// </summary>
        [Test]
        public void Should_primary_match_by_PersonNbr_only()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.PersonNumber);

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            PersonCollection persons = new PersonCollection(personId, agentInfo);
            Person person = persons[0];

            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForPersonNbrMatch(person.PersonNbr);

            personMatchManager.MatchMessage(ezIrem);

            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Assert.AreEqual(personId, matchedPersonId);
        }


        /// <summary>
        /// Checks a primary PersonID match. The person's GUID is sent as text in
        /// ids/ngExternalPersonID, and the result must come back as the same GUID.
        /// </summary>
        [Test]
        public void Should_primary_match_by_PersonId_only()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.PersonID);

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            PersonCollection persons = new PersonCollection(personId, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForPersonIdMatch(personId.ToString());

            personMatchManager.MatchMessage(ezIrem);

            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Assert.AreEqual(personId, matchedPersonId);
        }

        /// <summary>
        /// "12345" is not in a GUID format, so it cannot name any person when the primary ID type
        /// is PersonID. For a Demographic agent, the test passes only if MatchMessage throws
        /// MessageRejectException. Any other outcome, including a normal return, fails it.
        /// </summary>
        [Test]
        [ExpectedException(typeof(MessageRejectException))]
        public void Should_Throw_Message_Reject_Exception_When_A_Demographics_Agent_Is_Match_By_Person_Id_And_Value_Passed_Is_Not_A_Valid_Guid()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.PersonID);

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            PersonCollection persons = new PersonCollection(personId, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForPersonIdMatch("12345");

            personMatchManager.MatchMessage(ezIrem);
        }

        /// <summary>
        /// Same setup and message as the previous test, but with a Clinical agent. Here the
        /// expected exception is HoldingTankException. Comparing the two shows that the processing
        /// type passed to CreateTestAgentInfo alone decides which exception an unusable PersonID
        /// produces.
        /// </summary>
        [Test]
        [ExpectedException(typeof(HoldingTankException))]
        public void Should_Throw_Holding_Tank_Exception_When_A_Clinical_Agent_Is_Match_By_Person_Id_And_Value_Passed_Is_Not_A_Valid_Guid()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Clinical);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.PersonID);

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            PersonCollection persons = new PersonCollection(personId, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForPersonIdMatch("12345");

            personMatchManager.MatchMessage(ezIrem);
        }

        /// <summary>
        /// With PersonNumber as the only, primary ID type and all criteria off, a Demographic
        /// message whose person number is empty must be rejected with MessageRejectException. There
        /// are no names or other IDs to fall back on.
        /// </summary>
        [Test]
        [ExpectedException(typeof(MessageRejectException))]
        public void ShouldThrowMessageRejectExceptionWhenPrimaryMatchSetToOurIDAndValueNotSentForDemographics()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.PersonNumber);

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            PersonCollection persons = new PersonCollection(personId, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            // string.Empty is written as the personNumber value. The message therefore has the
            // node, but with no number in it.
            EZiREM ezIrem = irem.CreateForPersonNbrMatch(string.Empty);

            personMatchManager.MatchMessage(ezIrem);
        }

        /// <summary>
        /// Clinical counterpart of the empty-person-number case. The agent criteria and the
        /// other-criteria option are on, with one set of last name, first name and date of birth,
        /// and Match_And_Commit_Results is "Yes". The message still has a blank person number, but
        /// the names and DOB copied from the stored person let the match reach that person.
        /// </summary>
        [Test]
        public void ShouldBeASccessfulMatchWhenPrimaryMatchSetToPersonNbrAndItDidNotSentForClinical()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Clinical);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            // One criteria set with three fields: last name, first name and date of birth. All
            // three are filled into the message below.
            ArrayList args = new ArrayList { "last_name,first_name,date_of_birth" };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            agentInfo.Options["Match_And_Commit_Results"] = new NGValue("Yes");

            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.PersonNumber);
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            PersonCollection persons = new PersonCollection(personId, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForPersonNbrMatch(string.Empty);

            // CreateForPersonNbrMatch writes only ids/personNumber. The date of birth and names
            // are added afterward to the same patientInfo node, using the values loaded from the
            // database so they equal the stored ones exactly.
            EZNode node = ezIrem.GetNode("/iREM/demographics/patientInfo");
            node.SetNodeValue("dob", person.DateOfBirth);
            node.SetNodeValue("name/lastName", person.LastName);
            node.SetNodeValue("name/firstName", person.FirstName);
            
            personMatchManager.MatchMessage(ezIrem);
            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");

            Assert.AreEqual(personId, matchedPersonId);
        }

        /// <summary>
        /// The primary ID type is PersonNumber, but the message is built with CreateForMRNMatch, so
        /// it carries only an MRN and no person number. No patient is created. For this Demographic
        /// agent the test expects MessageRejectException.
        /// </summary>
        [Test]
        [ExpectedException(typeof(MessageRejectException))]
        public void Should_Fail_Demographic_Invalid_PersonNBR()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.PersonNumber);

            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForMRNMatch("9999999999");

            personMatchManager.MatchMessage(ezIrem);
        }

        /// <summary>
        /// With MRN as the primary type and criteria off, the test sends MRN "000000000001" without
        /// creating any patient or chart. What the lookup finds depends on existing database
        /// contents, and the test expects MessageRejectException.
        /// </summary>
        [Test]
        [ExpectedException(typeof (MessageRejectException))]
        public void Should_Fail_Charge_Multiple_MRNs_Returned()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.MRN);

            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForMRNMatch("000000000001");
            personMatchManager.MatchMessage(ezIrem);

        }

        /// <summary>
        /// IgnorePersonException is nested in PersonMatchManager. This test calls MatchPersonUnsafe
        /// directly on an insurance segment rather than MatchMessage on the whole message. The
        /// segment carries a fixed person number and DOB and no name, and no patient is created.
        /// The expected outcome is that the segment's person is ignored, not that the message is
        /// rejected.
        /// </summary>
        [Test]
        [ExpectedException(typeof (PersonMatchManager.IgnorePersonException))]
        public void ShouldIgnoreSegmentWhenPrimarysetOnOurIdWithInvalidValueSent()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.PersonNumber);

            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForInsurancePersonNumberMatch();
            personMatchManager.MatchPersonUnsafe(ezIrem.GetNode("/iREM/demographics/insurances/insurance"));
        }

        /// <summary>
        /// Insurance-segment counterpart with criteria on. The person number is blank, but the
        /// insured's name and DOB come from the stored person, so MatchPersonUnsafe should return
        /// that person's GUID. Unlike most tests, the message is built directly without a header.
        /// </summary>
        [Test]
        public void ShouldBeSuccessfulMatchWhenPrimaryMatchOnOurIdWithEmptyValueSent()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            // The keep-duplicate, agent-criteria and other-criteria options are set before
            // IDSettings. They are separate keys, so their order relative to the IDSettings helper
            // call does not matter.
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");
            ArrayList args = new ArrayList { "last_name,first_name,date_of_birth" };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];

            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.PersonNumber);
            EZiREM ezIrem = new EZiREM(agentInfo);
            // CreateNode with a null first argument and a rooted path builds the insurance node.
            // The following SetNodeValue calls use paths relative to it.
            EZNode insurance = ezIrem.CreateNode(null, "/iREM/demographics/insurances/insurance");
            insurance.SetNodeValue("insuredsDOB",person.DateOfBirth);
            insurance.SetNodeValue("insuredsName/lastName",person.LastName);
            insurance.SetNodeValue("insuredsName/firstName", person.FirstName);
            // An empty person number is written explicitly, so the insured ID node exists but
            // holds no value.
            insurance.SetNodeValue("insuredsIDNumber/personNumber", string.Empty);


            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            // MatchPersonUnsafe returns the matched GUID for the segment passed in. The test
            // compares it with the GUID AddPatient returned.
            Guid personId = personMatchManager.MatchPersonUnsafe(ezIrem.GetNode("/iREM/demographics/insurances/insurance"));

            Assert.AreEqual(personID, personId);
        }

        /// <summary>
        /// Checks that a whitespace-only entry in the criteria list is refused. The list holds two
        /// valid sets and a third entry that is a single space. The try/catch lets the test inspect
        /// the exception text, not just its type.
        /// </summary>
        [Test]
        public void Should_Throw_HT_Exception_When_A_Matching_Criterion_Is_Blank()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo();
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.ExternalPersonID);
            ArrayList args = new ArrayList();
            args.Add("last_name,first_name");
            args.Add("last_name,first_name,date_of_birth");
            // A single space. The test expects this to be treated like an empty criteria entry.
            args.Add(" ");
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForNameMatch();

            try
            {
                personMatchManager.MatchMessage(ezIrem);
            }
            catch (MessageRejectException mre)
            {
                // ToString includes the exception message, so this checks that the message
                // mentions "empty". Returning here ends the test on the expected path.
                Assert.IsTrue(mre.ToString().Contains("empty"));
                return;
            }
            // Reached only when MatchMessage returns normally, which fails the test. Exceptions of
            // any type other than MessageRejectException are not caught and also fail it.
            Assert.IsTrue(false);
        }

        /// <summary>
        /// Same as the blank-criterion test, but the third entry is a zero-length string. Together
        /// the two tests cover whitespace-only and empty entries.
        /// </summary>
        [Test]
        public void Should_Throw_HT_Exception_When_A_Matching_Criterion_Is_Empty()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo();
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.ExternalPersonID);
            ArrayList args = new ArrayList();
            args.Add("last_name,first_name");
            args.Add("last_name,first_name,date_of_birth");
            args.Add("");
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForNameMatch();

            try
            {
                personMatchManager.MatchMessage(ezIrem);
            }
            catch (MessageRejectException mre)
            {
                Assert.IsTrue(mre.ToString().Contains("empty"));
                return;
            }
            Assert.IsTrue(false);
        }

        /// <summary>
        /// Replaces IDSettings with a collection holding one item of the given type, flagged Match
        /// and PrimaryMatch but not SecondaryMatch. ExtSystem is set from External_System_Name for
        /// every type, not only ExternalPersonID. Tests that need extra items must add them after
        /// this call, because the call overwrites whatever IDSettings held before.
        /// </summary>
        void SetAgentWithPrimaryMatchOptions(AgentInfo agentInfo, IDOptions.IDType idTYPE)
        {
            // IDSettings is reset to an empty value before the collection is built from the
            // options. The last line replaces it again with the serialized collection.
            agentInfo.Options["IDSettings"] = new NGValue();
            IDOptions.IDCollection ids = new IDOptions.IDCollection(agentInfo.Options);
            ids.Add(new IDOptions.IDItem(idTYPE));
                

            // ids[0] is the single item just added.
            ids[0].Match = true;
            ids[0].PrimaryMatch = true;
            ids[0].SecondaryMatch = false;
            // Reads the agent's External_System_Name option. The agent passed in must therefore
            // carry that option.
            ids[0].ExtSystem = agentInfo.Options["External_System_Name"].ToString();
            // SerializeThis turns the collection into the form stored in the IDSettings option.
            // This is the only way these settings reach the PersonMatchManager built from the same
            // AgentInfo.
            agentInfo.Options["IDSettings"] = new NGValue(ids.SerializeThis());
        }

        /// <summary>
        /// Multiple-ID match for a Clinical agent with twelve ID types. The list helper makes
        /// Patient_Other_ID_Number primary, the next ten secondary and MRN, the last, no-match. The
        /// message carries the linked external id, the committed MRN and every other identifier
        /// copied from the stored person, so all configured IDs agree.
        /// </summary>
        [Test]
        public void ShouldBeASuccessfulMultipleIdsMatchForClinical()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Clinical);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            agentInfo.Options["Match_And_Commit_Results"] = new NGValue("Yes");
            List<IDOptions.IDType> idTypes =
                new List<IDOptions.IDType>()
                    {
                        IDOptions.IDType.Patient_Other_ID_Number,
                        IDOptions.IDType.PersonNumber,
                        IDOptions.IDType.ExternalPersonID,
                        IDOptions.IDType.Temporary_MRN,
                        IDOptions.IDType.Non_Veteran_MRN,
                        IDOptions.IDType.Patient_SSN_Number,
                        IDOptions.IDType.Patient_SSN_Pseudo_Number,
                        IDOptions.IDType.MPI_EDIPI_Number,
                        IDOptions.IDType.Demographic,
                        IDOptions.IDType.PersonID,
                        IDOptions.IDType.Patient_SSN_Last_Four,
                        IDOptions.IDType.MRN
                    };
            SetAgentMultipleIdsMatchOptions(agentInfo,idTypes);
           
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            // Builds an external id from the test last name, e.g. a last name "ABC" gives
            // "ABCISTestPersonMatchManager". Deriving it from Helpers.LastName keeps it tied to
            // the patient name SetUp clears.
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager");
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            ChartCollection charts = new ChartCollection(person, "00001", "0001", agentInfo);
            Chart chart = charts[0];
            // change the MRN number
            chart.MedRecNbr = "899999999998";
            using (DatabaseClient db = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                charts.Commit(db);
            }
            IRemHelper irem = new IRemHelper(agentInfo);
            // The external id and MRN are passed separately. All other identifiers, names, phones
            // and zip are read from the Person object inside the builder.
            EZiREM ezIrem = irem.CreateForPatientMultipleIdsMatch(externalId, chart.MedRecNbr, person);
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            
            personMatchManager.MatchMessage(ezIrem);

            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Assert.AreEqual(personID, matchedPersonId);
        }

        /// <summary>
        /// Three-ID Clinical case with criteria off: ExternalPersonID is primary, and PersonNumber
        /// and Patient_Other_ID_Number are secondary. After the real id is linked, the variable is
        /// replaced with "ShouldFail", for which this test adds no cross-reference, while the
        /// person number and other ID still agree. The MRN is empty. The test expects
        /// HoldingTankException.
        /// </summary>
        [Test]
        [ExpectedException(typeof(HoldingTankException))]
        public void ShouldThrowHoldingTankExceptionForClinicalWhenPrimaryMismatch()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Clinical);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentMultipleIdsMatchOptions(agentInfo, IDOptions.IDType.ExternalPersonID, IDOptions.IDType.PersonNumber, IDOptions.IDType.Patient_Other_ID_Number);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager");
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            // Reassigned after AddPersonXref. The stored cross-reference keeps the derived id, and
            // only the message gets the new value.
            externalId = "ShouldFail";
            EZiREM ezIrem = irem.CreateForPatientMultipleIdsMatch(externalId, string.Empty, person);
            personMatchManager.MatchMessage(ezIrem);
        }


        /// <summary>
        /// Same primary mismatch as the previous test, but with agent criteria, other criteria and
        /// Match_And_Commit_Results on. The criteria set is last name, first name and DOB. The
        /// message's names and DOB come from the stored person, so the match should still reach
        /// that person despite the unlinked "ShouldWork" id.
        /// </summary>
        [Test]
        public void ShouldBeASucessfulMultipleIdsMatchForClinicalWhenPrimaryFailedAndOptionSet()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Clinical);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            ArrayList args = new ArrayList { "last_name,first_name,date_of_birth" };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            agentInfo.Options["Match_And_Commit_Results"] = new NGValue("Yes");
            SetAgentMultipleIdsMatchOptions(agentInfo, IDOptions.IDType.ExternalPersonID,IDOptions.IDType.PersonNumber,IDOptions.IDType.Patient_Other_ID_Number);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager");
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            externalId = "ShouldWork";
            EZiREM ezIrem = irem.CreateForPatientMultipleIdsMatch(externalId, string.Empty, person);
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            
            personMatchManager.MatchMessage(ezIrem);

            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Assert.AreEqual(personID, matchedPersonId);
        }

        /// <summary>
        /// The primary external id matches here, but one secondary ID is altered. With criteria and
        /// commit-results on, the Clinical match is still expected to return the stored person.
        /// </summary>
        [Test]
        public void ShouldBeASucessfulMultipleIdsMatchForClinicalWhenSecondaryFailedAndOptionSet()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Clinical);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            ArrayList args = new ArrayList { "last_name,first_name,date_of_birth" };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            agentInfo.Options["Match_And_Commit_Results"] = new NGValue("Yes");
            SetAgentMultipleIdsMatchOptions(agentInfo, IDOptions.IDType.ExternalPersonID, IDOptions.IDType.PersonNumber, IDOptions.IDType.Patient_Other_ID_Number);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager");
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            // Appending "0" changes the value, e.g. "12345" becomes "123450". Only the loaded
            // object is changed and nothing is committed, so the database keeps the original and
            // the message's other ID disagrees with it.
            person.OtherIdNumber += "0";
            EZiREM ezIrem = irem.CreateForPatientMultipleIdsMatch(externalId, String.Empty, person);
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            
            personMatchManager.MatchMessage(ezIrem);

            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Assert.AreEqual(personID, matchedPersonId);
        }

        /// <summary>
        /// Same secondary mismatch as the previous test, but with criteria off. The Clinical agent
        /// is expected to throw HoldingTankException instead of matching.
        /// </summary>
        [Test]
        [ExpectedException(typeof(HoldingTankException))]
        public void ShouldThrowHoldingTankExceptionForClinicalWhenSecondaryMismatch()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Clinical);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentMultipleIdsMatchOptions(agentInfo, IDOptions.IDType.ExternalPersonID, IDOptions.IDType.PersonNumber, IDOptions.IDType.Patient_Other_ID_Number);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager");
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            person.OtherIdNumber += "0";
            EZiREM ezIrem = irem.CreateForPatientMultipleIdsMatch(externalId, string.Empty, person);
            
            personMatchManager.MatchMessage(ezIrem);
        }

        /// <summary>
        /// Demographic counterpart of the twelve-type Clinical test. The Use_... options are not
        /// set here, so the values CreateTestAgentInfo gives the agent apply. All configured IDs in
        /// the message agree with the stored person.
        /// </summary>
        [Test]
        public void ShouldBeASuccessfulMultipleIdsMatchForDemographic()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            List<IDOptions.IDType> idTypes =
                new List<IDOptions.IDType>()
                    {
                        IDOptions.IDType.Patient_Other_ID_Number,
                        IDOptions.IDType.PersonNumber,
                        IDOptions.IDType.ExternalPersonID,
                        IDOptions.IDType.Temporary_MRN,
                        IDOptions.IDType.Non_Veteran_MRN,
                        IDOptions.IDType.Patient_SSN_Number,
                        IDOptions.IDType.Patient_SSN_Pseudo_Number,
                        IDOptions.IDType.MPI_EDIPI_Number,
                        IDOptions.IDType.Demographic,
                        IDOptions.IDType.PersonID,
                        IDOptions.IDType.Patient_SSN_Last_Four,
                        IDOptions.IDType.MRN
                    };
            SetAgentMultipleIdsMatchOptions(agentInfo, idTypes);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager"); 
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            ChartCollection charts = new ChartCollection(person, "00001", "0001", agentInfo);
            Chart chart = charts[0];
            // change the MRN number
            chart.MedRecNbr = "899999999998";
            using (DatabaseClient db = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                charts.Commit(db);
            }
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForPatientMultipleIdsMatch(externalId, chart.MedRecNbr, person);
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            
            personMatchManager.MatchMessage(ezIrem);

            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Assert.AreEqual(personID, matchedPersonId);
        }

        /// <summary>
        /// Demographic agent with a primary external-id mismatch, criteria and commit-results on.
        /// The names and DOB from the stored person are expected to carry the match past the
        /// unlinked "ShouldWork" id.
        /// </summary>
        [Test]
        public void ShouldBeASucessfulMultipleIdsMatchForDemographicWhenPrimaryMismatch()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            ArrayList args = new ArrayList { "last_name,first_name,date_of_birth" };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            agentInfo.Options["Match_And_Commit_Results"] = new NGValue("Yes");
            SetAgentMultipleIdsMatchOptions(agentInfo, IDOptions.IDType.ExternalPersonID, IDOptions.IDType.PersonNumber, IDOptions.IDType.Patient_Other_ID_Number);
           
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager"); 
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            externalId = "ShouldWork";
            EZiREM ezIrem = irem.CreateForPatientMultipleIdsMatch(externalId, string.Empty, person);
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            
            personMatchManager.MatchMessage(ezIrem);

            Guid matchedPersonId = ezIrem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID");
            Assert.AreEqual(personID, matchedPersonId);
        }

        /// <summary>
        /// Demographic agent with a secondary other-ID mismatch and criteria off. The test expects
        /// MessageRejectException, where the Clinical agent in the same situation expects
        /// HoldingTankException.
        /// </summary>
        [Test]
        [ExpectedException(typeof(MessageRejectException))]
        public void ShouldThrowMessageRejectExceptionForDemographicWhenSecondaryMismatch()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            SetAgentMultipleIdsMatchOptions(agentInfo, IDOptions.IDType.ExternalPersonID, IDOptions.IDType.PersonNumber, IDOptions.IDType.Patient_Other_ID_Number);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager"); 
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            person.OtherIdNumber += "0";
            EZiREM ezIrem = irem.CreateForPatientMultipleIdsMatch(externalId, string.Empty, person);
            
            personMatchManager.MatchMessage(ezIrem);
        }

        /// <summary>
        /// Multiple-ID match on a guarantor segment. The list drops Patient_Other_ID_Number, which
        /// the guarantor builder never writes, so PersonNumber is primary and
        /// Patient_SSN_Last_Four, the last item, is no-match. MatchPersonUnsafe is called on the
        /// guarantor node itself and returns the GUID.
        /// </summary>
        [Test]
        public void ShouldBeASuccessfulMultipleIdsMatchForGT1()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            List<IDOptions.IDType> idTypes =
                new List<IDOptions.IDType>()
                    {
                        IDOptions.IDType.PersonNumber,
                        IDOptions.IDType.ExternalPersonID,
                        IDOptions.IDType.Temporary_MRN,
                        IDOptions.IDType.Non_Veteran_MRN,
                        IDOptions.IDType.Patient_SSN_Number,
                        IDOptions.IDType.Patient_SSN_Pseudo_Number,
                        IDOptions.IDType.MPI_EDIPI_Number,
                        IDOptions.IDType.Demographic,
                        IDOptions.IDType.PersonID,
                        IDOptions.IDType.Patient_SSN_Last_Four
                    };
            SetAgentMultipleIdsMatchOptions(agentInfo, idTypes);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager"); 
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForGuarantorMultipleIdsMatch(externalId, person);
            // The builder creates exactly one guarantor node, so the first entry of the list is
            // that node.
            EZNodeList ezList = ezIrem.GetNodes("/iREM/demographics/guarantors/guarantor");
            EZNode ezNode = ezList[0];
            
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            Guid matchedPersonId = personMatchManager.MatchPersonUnsafe(ezNode);

            Assert.AreEqual(personID, matchedPersonId);
        }

        /// <summary>
        /// Guarantor segment with ExternalPersonID primary and its value replaced by the unlinked
        /// "ShouldContinue". The agent criteria set is last name, first name and DOB.
        /// Use_Other_Match_Criteria_For_Patient is not set here, and the match is still expected to
        /// return the stored person.
        /// </summary>
        [Test]
        public void ShouldBeASuccessfulMultipleIdsMatchForGT1WhenPrimaryMismatch()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            ArrayList args = new ArrayList { "last_name,first_name,date_of_birth" };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            List<IDOptions.IDType> idTypes =
                new List<IDOptions.IDType>()
                    {
                        IDOptions.IDType.ExternalPersonID,
                        IDOptions.IDType.PersonNumber,
                        IDOptions.IDType.Temporary_MRN,
                        IDOptions.IDType.Non_Veteran_MRN,
                        IDOptions.IDType.Patient_SSN_Number,
                        IDOptions.IDType.Patient_SSN_Pseudo_Number,
                        IDOptions.IDType.MPI_EDIPI_Number,
                        IDOptions.IDType.Demographic,
                        IDOptions.IDType.PersonID,
                        IDOptions.IDType.Patient_SSN_Last_Four
                    };
            SetAgentMultipleIdsMatchOptions(agentInfo, idTypes);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager");
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            externalId = "ShouldContinue";
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForGuarantorMultipleIdsMatch(externalId, person);
            EZNodeList ezList = ezIrem.GetNodes("/iREM/demographics/guarantors/guarantor");
            EZNode ezNode = ezList[0];
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            
            Guid matchedPersonId = personMatchManager.MatchPersonUnsafe(ezNode);

            Assert.AreEqual(personID, matchedPersonId);
        }

        /// <summary>
        /// Guarantor segment whose only change is the home phone, set on the loaded object before
        /// the message is built and never committed. The primary external id still matches. No
        /// criteria options are set, and MatchPersonUnsafe is expected to throw
        /// IgnorePersonException for this segment.
        /// </summary>
        [Test]
        [ExpectedException(typeof(PersonMatchManager.IgnorePersonException))]
        public void ShouldThrowIgnorePersonExceptionForGT1MultipleIdsMatchWhenSecondaryMismatch()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            List<IDOptions.IDType> idTypes =
                new List<IDOptions.IDType>()
                    {
                        IDOptions.IDType.ExternalPersonID,
                        IDOptions.IDType.PersonNumber,
                        IDOptions.IDType.Temporary_MRN,
                        IDOptions.IDType.Non_Veteran_MRN,
                        IDOptions.IDType.Patient_SSN_Number,
                        IDOptions.IDType.Patient_SSN_Pseudo_Number,
                        IDOptions.IDType.MPI_EDIPI_Number,
                        IDOptions.IDType.Demographic,
                        IDOptions.IDType.PersonID,
                        IDOptions.IDType.Patient_SSN_Last_Four
                    };
            SetAgentMultipleIdsMatchOptions(agentInfo, idTypes);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager"); 
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            person.HomePhone = "5644565466";
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForGuarantorMultipleIdsMatch(externalId, person);
            EZNodeList ezList = ezIrem.GetNodes("/iREM/demographics/guarantors/guarantor");
            EZNode ezNode = ezList[0];
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            
            personMatchManager.MatchPersonUnsafe(ezNode);
        }

        /// <summary>
        /// Next-of-kin version of the guarantor multiple-ID test. It has the same ID list and
        /// fields, but the node lives under nextOfKin/relative.
        /// </summary>
        [Test]
        public void ShouldBeASuccessfulMultipleIdsMatchForNK1()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            List<IDOptions.IDType> idTypes =
                new List<IDOptions.IDType>()
                    {
                        IDOptions.IDType.PersonNumber,
                        IDOptions.IDType.ExternalPersonID,
                        IDOptions.IDType.Temporary_MRN,
                        IDOptions.IDType.Non_Veteran_MRN,
                        IDOptions.IDType.Patient_SSN_Number,
                        IDOptions.IDType.Patient_SSN_Pseudo_Number,
                        IDOptions.IDType.MPI_EDIPI_Number,
                        IDOptions.IDType.Demographic,
                        IDOptions.IDType.PersonID,
                        IDOptions.IDType.Patient_SSN_Last_Four
                    };
            SetAgentMultipleIdsMatchOptions(agentInfo, idTypes);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager"); 
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForNextOfKinMultipleIdsMatch(externalId, person);
            EZNodeList ezList = ezIrem.GetNodes("/iREM/demographics/nextOfKin/relative");
            EZNode ezNode = ezList[0];
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            
            Guid matchedPersonId = personMatchManager.MatchPersonUnsafe(ezNode);
            Assert.AreEqual(personID, matchedPersonId);
        }


        /// <summary>
        /// Insurance segment with ExternalPersonID primary and PersonNumber among the secondaries.
        /// The insurance builder writes IDs under insuredsIDNumber rather than ids.
        /// </summary>
        [Test]
        public void ShouldBeASuccessfulMultipleIdsMatchForIN1()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            List<IDOptions.IDType> idTypes =
                new List<IDOptions.IDType>()
                    {
                        IDOptions.IDType.ExternalPersonID,
                        IDOptions.IDType.Temporary_MRN,
                        IDOptions.IDType.Non_Veteran_MRN,
                        IDOptions.IDType.Patient_SSN_Number,
                        IDOptions.IDType.Patient_SSN_Pseudo_Number,
                        IDOptions.IDType.MPI_EDIPI_Number,
                        IDOptions.IDType.Demographic,
                        IDOptions.IDType.PersonNumber,
                        IDOptions.IDType.PersonID,
                        IDOptions.IDType.Patient_SSN_Last_Four
                    };
            SetAgentMultipleIdsMatchOptions(agentInfo, idTypes);

            // Set after the IDSettings helper. This is a separate option key, so its position
            // relative to that call makes no difference.
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager"); 
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            EZiREM ezIrem = irem.CreateForInsuranceMultipleIdsMatch(externalId, person);
            EZNodeList ezList = ezIrem.GetNodes("/iREM/demographics/insurances/insurance");
            EZNode ezNode = ezList[0];
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            
            Guid matchedPersonId = personMatchManager.MatchPersonUnsafe(ezNode);
            Assert.AreEqual(personID, matchedPersonId);
        }

        /// <summary>
        /// Insurance segment with the external id replaced by the unlinked "ShouldContinue". The
        /// agent criteria set is last name, first name and DOB, and the stored person's insured
        /// name and DOB are expected to produce the match.
        /// </summary>
        [Test]
        public void ShouldBeASuccessfulMultipleIdsMatchForIN1WhenPrimaryMisMatch()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            ArrayList args = new ArrayList { "last_name,first_name,date_of_birth" };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            List<IDOptions.IDType> idTypes =
                new List<IDOptions.IDType>()
                    {
                        IDOptions.IDType.ExternalPersonID,
                        IDOptions.IDType.Temporary_MRN,
                        IDOptions.IDType.Non_Veteran_MRN,
                        IDOptions.IDType.Patient_SSN_Number,
                        IDOptions.IDType.Patient_SSN_Pseudo_Number,
                        IDOptions.IDType.MPI_EDIPI_Number,
                        IDOptions.IDType.Demographic,
                        IDOptions.IDType.PersonNumber,
                        IDOptions.IDType.PersonID,
                        IDOptions.IDType.Patient_SSN_Last_Four
                    };
            SetAgentMultipleIdsMatchOptions(agentInfo, idTypes);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager"); 
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            externalId = "ShouldContinue";
            EZiREM ezIrem = irem.CreateForInsuranceMultipleIdsMatch(externalId, person);
            EZNodeList ezList = ezIrem.GetNodes("/iREM/demographics/insurances/insurance");
            EZNode ezNode = ezList[0];
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            
            Guid matchedPersonId = personMatchManager.MatchPersonUnsafe(ezNode);
            Assert.AreEqual(personID, matchedPersonId);
        }

        /// <summary>
        /// Insurance segment with criteria on and the primary external id linked. Only the zip is
        /// changed, to "12345", on the loaded object. MatchPersonUnsafe is expected to throw
        /// IgnorePersonException.
        /// </summary>
        [Test]
        [ExpectedException(typeof(PersonMatchManager.IgnorePersonException))]
        public void ShouldThrowIgnorePersonExceptionForIN1MultipleIdsMatchWhenSecondaryMisMatch()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            ArrayList args = new ArrayList { "last_name,first_name,date_of_birth" };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            List<IDOptions.IDType> idTypes =
                new List<IDOptions.IDType>()
                    {
                        IDOptions.IDType.ExternalPersonID,
                        IDOptions.IDType.Temporary_MRN,
                        IDOptions.IDType.Non_Veteran_MRN,
                        IDOptions.IDType.Patient_SSN_Number,
                        IDOptions.IDType.Patient_SSN_Pseudo_Number,
                        IDOptions.IDType.MPI_EDIPI_Number,
                        IDOptions.IDType.Demographic,
                        IDOptions.IDType.PersonNumber,
                        IDOptions.IDType.PersonID,
                        IDOptions.IDType.Patient_SSN_Last_Four
                    };
            SetAgentMultipleIdsMatchOptions(agentInfo, idTypes);
            
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager"); 
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            PersonCollection persons = new PersonCollection(personID, agentInfo);
            Person person = persons[0];
            IRemHelper irem = new IRemHelper(agentInfo);
            person.Zip = "12345";
            EZiREM ezIrem = irem.CreateForInsuranceMultipleIdsMatch(externalId, person);
            EZNodeList ezList = ezIrem.GetNodes("/iREM/demographics/insurances/insurance");
            EZNode ezNode = ezList[0];
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            
            personMatchManager.MatchPersonUnsafe(ezNode);
        }

        /// <summary>
        /// Checks MatchToIDs on a merge-info node that carries only the linked external id.
        /// ExternalPersonID is first in the list, so it is the primary type. MatchToIDs returns the
        /// stored person's GUID directly.
        /// </summary>
        [Test]
        public void ShouldBeASuccessfulPrimaryMatchForMRG()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            List<IDOptions.IDType> idTypes =
                new List<IDOptions.IDType>()
                    {
                        IDOptions.IDType.ExternalPersonID,
                        IDOptions.IDType.Patient_Other_ID_Number,
                        IDOptions.IDType.PersonNumber,
                        IDOptions.IDType.Temporary_MRN,
                        IDOptions.IDType.Non_Veteran_MRN,
                        IDOptions.IDType.Patient_SSN_Number,
                        IDOptions.IDType.Patient_SSN_Pseudo_Number,
                        IDOptions.IDType.MPI_EDIPI_Number,
                        IDOptions.IDType.Demographic,
                        IDOptions.IDType.PersonID,
                        IDOptions.IDType.Patient_SSN_Last_Four,
                        IDOptions.IDType.MRN
                    };
            SetAgentMultipleIdsMatchOptions(agentInfo, idTypes);
            
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager");
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            IRemHelper irem = new IRemHelper(agentInfo);
            // The builder returns the merge node itself rather than the document, since MatchToIDs
            // takes a node.
            EZNode node = irem.CreateForMRGExternalIdMatch(externalId);
            
            Guid matchedPersonId = personMatchManager.MatchToIDs(node);

            Assert.AreEqual(personID, matchedPersonId);
        }

        /// <summary>
        /// Merge match with an unlinked external id. The test passes if MatchToIDs throws
        /// AckErrorException itself, or if it returns Guid.Empty, since the test then throws the
        /// same exception type. Either way of signalling "no person" satisfies the
        /// ExpectedException attribute.
        /// </summary>
        [Test]
        [ExpectedException(typeof(AckErrorException))]
        public void ShouldThrowExceptionWhenPrimaryMatchFailedForMRG()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.Demographic);
            List<IDOptions.IDType> idTypes =
                new List<IDOptions.IDType>()
                    {
                        IDOptions.IDType.ExternalPersonID,
                        IDOptions.IDType.Patient_Other_ID_Number,
                        IDOptions.IDType.PersonNumber,
                        IDOptions.IDType.Temporary_MRN,
                        IDOptions.IDType.Non_Veteran_MRN,
                        IDOptions.IDType.Patient_SSN_Number,
                        IDOptions.IDType.Patient_SSN_Pseudo_Number,
                        IDOptions.IDType.MPI_EDIPI_Number,
                        IDOptions.IDType.Demographic,
                        IDOptions.IDType.PersonID,
                        IDOptions.IDType.Patient_SSN_Last_Four,
                        IDOptions.IDType.MRN
                    };
            SetAgentMultipleIdsMatchOptions(agentInfo, idTypes);
            
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestPersonMatchManager");
            DBHelpers.DeletePersonXref(agentInfo, externalId);
            DBHelpers.AddPersonXref(agentInfo, personID, externalId);
            externalId = "ThrowException";
            IRemHelper irem = new IRemHelper(agentInfo);
            EZNode node = irem.CreateForMRGExternalIdMatch(externalId);
            
            Guid matchedPersonId = personMatchManager.MatchToIDs(node);
            if (matchedPersonId == Guid.Empty)
            {
                throw new AckErrorException("Unable to merge patient with empty drop person ID.");
            }
        }

        /// <summary>
        /// Builds IDSettings from exactly three types: the first primary, the second and third
        /// secondary. Unlike the single-ID helper, the Match flag is never set. ExtSystem is set
        /// only on the first item, and only when that item is ExternalPersonID, so an
        /// ExternalPersonID given second or third gets no ExtSystem.
        /// </summary>
        void SetAgentMultipleIdsMatchOptions(AgentInfo agentInfo, IDOptions.IDType firstId, IDOptions.IDType secondId, IDOptions.IDType thirdId)
        {
            // IDSettings is cleared before the collection is built from the options, then
            // overwritten with the serialized collection at the end.
            agentInfo.Options["IDSettings"] = new NGValue();
            IDOptions.IDCollection ids = new IDOptions.IDCollection(agentInfo.Options);
            ids.Add(new IDOptions.IDItem(firstId));
            ids.Add(new IDOptions.IDItem(secondId));
            ids.Add(new IDOptions.IDItem(thirdId));

            ids[0].PrimaryMatch = true;
            if(ids[0].IDType == IDOptions.IDType.ExternalPersonID)
                ids[0].ExtSystem = agentInfo.Options["External_System_Name"].ToString();
            ids[0].SecondaryMatch = false;
            
            ids[1].PrimaryMatch = false;
            ids[1].SecondaryMatch = true; 
            
            ids[2].PrimaryMatch = false;
            ids[2].SecondaryMatch = true;
            agentInfo.Options["IDSettings"] = new NGValue(ids.SerializeThis());
        }

        /// <summary>
        /// Builds IDSettings from a list: index 0 is primary, every later index secondary, and the
        /// last item is then turned into a no-match item. With twelve types, index 0 is primary,
        /// indexes 1 to 10 are secondary, and index 11 ends up no-match. With a single type, that
        /// item is first made primary and then overwritten to no-match.
        /// </summary>
        void SetAgentMultipleIdsMatchOptions(AgentInfo agentInfo, List<IDOptions.IDType> idTypeList)
        {
            agentInfo.Options["IDSettings"] = new NGValue();
            IDOptions.IDCollection ids = new IDOptions.IDCollection(agentInfo.Options);
            for(int iterator=0; iterator < idTypeList.Count; iterator++)
            {
                IDOptions.IDItem idItem = new IDOptions.IDItem(idTypeList[iterator]);
                if(iterator == 0) // primary match
                {
                    idItem.PrimaryMatch=true;
                    idItem.SecondaryMatch=false;
                }
                else // secondary match
                {
                    idItem.PrimaryMatch=false;
                    idItem.SecondaryMatch = true;
                }
                // ExternalPersonID gets its external system at whatever position it appears in the
                // list, unlike in the three-argument overload.
                if(idItem.IDType == IDOptions.IDType.ExternalPersonID) // external ids require the external system
                    idItem.ExtSystem = agentInfo.Options["External_System_Name"].ToString();
                
                ids.Add(idItem); 
            }
            // Runs after the loop, so it overrides whichever flags the loop gave the last item,
            // including the primary flag when the list has one entry.
            ids[idTypeList.Count-1].PrimaryMatch=false;
            ids[idTypeList.Count-1].SecondaryMatch=false;
            ids[idTypeList.Count-1].NoMatch = true;
            agentInfo.Options["IDSettings"] = new NGValue(ids.SerializeThis());
        }


        /// <summary>
        /// The primary type is Demographic, with ExternalPersonID added as a secondary and a
        /// last-name/first-name criteria set. The cross-reference links the id to the new patient,
        /// but the message's first name differs from the stored one. The secondary ID and the
        /// criteria therefore disagree, and the test expects MessageRejectException.
        /// </summary>
        [Test]
        [ExpectedException(typeof(MessageRejectException))]
        public void Should_Throw_Message_Reject_Exception_When_Match_By_Criteria_And_Secondary_Match_Contradict()
        {
            AgentInfo agentInfo = Helpers.CreateTestAgentInfo();
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
            ArrayList args = new ArrayList();
            args.Add("last_name,first_name");
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(args);
            SetAgentWithPrimaryMatchOptions(agentInfo, IDOptions.IDType.Demographic);
            // Rebuilds a collection from the options the helper just set, adds the
            // ExternalPersonID item and serializes the result. IDSettings then holds both the
            // Demographic and the external-id items.
            IDOptions.IDCollection ids = new IDOptions.IDCollection(agentInfo.Options);
            IDOptions.IDItem id = new IDOptions.IDItem(IDOptions.IDType.ExternalPersonID);
            id.SecondaryMatch = true;
            id.ExtSystem = agentInfo.Options["External_System_Name"].ToString();
            ids.Add(id);
            agentInfo.Options["IDSettings"] = new NGValue(ids.SerializeThis());
            PersonMatchManager personMatchManager = new PersonMatchManager(agentInfo);
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonMatchManager_Mismatch");
            // The cross-reference id is the same string as the stored first name. The message
            // below sends that string as the external id but uses "Mismatch" as the first name.
            DBHelpers.AddPersonXref(agentInfo, personId, "TestPersonMatchManager_Mismatch");

            IRemHelper irem = new IRemHelper(agentInfo);
            // The arguments are external id, first name and SSN. Only the first name contradicts
            // the stored person, while the external id agrees with the cross-reference.
            EZiREM ezIrem = irem.CreateForCriteriaSecondaryMatch("TestPersonMatchManager_Mismatch", "Mismatch", "999999889");

            personMatchManager.MatchMessage(ezIrem);

            
        }

        #region Irem helper

        /// <summary>
        /// Builds minimal iREM documents for the tests. Each method returns a fresh EZiREM, or for
        /// merges a node, holding only the fields that test needs. The builders write the same
        /// enterprise "00001" and practice "0001" header values used when the MRN tests load
        /// charts, and the same external system id for every external id.
        /// </summary>
        public class IRemHelper
        {
            /// <summary>
            /// The agent is captured once and passed to every EZiREM these builders create, so
            /// messages and matcher share the same options.
            /// </summary>
            readonly AgentInfo agentInfo;

            public IRemHelper(AgentInfo agentInfo)
            {
                this.agentInfo = agentInfo;
            }

            /// <summary>
            /// Patient message with the name pair every test passes to AddPatient, Helpers.LastName
            /// and "TestPersonMatchManager". It also carries the literal external id "externalId"
            /// and a fixed SSN, so name criteria can match a patient whose IDs are never linked.
            /// </summary>
            public EZiREM CreateForNameMatch()
            {
                EZiREM irem = new EZiREM(agentInfo);
                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                // This header form nests the practice under practices/practice and marks it active
                // with an attribute. The multiple-ID builders instead write practice/id directly
                // under the header, with no active attribute.
                EZNode practice = irem.CreateNode("/iREM/header/practices/practice");
                practice.SetNodeValue("id", "0001");
                practice.SetAttribute("active", "Y");

                EZNode patientInfo = irem.CreateNode(null, "/iREM/demographics/patientInfo");
                // QueryCreateNode yields the ids child of patientInfo. The external id and SSN go
                // there, while names are written on patientInfo itself.
                EZNode ids = patientInfo.QueryCreateNode("ids");
                ids.SetNodeValue("externalIDs/externalID/id", "externalId");
                ids.SetNodeValue("externalIDs/externalID/externalSystemID", "2210");
                patientInfo.SetNodeValue("name/lastName", Helpers.LastName);
                patientInfo.SetNodeValue("name/firstName", "TestPersonMatchManager");
                ids.SetNodeValue("ssn", "999999999");

                return irem;
            }

            /// <summary>
            /// Same shape as CreateForNameMatch, but the external id, first name and SSN come from
            /// the caller. Tests can therefore make the ID agree while the name disagrees.
            /// </summary>
            public EZiREM CreateForCriteriaSecondaryMatch(string externalId, string firstname, string ssn)
            {
                EZiREM irem = new EZiREM(agentInfo);
                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                EZNode practice = irem.CreateNode("/iREM/header/practices/practice");
                practice.SetNodeValue("id", "0001");
                practice.SetAttribute("active", "Y");

                EZNode patientInfo = irem.CreateNode(null, "/iREM/demographics/patientInfo");
                EZNode ids = patientInfo.QueryCreateNode("ids");
                ids.SetNodeValue("externalIDs/externalID/id", externalId);
                ids.SetNodeValue("externalIDs/externalID/externalSystemID", "2210");
                patientInfo.SetNodeValue("name/lastName", Helpers.LastName);
                patientInfo.SetNodeValue("name/firstName", firstname);
                ids.SetNodeValue("ssn", ssn);

                return irem;
            }

            /// <summary>
            /// Writes only externalIDs under patientInfo/ids, with no names or other IDs. A match
            /// can only come from the external id.
            /// </summary>
            public EZiREM CreateForExternalIdMatch(string externalId)
            {
                EZiREM irem = new EZiREM(agentInfo);
                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                EZNode practice = irem.CreateNode("/iREM/header/practices/practice");
                practice.SetNodeValue("id", "0001");
                practice.SetAttribute("active", "Y");

                EZNode ids = irem.CreateNode(null, "/iREM/demographics/patientInfo/ids/externalIDs");
                ids.SetNodeValue("externalID/id", externalId);
                ids.SetNodeValue("externalID/externalSystemID", "2210");

                return irem;
            }

            /// <summary>
            /// Writes only ids/mrn. Callers pass either a committed chart MRN or a value with no
            /// chart behind it.
            /// </summary>
            public EZiREM CreateForMRNMatch(string medRecNbr)
            {
                EZiREM irem = new EZiREM(agentInfo);

                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                EZNode practice = irem.CreateNode("/iREM/header/practices/practice");
                practice.SetNodeValue("id", "0001");
                practice.SetAttribute("active", "Y");

                EZNode ids = irem.CreateNode(null, "/iREM/demographics/patientInfo/ids");
                ids.SetNodeValue("mrn", medRecNbr);

                return irem;
            }

            /// <summary>
            /// Writes only ids/personNumber. Tests pass string.Empty here to send a blank person
            /// number.
            /// </summary>
            public EZiREM CreateForPersonNbrMatch(string personNbr)
            {
                EZiREM irem = new EZiREM(agentInfo);

                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                EZNode practice = irem.CreateNode("/iREM/header/practices/practice");
                practice.SetNodeValue("id", "0001");
                practice.SetAttribute("active", "Y");

                EZNode ids = irem.CreateNode(null, "/iREM/demographics/patientInfo/ids");
                ids.SetNodeValue("personNumber", personNbr);

                return irem;
            }

            /// <summary>
            /// The value is written as text to ids/ngExternalPersonID. Callers pass either a real
            /// person GUID's string form or "12345", which is not a GUID.
            /// </summary>
            public EZiREM CreateForPersonIdMatch(string personId)
            {
                EZiREM irem = new EZiREM(agentInfo);

                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                EZNode practice = irem.CreateNode("/iREM/header/practices/practice");
                practice.SetNodeValue("id", "0001");
                practice.SetAttribute("active", "Y");

                EZNode ids = irem.CreateNode(null, "/iREM/demographics/patientInfo/ids");
                ids.SetNodeValue("ngExternalPersonID", personId);

                return irem;
            }

            /// <summary>
            /// Writes only ids/ngOtherID, the field the Patient_Other_ID_Number test relies on.
            /// </summary>
            public EZiREM CreateForOtherIDNumberatch(string otherIDNumber)
            {
                EZiREM irem = new EZiREM(agentInfo);
                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                EZNode practice = irem.CreateNode("/iREM/header/practices/practice");
                practice.SetNodeValue("id", "0001");
                practice.SetAttribute("active", "Y");

                EZNode ids = irem.CreateNode(null, "/iREM/demographics/patientInfo/ids");
                ids.SetNodeValue("ngOtherID", otherIDNumber); 
                return irem;
            }
            /// <summary>
            /// Insurance segment with a fixed person number and a fixed DOB, but no name. It
            /// matches no patient created by the tests.
            /// </summary>
            public EZiREM CreateForInsurancePersonNumberMatch()
            {
                EZiREM irem = new EZiREM(agentInfo);
                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                EZNode practice = irem.CreateNode("/iREM/header/practices/practice");
                practice.SetNodeValue("id", "0001");
                practice.SetAttribute("active", "Y");

                EZNode ids = irem.CreateNode(null, "/iREM/demographics/insurances/insurance");
                ids.SetNodeValue("insuredsIDNumber/personNumber", "111123656");
                ids.SetNodeValue("insuredsDOB", "19650101");
                return irem;
            }

            /// <summary>
            /// Patient message carrying every identifier the multiple-ID tests configure, plus DOB,
            /// name, phones and zip. The external id and MRN come from arguments, and everything
            /// else from the Person. Tests alter a Person field before calling this to create a
            /// single mismatch.
            /// </summary>
            public EZiREM CreateForPatientMultipleIdsMatch(string externalId, String mrn, Person person)
            {
                EZiREM irem = new EZiREM(agentInfo);

                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                header.SetNodeValue("practice/id", "0001");
                EZNode patient = irem.CreateNode(null, "/iREM/demographics/patientInfo");
                patient.SetNodeValue("ids/externalIDs/externalID/id", externalId);
                patient.SetNodeValue("ids/externalIDs/externalID/externalSystemID", "2210");
                patient.SetNodeValue("ids/ngOtherID", person.OtherIdNumber);
                patient.SetNodeValue("ids/ssn", person.Ssn);
                patient.SetNodeValue("ids/personNumber", person.PersonNbr);
                // PersonID is copied from the Person object, so this field matches the stored
                // record unless a test changes it.
                patient.SetNodeValue("ids/ngExternalPersonID", person.PersonID);
                patient.SetNodeValue("ids/mrn", mrn);
                patient.SetNodeValue("dob", person.DateOfBirth);
                patient.SetNodeValue("name/lastName", person.LastName);
                patient.SetNodeValue("name/firstName", person.FirstName);
                patient.SetNodeValue("contactInfo/home/number", person.HomePhone);
                patient.SetNodeValue("contactInfo/work/number", person.DayPhone);
                patient.SetNodeValue("contactInfo/address/zip", person.Zip);

                return irem;
            }

            /// <summary>
            /// Guarantor segment with the same fields as the patient builder, except that it has no
            /// ngOtherID and no mrn. The guarantor ID lists therefore leave out
            /// Patient_Other_ID_Number and MRN.
            /// </summary>
            public EZiREM CreateForGuarantorMultipleIdsMatch(string externalId, Person guarantorPerson)
            {
                EZiREM irem = new EZiREM(agentInfo);

                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                header.SetNodeValue("practice/id", "0001");
                EZNode guarantor = irem.CreateNode(null, "/iREM/demographics/guarantors/guarantor");
                guarantor.SetNodeValue("ids/externalIDs/externalID/id", externalId);
                guarantor.SetNodeValue("ids/externalIDs/externalID/externalSystemID", "2210");
                guarantor.SetNodeValue("ids/ssn", guarantorPerson.Ssn);
                guarantor.SetNodeValue("ids/personNumber", guarantorPerson.PersonNbr);
                guarantor.SetNodeValue("ids/ngExternalPersonID", guarantorPerson.PersonID);
                guarantor.SetNodeValue("dob", guarantorPerson.DateOfBirth);
                guarantor.SetNodeValue("name/lastName", guarantorPerson.LastName);
                guarantor.SetNodeValue("name/firstName", guarantorPerson.FirstName);
                guarantor.SetNodeValue("contactInfo/home/number", guarantorPerson.HomePhone);
                guarantor.SetNodeValue("contactInfo/work/number", guarantorPerson.DayPhone);
                guarantor.SetNodeValue("contactInfo/address/zip", guarantorPerson.Zip);

                return irem;
            }

            /// <summary>
            /// Next-of-kin relative segment, field for field the same as the guarantor builder.
            /// </summary>
            public EZiREM CreateForNextOfKinMultipleIdsMatch(string externalId, Person relativePerson)
            {
                EZiREM irem = new EZiREM(agentInfo);

                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                header.SetNodeValue("practice/id", "0001");
                EZNode nextofkin = irem.CreateNode(null, "/iREM/demographics/nextOfKin/relative");
                nextofkin.SetNodeValue("ids/externalIDs/externalID/id", externalId);
                nextofkin.SetNodeValue("ids/externalIDs/externalID/externalSystemID", "2210");
                nextofkin.SetNodeValue("ids/ssn", relativePerson.Ssn);
                nextofkin.SetNodeValue("ids/personNumber", relativePerson.PersonNbr);
                nextofkin.SetNodeValue("ids/ngExternalPersonID", relativePerson.PersonID);
                nextofkin.SetNodeValue("dob", relativePerson.DateOfBirth);
                nextofkin.SetNodeValue("name/lastName", relativePerson.LastName);
                nextofkin.SetNodeValue("name/firstName", relativePerson.FirstName);
                nextofkin.SetNodeValue("contactInfo/home/number", relativePerson.HomePhone);
                nextofkin.SetNodeValue("contactInfo/work/number", relativePerson.DayPhone);
                nextofkin.SetNodeValue("contactInfo/address/zip", relativePerson.Zip);

                return irem;
            }

            /// <summary>
            /// Insurance segment using insurance element names. IDs go under insuredsIDNumber, and
            /// the name, DOB, zip, home phone and employer phone go under insureds… elements. Like
            /// the guarantor builder, it writes no other ID and no MRN.
            /// </summary>
            public EZiREM CreateForInsuranceMultipleIdsMatch(string externalId, Person insuredPerson)
            {
                EZiREM irem = new EZiREM(agentInfo);

                EZNode header = irem.CreateNode(null, "/iREM/header");
                header.SetNodeValue("enterprise/id", "00001");
                header.SetNodeValue("practice/id", "0001");
                EZNode insurance = irem.CreateNode(null, "/iREM/demographics/insurances/insurance");
                insurance.SetNodeValue("insuredsIDNumber/externalIDs/externalID/id", externalId);
                insurance.SetNodeValue("insuredsIDNumber/externalIDs/externalID/externalSystemID", "2210");
                insurance.SetNodeValue("insuredsHomePhone/number", insuredPerson.HomePhone);
                insurance.SetNodeValue("insuredsEmployerPhoneNumber/number", insuredPerson.DayPhone);
                insurance.SetNodeValue("insuredsIDNumber/ssn", insuredPerson.Ssn);
                insurance.SetNodeValue("insuredsIDNumber/ngExternalPersonID", insuredPerson.PersonID);
                insurance.SetNodeValue("insuredsIDNumber/personNumber", insuredPerson.PersonNbr);
                insurance.SetNodeValue("insuredsName/lastName", insuredPerson.LastName);
                insurance.SetNodeValue("insuredsName/firstName", insuredPerson.FirstName);
                insurance.SetNodeValue("insuredsDOB", insuredPerson.DateOfBirth);
                insurance.SetNodeValue("insuredsAddress/zip", insuredPerson.Zip);

                return irem;
            }

            /// <summary>
            /// Creates a merge-info node at the relative path "patientMergeInfo" instead of under
            /// /iREM. Only the external id and system id are written. The node is returned and the
            /// containing EZiREM is not.
            /// </summary>
            public EZNode CreateForMRGExternalIdMatch(string externalId)
            {
                EZiREM irem = new EZiREM(agentInfo);
                EZNode patientInfo = irem.CreateNode(null, "patientMergeInfo");
                patientInfo.SetNodeValue("ids/externalIDs/externalID/id", externalId);
                patientInfo.SetNodeValue("ids/externalIDs/externalID/externalSystemID", "2210");
                return patientInfo;
            }
        }

        #endregion
    }
}

	
#pragma warning restore 1591
