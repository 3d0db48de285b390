/*
 * Runs database-backed NUnit tests of how CCD parameters and collected iREM state are assembled
 * for a patient, under "Longitudinal", "Encounter" and "Encounters" profiles. Each test seeds
 * people, encounters and clinical records through DBHelpers, builds or stores a queue entry
 * carrying a small parameters XML, and passes it with the fixture's AgentInfo either to
 * CcdParameterBuilder.GetParameters or to LongitudinalCollector.Collect. The result is checked by
 * XPath lookups for the seeded ids or by node counts. All tests share one AgentInfo field that
 * SetUp rebuilds with a fixed option set and TearDown disposes, so option changes made inside a
 * test never reach the next one.
 */
using NUnit.Framework;
using System;
using System.Collections;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;

namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// The tests depend on the database behind DBInfo.Instance and on the shared DBHelpers and
    /// Helpers values, so they write real rows and expect a clean patient before each run.
    /// </summary>
    [TestFixture]
    public class TestLongitudinalCollector
    {
        /// <summary>
        /// The AgentInfo given to every helper, builder and collector call; it is created in Init
        /// and disposed in TearDown, so its Options dictionary starts from the same baseline in
        /// each test.
        /// </summary>
        private AgentInfo agentInfo;

        /// <summary>
        /// NUnit runs this before every test, so each test begins with the same option set and no
        /// leftover patient rows.
        /// </summary>
        [SetUp]
        public void Init()
        {
            // Every AddPerson call in this fixture uses Helpers.LastName, so removing by that name
            // here keeps people and rows from earlier runs out of the counts and id lookups the
            // tests assert on.
            DBHelpers.RemovePatient(Helpers.LastName);
            // Login, DSN and password come from the DBInfo singleton, so all tests connect with
            // one set of credentials; the agent name is passed for both of the first two
            // arguments.
            this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password);

            //add the following settings that the agent would have gotten when it was created in search
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            // Practice "0001" matches the PracticeID that every queue entry below uses, and the
            // practice the tests treat as the queued one when others such as "0002" are added.
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            // The three external-system and xref settings are empty strings, so each test runs
            // with none of them filled in.
            agentInfo.Options["External_System_Name_To_Xref_Patient_Id"] = new NGValue("");
            agentInfo.Options["External_System_To_Xref_Encounter_Id"] = new NGValue("");
            agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("");
            // Helpers.ngNo and Helpers.ngYes are shared flag values; later tests overwrite some of
            // these keys, such as Include_Encounter_Clinical_Context and
            // Export_Billable_Encounter, for their own case.
            agentInfo.Options["Executed_By_RHT"] = Helpers.ngNo;
            agentInfo.Options["Use_Mstr_List_Xref"] = Helpers.ngNo;
            agentInfo.Options["Use_Code_Xref"] = Helpers.ngNo;
            // The numeric-looking settings here are stored as strings inside NGValue, unlike
            // Interface_User_Id, which is stored as the integer 0.
            agentInfo.Options["Results_Received_Date_Time"] = new NGValue("0000");
            agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngNo;
            // Baseline is billable export off and clinical export on; the Collect tests flip
            // Export_Billable_Encounter to Yes only while adding their second encounter's data,
            // then set it back to No.
            agentInfo.Options["Export_Clinical_Encounter"] = Helpers.ngYes;
            agentInfo.Options["Time_Zone"] = new NGValue("Default Behavior");
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            agentInfo.Options["Enable_Advanced_Audit"] = Helpers.ngYes;
            // Clinical context defaults to Yes, which the ActiveClinicalDataInOtherEncounter test
            // relies on; EncounterOnly and ClinicalContext_No switch it to No to check the other
            // branch.
            agentInfo.Options["Include_Encounter_Clinical_Context"] = Helpers.ngYes;
        }

        /// <summary>
        /// Runs after each test, even a failing one, so the agent from this test is never reused by
        /// the next.
        /// </summary>
        [TearDown]
        public void TearDown()
        {
            // The null check covers a test run where Init did not reach the assignment; setting
            // the field to null after Dispose keeps a disposed agent from being disposed twice.
            if (null != this.agentInfo)
            {
                this.agentInfo.Dispose();
                this.agentInfo = null;
            }
        }


        /// <summary>
        /// Checks that a Longitudinal request with no encounter id yields the same number of
        /// encounter, medication, allergy, procedure and diagnosis ids as the reference parameters
        /// LoadTestPatient returns.
        /// </summary>
        [Test]
        public void Test_CollectMedicalSummarySettings_Longitudinal()
        {
            //create the  patient
            Guid personID;
            EZDom parameters;
            // LoadTestPatient fills personID and a reference parameters document through out
            // arguments; the assertions below treat that document as the expected shape.
            DBHelpers.LoadTestPatient(this.agentInfo, out personID, out parameters);

            //create ccd parameters
            EZDom p = new EZDom();
            // The request XML holds only a profile element; SetNodeValue creates
            // /parameters/profile under the root loaded here.
            p.LoadXml("<parameters></parameters>");
            p.SetNodeValue("/parameters/profile", "Longitudinal");

            // The queue entry is made in memory with New and never stored; GetParameters reads its
            // person, practice and Parameters XML directly.
            QueueEntryCollection collection1 = new QueueEntryCollection(this.agentInfo);
            QueueEntry queueEntry1 = collection1.New();
            queueEntry1.CreatedBy = this.agentInfo.UserID;
            queueEntry1.PersonID = personID;
            queueEntry1.PracticeID = "0001";
            queueEntry1.Parameters = p.InnerXml;

            // The returned document replaces p, so the assertions read the builder's output and
            // not the request XML.
            p = CcdParameterBuilder.GetParameters(queueEntry1, this.agentInfo);

            // Only counts are compared, so a builder that returned different ids in equal numbers
            // would still pass these five checks.
            Assert.IsTrue(parameters.GetNodes("//encounter/id").Count == p.GetNodes("//encounter/id").Count);
            Assert.IsTrue(parameters.GetNodes("//medication/id").Count == p.GetNodes("//medication/id").Count);
            Assert.IsTrue(parameters.GetNodes("//allergy/id").Count == p.GetNodes("//allergy/id").Count);
            Assert.IsTrue(parameters.GetNodes("//procedure/id").Count == p.GetNodes("//procedure/id").Count);
            Assert.IsTrue(parameters.GetNodes("//diagnosis/id").Count == p.GetNodes("//diagnosis/id").Count);
        }


        /// <summary>
        /// Seeds one encounter in the default practice and one in "0002", then expects a
        /// Longitudinal request for practice "0001" to keep only the first.
        /// </summary>
        [Test]
        public void Test_CollectMedicalSummarySettings_Longitudinal_PracticeOnly()
        {
            //create the  patient
            Guid personID = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "UnitTests");
            // The overload without a practice argument is taken as the "0001" encounter, which is
            // what the assertion on encounter1Id expects.
            Guid encounter1Id = DBHelpers.AddEncounter(this.agentInfo, personID);
            Guid encounter2Id = DBHelpers.AddEncounter(this.agentInfo, personID, "0002");

            //create ccd parameters
            EZDom p = new EZDom();
            p.LoadXml("<parameters></parameters>");
            p.SetNodeValue("/parameters/profile", "Longitudinal");

            QueueEntryCollection collection1 = new QueueEntryCollection(this.agentInfo);
            QueueEntry queueEntry1 = collection1.New();
            queueEntry1.CreatedBy = this.agentInfo.UserID;
            queueEntry1.PersonID = personID;
            queueEntry1.PracticeID = "0001";
            queueEntry1.Parameters = p.InnerXml;

            // This two-argument call differs from the enterprise-chart tests, which pass a third
            // argument of true or false.
            p = CcdParameterBuilder.GetParameters(queueEntry1, this.agentInfo);

            //ccd should contain 1 encounter (with encounterId=encounter1Id) from the encounter in practice '0001'
            Assert.IsTrue(null != p.GetNode($"//encounter/id[text()='{encounter1Id}']"));
            Assert.IsTrue(null == p.GetNode($"//encounter/id[text()='{encounter2Id}']"));
        }

        /// <summary>
        /// Checks that an explicit date range in the request is passed through unchanged and that
        /// it filters encounters: with a 90-day window, encounters from today and from 89 days ago
        /// are kept, and one from 91 days ago is dropped.
        /// </summary>
        [Test]
        public void Test_CollectMedicalSummarySettings_Encounters_DateRangeParameters()
        {
            //create the  patient
            Guid personID = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "UnitTests");

            // The window length; with 90, the encounters land at 0, -89 and -91 days, and fromDate
            // becomes the midnight that starts day -90.
            int currentClinicalDaysBack = 90;
            DateTime today = DateTime.Now;

            // The boolean argument is false for this encounter and true for the other two; the
            // assertions expect the first two encounters whatever its value.
            Guid encounter1Id = DBHelpers.AddEncounter(this.agentInfo, personID, false, "0001", today, DBHelpers.ProviderId);
            // (90 - 1) * -1 = -89, so this encounter sits one day inside the window; it uses
            // DateTime.Now, so its time of day stays well after the fromDate midnight.
            Guid encounter2Id = DBHelpers.AddEncounter(this.agentInfo, personID, true, "0001", today.AddDays((currentClinicalDaysBack - 1)* -1), DBHelpers.ProviderId);
            // (90 + 1) * -1 = -91, so this encounter falls a full day before fromDate and must be
            // left out.
            Guid encounter3Id = DBHelpers.AddEncounter(this.agentInfo, personID, true, "0001", today.AddDays((currentClinicalDaysBack + 1) * -1), DBHelpers.ProviderId);

            // create ccd parameters
            EZDom dom = new EZDom();
            dom.LoadXml("<parameters><profile>Encounters</profile></parameters>");
            string dbDateTimeFormat = "yyyy-MM-dd HH:mm:ss";
            // DateTime.Today is midnight, so fromDate ends in 00:00:00, while the encounters above
            // were dated from DateTime.Now with its time of day.
            string fromDate = DateTime.Today.AddDays(currentClinicalDaysBack * -1).ToString(dbDateTimeFormat);
            // One day ahead minus one tick is the last instant of today; the seconds-only format
            // prints it as 23:59:59, so an encounter dated now still falls inside the range.
            string toDate = DateTime.Today.AddDays(1).AddTicks(-1).ToString(dbDateTimeFormat);
            // CreateNode builds the nested medicalSummary/dateRange path under the existing
            // parameters root, and the two values are set as child elements of that node.
            EZNode parentNode = dom.CreateNode("/parameters/medicalSummary/dateRange");
            parentNode.SetNodeValue("fromDate", fromDate);
            parentNode.SetNodeValue("toDate", toDate);

            QueueEntryCollection collection = new QueueEntryCollection(this.agentInfo);
            QueueEntry queueEntry = collection.New();
            queueEntry.CreatedBy = this.agentInfo.UserID;
            queueEntry.PersonID = personID;
            queueEntry.PracticeID = "0001";
            queueEntry.Parameters = dom.InnerXml;

            // The builder's output replaces dom, and the date nodes are read again from that
            // output so the check compares what it returned.
            dom = CcdParameterBuilder.GetParameters(queueEntry, this.agentInfo);

            // I verify the fromDate and toDate is not changed by the application.
            parentNode = dom.GetNode("/parameters/medicalSummary/dateRange");
            // The interpolation only wraps a literal path, so the message reads as the path
            // followed by the text.
            Assert.IsNotNull(parentNode, $"{"/parameters/medicalSummary/dateRange" } Node should not be null");
            string fromDateCcd = parentNode.GetNodeValue("fromDate");
            string toDateCcd = parentNode.GetNodeValue("toDate");
            // The comparison is exact string equality, so any reformatting of the dates by the
            // builder, even to the same instant, fails here.
            Assert.IsTrue(fromDate.Equals(fromDateCcd), $"{"/parameters/medicalSummary/dateRange" }/fromDate should not be changed");
            Assert.IsTrue(toDate.Equals(toDateCcd), $"{"/parameters/medicalSummary/dateRange" }/toDate should not be changed");

            //ccd should contain 2 encounters (encounterId=encounter1Id, encounterId=encounter2Id)
            Assert.IsTrue(null != dom.GetNode($"//encounter/id[text()='{encounter1Id}']"));
            Assert.IsTrue(null != dom.GetNode($"//encounter/id[text()='{encounter2Id}']"));
            Assert.IsTrue(null == dom.GetNode($"//encounter/id[text()='{encounter3Id}']"));
        }

        /// <summary>
        /// Checks that an Encounter request for the first seeded encounter brings in that encounter
        /// and every medication, allergy, procedure and diagnosis id listed under it in the
        /// reference document.
        /// </summary>
        [Test]
        public void Test_CollectMedicalSummarySettings_Encounter()
        {
            //create the  patient
            Guid personID;
            EZDom parameters;
            DBHelpers.LoadTestPatient(this.agentInfo, out personID, out parameters);

            // Generate_Longitudinal_CCD is not among the baseline options; it is added here as No
            // for this test only.
            this.agentInfo.Options["Generate_Longitudinal_CCD"] = Helpers.ngNo;
            //create ccd parameters for an encounter
            EZDom p = new EZDom();
            p.LoadXml("<parameters></parameters>");
            p.SetNodeValue("/parameters/profile", "Encounter");

            QueueEntryCollection collection1 = new QueueEntryCollection(this.agentInfo);
            QueueEntry queueEntry1 = collection1.New();
            queueEntry1.CreatedBy = this.agentInfo.UserID;
            queueEntry1.PersonID = personID;
            // XPath positions start at 1, so encounter[1] is the first encounter in the reference
            // document; GetNodeGuid reads its id text as a Guid.
            queueEntry1.EncounterID = parameters.GetNodeGuid($"/parameters/encounters/encounter[1]/id");
            queueEntry1.PracticeID = "0001";
            queueEntry1.Parameters = p.InnerXml;

            p = CcdParameterBuilder.GetParameters(queueEntry1, this.agentInfo);

            Assert.IsTrue(null != p.GetNode($"//encounter/id[text()='{queueEntry1.EncounterID}']"));
            EZNodeList nodes = parameters.GetNodes($"/parameters/encounters/encounter[1]/medications/medication");
            // Each loop runs zero times when the reference encounter has none of that kind, so an
            // empty list passes without any assertion.
            for (int i = 0; i < nodes.Count; i++)
            {
                // Each id is looked up anywhere in the output with //, so the check proves the
                // record is present but not which encounter it sits under.
                Assert.IsTrue(null != p.GetNode($"//medication/id[text()='{nodes[i].GetNodeGuid("id")}']")); 
            }

            nodes = parameters.GetNodes($"/parameters/encounters/encounter[1]/allergies/allergy");
            for (int i = 0; i < nodes.Count; i++)
            {
                 Assert.IsTrue(null != p.GetNode($"//allergy/id[text()='{nodes[i].GetNodeGuid("id")}']"));
            }
            nodes = parameters.GetNodes($"/parameters/encounters/encounter[1]/procedures/procedure");
            for (int i = 0; i < nodes.Count; i++)
            {
                 Assert.IsTrue(null != p.GetNode($"//procedure/id[text()='{nodes[i].GetNodeGuid("id")}']"));
            }
            nodes = parameters.GetNodes($"/parameters/encounters/encounter[1]/diagnoses/diagnosis");
            for (int i = 0; i < nodes.Count; i++)
            {
                Assert.IsTrue(null != p.GetNode($"//diagnosis/id[text()='{nodes[i].GetNodeGuid("id")}']"));
            }
        }
        /// <summary>
        /// Add active clinical data to a different encounter and verify it is added to ccd.
        /// </summary>
        [Test]
        public void Test_CollectMedicalSummarySettings_ActiveClinicalDataInOtherEncounter()
        {
            // The queue entry targets the second reference encounter, and the assertions then look
            // for the first encounter and its clinical data in the output, relying on
            // Include_Encounter_Clinical_Context being Yes from Init.
            Guid personID;
            EZDom parameters;
            DBHelpers.LoadTestPatient(this.agentInfo, out personID, out parameters);

            EZDom p = new EZDom();
            p.LoadXml("<parameters></parameters>");
            p.SetNodeValue("/parameters/profile", "Encounter");

            QueueEntryCollection collection1 = new QueueEntryCollection(this.agentInfo);
            QueueEntry queueEntry1 = collection1.New();
            queueEntry1.CreatedBy = this.agentInfo.UserID;
            queueEntry1.PersonID = personID;
            // encounter[2] requires LoadTestPatient to return at least two encounters; with fewer,
            // the Guid read here would not match any seeded encounter.
            queueEntry1.EncounterID = parameters.GetNodeGuid($"/parameters/encounters/encounter[2]/id");
            queueEntry1.PracticeID = "0001";
            queueEntry1.Parameters = p.InnerXml;

            p = CcdParameterBuilder.GetParameters(queueEntry1, this.agentInfo);

            Guid encounterId = parameters.GetNodeGuid($"/parameters/encounters/encounter[1]/id");
            Assert.IsTrue(null != p.GetNode($"//encounter/id[text()='{encounterId}']"));
            // The /.. step climbs from the matched id to its encounter element, so each count
            // measures children of that one encounter and must be above zero.
            Assert.IsTrue(0 < p.GetNodes($"//encounter/id[text()='{encounterId}']/../medications/medication").Count);
            Assert.IsTrue(0 < p.GetNodes($"//encounter/id[text()='{encounterId}']/../allergies/allergy").Count);
            Assert.IsTrue(0 < p.GetNodes($"//encounter/id[text()='{encounterId}']/../diagnoses/diagnosis").Count);
            Assert.IsTrue(0 < p.GetNodes($"//encounter/id[text()='{encounterId}']/../immunizationOrders/immunizationOrder").Count);
        }


        [Test]
        public void Test_CollectMedicalSummarySettings_EncounterOnly()
        {
            //create the patient
            Guid personID;
            EZDom parameters;
            DBHelpers.LoadTestPatient(this.agentInfo, out personID, out parameters);

            // Turning clinical context off is the only difference from the previous test's setup,
            // and it reverses the expectations below.
            this.agentInfo.Options["Include_Encounter_Clinical_Context"] = Helpers.ngNo;

            EZDom p = new EZDom();
            p.LoadXml("<parameters></parameters>");
            p.SetNodeValue("/parameters/profile", "Encounter");

            QueueEntryCollection collection1 = new QueueEntryCollection(this.agentInfo);
            QueueEntry queueEntry1 = collection1.New();
            queueEntry1.CreatedBy = this.agentInfo.UserID;
            queueEntry1.PersonID = personID;
            queueEntry1.EncounterID = parameters.GetNodeGuid($"/parameters/encounters/encounter[2]/id");
            queueEntry1.PracticeID = "0001";
            queueEntry1.Parameters = p.InnerXml;

            p = CcdParameterBuilder.GetParameters(queueEntry1, this.agentInfo);

            Guid encounterId = parameters.GetNodeGuid($"/parameters/encounters/encounter[1]/id");
            // With the option off, the first encounter must be absent, which also makes each child
            // count below zero because its /.. path has nothing to start from.
            Assert.That(p.GetNode($"//encounter/id[text()='{encounterId}']"), Is.Null);
            Assert.That(p.GetNodes($"//encounter/id[text()='{encounterId}']/../medications/medication").Count, Is.EqualTo(0));
            Assert.That(p.GetNodes($"//encounter/id[text()='{encounterId}']/../allergies/allergy").Count, Is.EqualTo(0));
            Assert.That(p.GetNodes($"//encounter/id[text()='{encounterId}']/../diagnoses/diagnosis").Count, Is.EqualTo(0));
            Assert.That(p.GetNodes($"//encounter/id[text()='{encounterId}']/../immunizations/immunization").Count, Is.EqualTo(0));
        }

        //Enterprise Chart - practice settings
        [Test]
        public void Test_CollectMedicalSummarySettings_Longitudinal_AllPractice_When_EnterpriseChart_On()
        {
            // Enterprise chart is switched on for both enterprise "00001" and this person before
            // building, and the queue entry below carries the same enterprise id.
            Guid personID = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "UnitTests");
            //I need to enable enterprise chart on the enterprise and the person
            DBHelpers.SetEnterpriseEnterpriseChart("00001", "Y");
            DBHelpers.SetPersonEnterpriseChart(personID, "Y");

            //create 2 encounters in 2 practices
            var encounter1 = DBHelpers.AddEncounter(this.agentInfo, personID);
            var encounter2 = DBHelpers.AddEncounter(this.agentInfo, personID, "0002");

            //create ccd parameters
            EZDom p = new EZDom();
            p.LoadXml("<parameters></parameters>");
            p.SetNodeValue("/parameters/profile", "Longitudinal");

            QueueEntryCollection collection1 = new QueueEntryCollection(this.agentInfo);
            QueueEntry queueEntry1 = collection1.New();
            queueEntry1.CreatedBy = this.agentInfo.UserID;
            queueEntry1.PersonID = personID;
            queueEntry1.PracticeID = "0001";
            queueEntry1.Parameters = p.InnerXml;
            queueEntry1.EnterpriseID = "00001";

            // The third argument is true here; both practice encounters are then expected, unlike
            // the PracticeOnly test, which used the two-argument call and kept only "0001".
            p = CcdParameterBuilder.GetParameters(queueEntry1, this.agentInfo, true);

            //ccd should contain 2 encounters (encounterId=encounter1Id - encounterId=encounter2Id)
            Assert.IsTrue(null != p.GetNode($"//encounter/id[text()='{encounter1}']"));
            Assert.IsTrue(null != p.GetNode($"//encounter/id[text()='{encounter2}']"));
        }

        [Test]
        public void Test_Collect_Longitudinal_AllPractice_Problems_When_EnterpriseChart_On()
        {
            // Adds problems for the person in practices "0001" and "0002"; this test does not call
            // the enterprise-chart setters and relies only on the true argument to GetParameters.
            Guid personID = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "UnitTests");

            DBHelpers.AddPatientProblems(this.agentInfo, personID, "0001");
            DBHelpers.AddPatientProblems(this.agentInfo, personID, "0002");

            //create ccd parameters
            EZDom p = new EZDom();
            p.LoadXml("<parameters></parameters>");
            p.SetNodeValue("/parameters/profile", "Longitudinal");

            QueueEntryCollection collection1 = new QueueEntryCollection(this.agentInfo);
            QueueEntry queueEntry1 = collection1.New();
            queueEntry1.CreatedBy = this.agentInfo.UserID;
            queueEntry1.PersonID = personID;
            queueEntry1.PracticeID = "0001";
            queueEntry1.Parameters = p.InnerXml;
            queueEntry1.EnterpriseID = "00001";

            p = CcdParameterBuilder.GetParameters(queueEntry1, this.agentInfo, true);

            // Exactly two problems are expected, so each AddPatientProblems call must result in
            // one problem node under demographics.
            Assert.IsTrue(p.GetNodes("//demographics/problems/problem").Count == 2);
        }

        [Test]
        public void Test_Collect_Longitudinal_SinglePractice_Problems_When_EnterpriseChart_Off()
        {
            Guid personID = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "UnitTests");

            DBHelpers.AddPatientProblems(this.agentInfo, personID, "0001");
            DBHelpers.AddPatientProblems(this.agentInfo, personID, "0002");

            //create ccd parameters
            EZDom p = new EZDom();
            p.LoadXml("<parameters></parameters>");
            p.SetNodeValue("/parameters/profile", "Longitudinal");

            QueueEntryCollection collection1 = new QueueEntryCollection(this.agentInfo);
            QueueEntry queueEntry1 = collection1.New();
            queueEntry1.CreatedBy = this.agentInfo.UserID;
            queueEntry1.PersonID = personID;
            queueEntry1.PracticeID = "0001";
            queueEntry1.Parameters = p.InnerXml;
            queueEntry1.EnterpriseID = "00001";

            // Same seeding as the previous test but with false, and only the queued practice's
            // single problem is expected.
            p = CcdParameterBuilder.GetParameters(queueEntry1, this.agentInfo, false);

            Assert.IsTrue(p.GetNodes("//demographics/problems/problem").Count == 1);
        }

        /// <summary>
        /// Exercises LongitudinalCollector.Collect end to end for an Encounter request whose
        /// provider is listed in Provider_To_Send, expecting the entry not to be ignored and both
        /// encounters in the resulting iREM state.
        /// </summary>
        [Test]
        public void Test_Collect_Encounter_CCD()
        {
            Guid personID = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "Test_Encounter_CCD");

            DBHelpers.AddPatientProblems(this.agentInfo, personID, "0001");

            Guid buildableEncounterId = DBHelpers.AddEncounter(this.agentInfo, personID, false);
            DBHelpers.AddPatientDiagnosis(this.agentInfo, personID, buildableEncounterId);

            // Export_Billable_Encounter is Yes only while the second encounter and its diagnosis,
            // allergy and medication are added, and is set back to No before the collector runs.
            this.agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngYes;

            Guid clinicalEncounterId = DBHelpers.AddEncounter(this.agentInfo, personID, true);
            DBHelpers.AddPatientDiagnosis(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddPatientAllergy(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddMedication(this.agentInfo, Helpers.LastName, personID, clinicalEncounterId, true, null);

            this.agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngNo;
            this.agentInfo.Options["Include_Encounter_Clinical_Context"] = Helpers.ngYes;
            this.agentInfo.Options["Export_Changed_By_Interface"] = Helpers.ngNo;
            this.agentInfo.Options["SEND_ENC_BILLABLETIMESTAMP"] = Helpers.ngYes;
            this.agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = Helpers.ngNo;
            this.agentInfo.Options["Document_Format"] = new NGValue("C32");
            // Provider_To_Send is an ArrayList of provider id strings wrapped in an NGValue; it
            // holds DBHelpers.ProviderId, the provider the encounters were created with in the
            // date-range test.
            this.agentInfo.Options["Provider_To_Send"] = new NGValue(new System.Collections.ArrayList { DBHelpers.ProviderId.ToString() });


            // The queue entry is stored in the database with an Encounter profile for the first
            // encounter and read back by its id, so Collect sees a persisted row rather than an
            // in-memory one.
            Guid queueID = DBHelpers.AddQueueEntry(this.agentInfo, personID, buildableEncounterId, Purpose.CCD, Guid.Empty, "<parameters><profile>Encounter</profile></parameters>");
            QueueEntryCollection qec = new QueueEntryCollection(this.agentInfo, queueID);
            QueueEntry qe = qec[0];

            // Setup state
            EZiREM state = new EZiREM();
            // Collect writes into this iREM document, which starts with only the purpose set to
            // CCD.
            state.SetNodeValue("/iREM/header/purpose", Purpose.CCD.ToString());

            LongitudinalCollector lc = new LongitudinalCollector(this.agentInfo);

            // Run the method being tested.
            lc.Collect(state, qe);
            // Verify
            Assert.That(qe.State != QueueEntryState.State.IGNORED.ToString());
            // Two encounters are expected even though only the first one was queued, and the
            // single allergy must appear under demographics rather than under the encounter it was
            // added to.
            Assert.That(state.GetNodes("/iREM/encounters/encounter").Count == 2);
            Assert.That(state.GetNodes("/iREM/demographics/allergies/allergy").Count == 1);
            // The predicate [id='…'] matches an encounter whose id child equals the Guid text; if
            // none matches, the next line's call on the result cannot succeed.
            var encClinicalNode = state.GetNode($"/iREM/encounters/encounter[id='{clinicalEncounterId}']");
            Assert.That(encClinicalNode.GetNode("medications") != null);
        }

        [Test]
        public void Test_Collect_Encounter_CCD_Ignored_Provider_To_Send()
        {
            Guid personID = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "Test_Encounter_CCD");

            DBHelpers.AddPatientProblems(this.agentInfo, personID, "0001");

            Guid buildableEncounterId = DBHelpers.AddEncounter(this.agentInfo, personID, false);
            DBHelpers.AddPatientDiagnosis(this.agentInfo, personID, buildableEncounterId);

            this.agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngYes;

            Guid clinicalEncounterId = DBHelpers.AddEncounter(this.agentInfo, personID, true);
            DBHelpers.AddPatientDiagnosis(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddPatientAllergy(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddMedication(this.agentInfo, Helpers.LastName, personID, clinicalEncounterId, true, null);

            this.agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngNo;
            this.agentInfo.Options["Include_Encounter_Clinical_Context"] = Helpers.ngYes;
            this.agentInfo.Options["Export_Changed_By_Interface"] = Helpers.ngNo;
            this.agentInfo.Options["SEND_ENC_BILLABLETIMESTAMP"] = Helpers.ngYes;
            this.agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = Helpers.ngNo;
            this.agentInfo.Options["Document_Format"] = new NGValue("C32");
            // A freshly generated Guid cannot equal the provider on the queue entry, so the
            // provider filter is expected to reject the entry.
            this.agentInfo.Options["Provider_To_Send"] = new NGValue(new System.Collections.ArrayList { System.Guid.NewGuid().ToString() });

            // This overload also stores practice "0001", state NEW and DBHelpers.ProviderId as the
            // entry's provider, which is what gets compared against Provider_To_Send.
            Guid queueID = DBHelpers.AddQueueEntry(this.agentInfo, personID, buildableEncounterId, Purpose.CCD, buildableEncounterId, "<parameters><profile>Encounter</profile></parameters>", null, QueueEntryState.State.NEW, "0001", String.Empty, null, DBHelpers.ProviderId);
            QueueEntryCollection qec = new QueueEntryCollection(this.agentInfo, queueID);
            QueueEntry qe = qec[0];

            // Setup state
            EZiREM state = new EZiREM();
            state.SetNodeValue("/iREM/header/purpose", Purpose.CCD.ToString());

            LongitudinalCollector lc = new LongitudinalCollector(this.agentInfo);

            // Run the method being tested.
            lc.Collect(state, qe);
            // Verify
            Assert.IsTrue(qe.State == QueueEntryState.State.IGNORED.ToString(), "Expected a QueueEntryState.State Equal To 'IGNORED'!");
            Assert.IsTrue(qe.Comments.Contains("does not match any providers in the providers to send option"));
        }


        [Test]
        public void Test_Collect_Encounter_CCD_Not_Ignored_When_Main_Encounter_Provider_Exists_Provider_To_Send()
        {
            Guid personID = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "Test_Encounter_CCD");

            DBHelpers.AddPatientProblems(this.agentInfo, personID, "0001");

            Guid buildableEncounterId = DBHelpers.AddEncounter(this.agentInfo, personID, false);
            DBHelpers.AddPatientDiagnosis(this.agentInfo, personID, buildableEncounterId);

            this.agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngYes;

            Guid clinicalEncounterId = DBHelpers.AddEncounter(this.agentInfo, personID, true);
            DBHelpers.AddPatientDiagnosis(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddPatientAllergy(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddMedication(this.agentInfo, Helpers.LastName, personID, clinicalEncounterId, true, null);

            this.agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngNo;
            this.agentInfo.Options["Include_Encounter_Clinical_Context"] = Helpers.ngYes;
            this.agentInfo.Options["Export_Changed_By_Interface"] = Helpers.ngNo;
            this.agentInfo.Options["SEND_ENC_BILLABLETIMESTAMP"] = Helpers.ngYes;
            this.agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = Helpers.ngNo;
            this.agentInfo.Options["Document_Format"] = new NGValue("C32");
            // This time Provider_To_Send holds the same provider id that the stored queue entry
            // carries, so the entry should pass the filter.
            this.agentInfo.Options["Provider_To_Send"] = new NGValue(new System.Collections.ArrayList { DBHelpers.ProviderId.ToString() });

            Guid queueID = DBHelpers.AddQueueEntry(this.agentInfo, personID, buildableEncounterId, Purpose.CCD, buildableEncounterId, "<parameters><profile>Encounter</profile></parameters>", null, QueueEntryState.State.NEW, "0001", String.Empty, null, DBHelpers.ProviderId);
            QueueEntryCollection qec = new QueueEntryCollection(this.agentInfo, queueID);
            QueueEntry qe = qec[0];

            // Setup state
            EZiREM state = new EZiREM();
            state.SetNodeValue("/iREM/header/purpose", Purpose.CCD.ToString());

            LongitudinalCollector lc = new LongitudinalCollector(this.agentInfo);

            // Run the method being tested.
            lc.Collect(state, qe);
            // Verify
            Assert.That(qe.State != QueueEntryState.State.IGNORED.ToString());
            // The expectations match Test_Collect_Encounter_CCD, showing a matching provider
            // leaves collection unchanged.
            Assert.That(state.GetNodes("/iREM/encounters/encounter").Count == 2);
            Assert.That(state.GetNodes("/iREM/demographics/allergies/allergy").Count == 1);
            var encClinicalNode = state.GetNode($"/iREM/encounters/encounter[id='{clinicalEncounterId}']");
            Assert.That(encClinicalNode.GetNode("medications") != null);
        }


        /// <summary>
        /// Runs Collect for a Longitudinal request with no encounter id and checks that HPI,
        /// advance directive, social history and medication data added to the second encounter all
        /// appear under that encounter.
        /// </summary>
        [Test]
        public void Test_Collect_Longitudinal_CCD()
        {

            Guid personID = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "Test_Longitudinal_CCD");

            DBHelpers.AddPatientProblems(this.agentInfo, personID, "0001");

            Guid buildableEncounterId = DBHelpers.AddEncounter(this.agentInfo, personID, false);
            DBHelpers.AddPatientDiagnosis(this.agentInfo, personID, buildableEncounterId);

            this.agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngYes;

            Guid clinicalEncounterId = DBHelpers.AddEncounter(this.agentInfo, personID, true);
            DBHelpers.AddPatientDiagnosis(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddPatientAllergy(this.agentInfo, personID, clinicalEncounterId);

            DBHelpers.AddHPI(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddAdvanceDirectives(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddMedication(this.agentInfo, Helpers.LastName, personID, clinicalEncounterId);
            // Adds social history with two string arguments and a SNOMED CT coded value built
            // inline for the second encounter.
            DBHelpers.AddSocialHistory(this.agentInfo, clinicalEncounterId, "8", "3", new CodingSystemCode() { Code = "449868002", DisplayName = "Current every day smoker", CodingSystem = CodingSystem.SnomedCt });

            this.agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngNo;
            this.agentInfo.Options["Include_Encounter_Clinical_Context"] = Helpers.ngYes;
            this.agentInfo.Options["Export_Changed_By_Interface"] = Helpers.ngNo;
            this.agentInfo.Options["SEND_ENC_BILLABLETIMESTAMP"] = Helpers.ngYes;
            this.agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = Helpers.ngNo;
            this.agentInfo.Options["Document_Format"] = new NGValue("C32");
            this.agentInfo.Options["Provider_To_Send"] = new NGValue(new System.Collections.ArrayList { DBHelpers.ProviderId.ToString() });

            // Guid.Empty is passed for both Guid arguments after the person, so the stored entry
            // names no encounter and the Longitudinal profile drives collection.
            Guid queueID = DBHelpers.AddQueueEntry(this.agentInfo, personID, Guid.Empty, Purpose.CCD, Guid.Empty, "<parameters><profile>Longitudinal</profile></parameters>");
            QueueEntryCollection qec = new QueueEntryCollection(this.agentInfo, queueID);
            QueueEntry qe = qec[0];

            // Setup state
            EZiREM state = new EZiREM();
            state.SetNodeValue("/iREM/header/purpose", Purpose.CCD.ToString());


            LongitudinalCollector lc = new LongitudinalCollector(this.agentInfo);

            // Run the method being tested.
            lc.Collect(state, qe);
            // Verify
            Assert.That(qe.State != "IGNORE");
            Assert.That(state.GetNodes("/iREM/encounters/encounter").Count == 2);
            Assert.That(state.GetNodes("/iREM/demographics/allergies/allergy").Count == 1);
            var nodeClinicalEncounter = state.GetNode($"/iREM/encounters/encounter[id='{clinicalEncounterId}']");
            Assert.That(nodeClinicalEncounter.GetNode("advanceDirectives") != null);
            Assert.That(nodeClinicalEncounter.GetNode("socialHistory") != null);
            Assert.That(nodeClinicalEncounter.GetNode("advanceDirectives") != null);
            Assert.That(nodeClinicalEncounter.GetNode("medications") != null);
            Assert.That(nodeClinicalEncounter.GetNode("hpis/hpi") != null);
        }

        [Test]
        public void Test_Collect_Longitudinal_CCD_ClinicalContext_No()
        {
            // Same seeding as the previous test except the allergy and medication go on the first
            // encounter, and clinical context is turned off before collecting.
            Guid personID = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "Test_Longitudinal_CCD");

            DBHelpers.AddPatientProblems(this.agentInfo, personID, "0001");

            Guid buildableEncounterId = DBHelpers.AddEncounter(this.agentInfo, personID, false);
            DBHelpers.AddPatientDiagnosis(this.agentInfo, personID, buildableEncounterId);

            this.agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngYes;

            Guid clinicalEncounterId = DBHelpers.AddEncounter(this.agentInfo, personID, true);
            DBHelpers.AddPatientDiagnosis(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddPatientAllergy(this.agentInfo, personID, buildableEncounterId);

            DBHelpers.AddHPI(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddAdvanceDirectives(this.agentInfo, personID, clinicalEncounterId);
            DBHelpers.AddMedication(this.agentInfo, Helpers.LastName, personID, buildableEncounterId);
            DBHelpers.AddSocialHistory(this.agentInfo, clinicalEncounterId, "8", "3", new CodingSystemCode() { Code = "449868002", DisplayName = "Current every day smoker", CodingSystem = CodingSystem.SnomedCt });

            this.agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngNo;
            // With clinical context off, the assertions below look at the encounter whose id is
            // buildableEncounterId and still expect two encounters in total.
            this.agentInfo.Options["Include_Encounter_Clinical_Context"] = Helpers.ngNo;
            this.agentInfo.Options["Export_Changed_By_Interface"] = Helpers.ngNo;
            this.agentInfo.Options["SEND_ENC_BILLABLETIMESTAMP"] = Helpers.ngYes;
            this.agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = Helpers.ngNo;
            this.agentInfo.Options["Document_Format"] = new NGValue("C32");
            this.agentInfo.Options["Provider_To_Send"] = new NGValue(new System.Collections.ArrayList { DBHelpers.ProviderId.ToString() });

            Guid queueID = DBHelpers.AddQueueEntry(this.agentInfo, personID, Guid.Empty, Purpose.CCD, Guid.Empty, "<parameters><profile>Longitudinal</profile></parameters>");
            QueueEntryCollection qec = new QueueEntryCollection(this.agentInfo, queueID);
            QueueEntry qe = qec[0];

            // Setup state
            EZiREM state = new EZiREM();
            state.SetNodeValue("/iREM/header/purpose", Purpose.CCD.ToString());


            LongitudinalCollector lc = new LongitudinalCollector(this.agentInfo);

            // Run the method being tested.
            lc.Collect(state, qe);
            // Verify
            Assert.That(qe.State != "IGNORE");
            Assert.That(state.GetNodes("/iREM/encounters/encounter").Count == 2);
            Assert.That(state.GetNodes("/iREM/demographics/allergies/allergy").Count == 1);
            // The variable name aside, the lookup is by buildableEncounterId, so
            // advanceDirectives, socialHistory and medications must all appear under the first
            // encounter's node.
            var nodeClinicalEncounter = state.GetNode($"/iREM/encounters/encounter[id='{buildableEncounterId}']");
            Assert.That(nodeClinicalEncounter.GetNode("advanceDirectives") != null);
            Assert.That(nodeClinicalEncounter.GetNode("socialHistory") != null);
            Assert.That(nodeClinicalEncounter.GetNode("advanceDirectives") != null);
            Assert.That(nodeClinicalEncounter.GetNode("medications") != null);
        }
    }
}
