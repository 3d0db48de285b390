/*
 * Tests that DiagnosisCollector.Collect writes the isSensitive attribute on a diagnosis. Before
 * each test, Init builds an agent with practice, enterprise and audit options and an iREM document
 * with an active practice 0001 and one encounter node. It also creates a patient, encounter and
 * diagnosis in the test database. TearDown removes that patient and both filter codes. The tests
 * differ in the filter record they add and, in one case, in the active practice.
 */
using System;

using NUnit.Framework;

using GalraNo.Core.Configuration;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    [TestFixture]
    public class TestDiagnosisCollector
    {
        AgentInfo agentInfo;
        EZiREM iREM;

        /// <summary>
        /// Set by Init before each test and passed to Collect; it holds Guid.Empty only until the
        /// first Init runs.
        /// </summary>
        Guid diagnosisId = Guid.Empty;

        [TearDown]
        public void TearDown()
        {
            // Both codes are deleted after every test, whichever one it added, so no filter record
            // carries over into the next test.
            UnitTest.DBHelpers.DeleteExclusionRecord("intrf_diagnosis_filter", "7870");
            UnitTest.DBHelpers.DeleteExclusionRecord("intrf_diagnosis_filter", "787.1");
            UnitTest.DBHelpers.RemovePatient(UnitTest.Helpers.LastName);
        }

        [SetUp]
        public void Init()
        {
            agentInfo = new AgentInfo(UnitTest.Helpers.agentName, UnitTest.Helpers.agentName, new UnitTest.SubClassAgentOptions(), 
                                        UnitTest.DBInfo.Instance.DSN, UnitTest.DBInfo.Instance.Login, UnitTest.DBInfo.Instance.Password);
            agentInfo.Options["Practice_Id"] = "0001";
            agentInfo.Options["Enterprise_Id"] = "00001";
            agentInfo.Options["Interface_User_Id"] = 0;
            agentInfo.Options["External_System_Name"] = "Orchard";
            agentInfo.Options["Enable_Advanced_Audit"] = "Yes";
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/header/purpose", Purpose.Submission.ToString());
            EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", "0001");
            node.SetAttribute("active", "Y");
            iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");

            Guid patientId = UnitTest.DBHelpers.AddPatient(agentInfo, UnitTest.Helpers.LastName, "TestDiagnosisCollectorForExclusion");
            Guid encounterId = UnitTest.DBHelpers.AddEncounter(agentInfo, patientId);
            diagnosisId = UnitTest.DBHelpers.AddPatientDiagnosis(agentInfo, patientId, encounterId, true);
            // The node carries the id of the encounter created just above; the tests read the
            // diagnosis back from under this node.
            EZNode encounterNode = iREM.CreateNode(null, "/iREM/encounters/encounter");
            encounterNode.AddChild("id", encounterId.ToString());
        }

        [Test]
        public void TestDiagnosisCollector_For_IsSensitive_As_True()
        {
            // With 787.1 filed under ICD-9, the diagnosis is expected to be marked sensitive.
            UnitTest.DBHelpers.AddExclusionRecord("intrf_diagnosis_filter", "787.1", "ICD-9");

            DiagnosisCollector diagnosisCollector = new DiagnosisCollector(agentInfo);
            diagnosisCollector.Collect(iREM, diagnosisId);

            EZNode diagnosisNode = iREM.GetNode("/iREM/encounters/encounter/diagnoses/diagnosis");

            Assert.AreEqual("true", diagnosisNode.GetAttributeValue("isSensitive"));
        }

        [Test]
        public void TestDiagnosisCollector_For_IsSensitive_As_False()
        {
            // The same setup with 7870 expects false, so together with the test above the outcome
            // depends on the dotted form of the code.
            UnitTest.DBHelpers.AddExclusionRecord("intrf_diagnosis_filter", "7870", "ICD-9");

            DiagnosisCollector diagnosisCollector = new DiagnosisCollector(agentInfo);
            diagnosisCollector.Collect(iREM, diagnosisId);

            EZNode diagnosisNode = iREM.GetNode("/iREM/encounters/encounter/diagnoses/diagnosis");

            Assert.AreEqual("false", diagnosisNode.GetAttributeValue("isSensitive"));
        }

        [Test]
        public void TestDiagnosisCollector_CodeExists_ButInOtherPractice()
        {
            // Files the code as ICD9 without a hyphen, and the lines below switch the active
            // practice id to 0002 before Collect runs.
            UnitTest.DBHelpers.AddExclusionRecord("intrf_diagnosis_filter", "787.1", "ICD9");
            EZNode node = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
            node.SetNodeValue("id", "0002");
            node.SetAttribute("active", "Y");

            DiagnosisCollector diagnosisCollector = new DiagnosisCollector(agentInfo);
            diagnosisCollector.Collect(iREM, diagnosisId);

            EZNode diagnosisNode = iREM.GetNode("/iREM/encounters/encounter/diagnoses/diagnosis");

            Assert.That(diagnosisNode.GetAttributeValue("isSensitive"),Is.EqualTo("false"));
        }
    }
}
