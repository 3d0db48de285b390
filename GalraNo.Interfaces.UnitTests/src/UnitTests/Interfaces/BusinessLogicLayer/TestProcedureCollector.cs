/*
 * Tests ProcedureCollector and ProcedureCollection against a database seeded per test. The seed is
 * one patient, one encounter and two patient procedures, plus an iREM document marked SENDING
 * whose active practice is 0001 and which already holds an encounter node carrying that
 * encounter's id. Collect writes a financialTransaction under that encounter, and the tests read
 * its isSensitive attribute and linked diagnoses. Rows added to intrf_procedure_filter decide
 * sensitivity per practice. TearDown deletes both filter codes used and the test patient, so one
 * test's exclusion rows do not reach the next.
 */
using System;
using System.Linq;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
	[TestFixture]
	public class TestProcedureCollector
	{
		AgentInfo agentInfo;
		EZiREM iREM;
		Guid procedureId;
		Guid deletedProcedureId;
		Guid encounterId;

		[TearDown]
		public void TearDown()
		{
			// Runs whether or not the test added the code, so deleting a row that is absent must
			// be harmless here.
			DBHelpers.DeleteExclusionRecord("intrf_procedure_filter", "95060");
			DBHelpers.DeleteExclusionRecord("intrf_procedure_filter", "95061");
			DBHelpers.RemovePatient(Helpers.LastName);
		}

		[SetUp]
		public void Init()
		{
			agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN,
				DBInfo.Instance.Login, DBInfo.Instance.Password, null);

			agentInfo.Options["Practice_Id"] = "0001";
			agentInfo.Options["Interface_User_Id"] = 0;
			agentInfo.Options["External_System_Name"] = "Orchard";
			agentInfo.Options["Enable_Advanced_Audit"] = "Yes";

			iREM = new EZiREM(agentInfo);
			iREM.SetNodeValue("/iREM/header/purpose", Purpose.SENDING.ToString());
			// The active attribute is set in the query path and again below, so GetNode lookups on
			// practice[@active='Y'] find this node.
			var practiceNode = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
			practiceNode.SetNodeValue("id", "0001");
			practiceNode.SetAttribute("active", "Y");
			iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");

			var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestProcedureCollectorForExclusion");
			encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			procedureId = DBHelpers.AddPatientProcedure(agentInfo, patientId, encounterId);
			// This second procedure, added with the extra true argument, is the one
			// Deleted_Proc_Should_Not_Be_Collected expects GetProcedures to leave out.
			deletedProcedureId = DBHelpers.AddPatientProcedure(agentInfo, patientId, encounterId, true);
			var encouterNode = iREM.CreateNode(null, "/iREM/encounters/encounter");
			// Collect writes under this existing encounter node; without it the
			// financialTransaction path the tests read would have no matching encounter id.
			encouterNode.AddChild("id", encounterId.ToString());
		}

		[Test]
		public void Deleted_Proc_Should_Not_Be_Collected()
		{
		    var procedureCollections = new ProcedureCollection(agentInfo);
		    procedureCollections.GetProcedures(encounterId);
            // Checks each loaded procedure's DeleteInd is not "Y"; All returns true when nothing
            // is loaded.
            Assert.That(procedureCollections.All(p => p.DeleteInd != "Y"));
		}

		[Test]
		public void TestProcedureCollector_For_IsSensitive_As_True()
		{
			// Only the filter code differs from the next test: excluding 95060 must mark the
			// transaction sensitive, while excluding 95061 must leave it "false".
			DBHelpers.AddExclusionRecord("intrf_procedure_filter", "95060", "CPT-4");
			var collector = new ProcedureCollector(agentInfo);
			collector.Collect(iREM, procedureId);
			var financialTransaction = iREM.GetNode("/iREM/encounters/encounter/financialTransactions/financialTransaction");
			Assert.AreEqual("true", financialTransaction.GetAttributeValue("isSensitive"));
		}

		[Test]
		public void TestProcedureCollector_For_IsSensitive_As_False()
		{
			DBHelpers.AddExclusionRecord("intrf_procedure_filter", "95061", "CPT-4");
			var collector = new ProcedureCollector(agentInfo);
			collector.Collect(iREM, procedureId);
			var financialTransaction = iREM.GetNode("/iREM/encounters/encounter/financialTransactions/financialTransaction");
			Assert.AreEqual("false", financialTransaction.GetAttributeValue("isSensitive"));
		}

		[Test]
		public void TestProcedureCollector_CodeExists_ButInOtherPractice()
		{
			DBHelpers.AddExclusionRecord("intrf_procedure_filter", "95060", "CPT-4");
			// Rewrites the active practice id to 0002 after the 95060 exclusion is stored, so the
			// same code must no longer count as sensitive for this practice.
			var practiceNode = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
			practiceNode.SetNodeValue("id", "0002");
			practiceNode.SetAttribute("active", "Y");
			var collector = new ProcedureCollector(agentInfo);
			collector.Collect(iREM, procedureId);
			var financialTransaction = iREM.GetNode("/iREM/encounters/encounter/financialTransactions/financialTransaction");
			Assert.That(financialTransaction.GetAttributeValue("isSensitive"),
				Is.EqualTo("false"));
		}

		[Test]
		public void TestMedicationCollector_For_Include_Diagnosis_Code()
		{
			var listOfCodes = new System.Collections.Generic.List<string>() { "7871", "7872" };
			var collector = new ProcedureCollector(agentInfo);
			collector.Collect(iREM, procedureId);
			var diaes = iREM.GetNodes("/iREM/encounters/encounter/financialTransactions/financialTransaction/diagnoses/diagnosis");
			// Expects exactly two diagnoses, each with icdType 09 and code 7871 or 7872; Contains
			// alone does not require the two codes to differ.
			Assert.That(diaes.Count, Is.EqualTo(2), "Should have 2 diagnoses link to procedure");
			foreach (var dia in diaes)
			{
				Assert.AreEqual("09", dia.GetNodeValue("icdType"));
				Assert.IsTrue(listOfCodes.Contains(dia.GetNodeValue("code")));
			}
		}
	}
}
