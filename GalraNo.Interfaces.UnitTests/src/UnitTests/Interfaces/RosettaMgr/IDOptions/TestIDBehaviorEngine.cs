/*
 * Fixes the ID handling rules that IDBehaviorEngine returns for three agent type strings, with one
 * test per agent and ID type pair. Each test builds a fresh engine, asks GetIDBehavior for one
 * IDType and checks every flag of the returned IDBehavior against fixed values. CanSave and
 * CanMatch are compared to the Demo flags for the two demographics agents and to the Clinical
 * flags for the clinical agent, so the tests also fix which side the engine reads for the combined
 * flags. For the version 2 agents the tests also fix the default source and the exact set of valid
 * sources.
 */
using System;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.IDOptions;

namespace GalraNo.Interfaces.UnitTests.Interfaces.RosettaMgr.IDOptions
{
	[TestFixture]
	public class TestIDBehaviorEngine
	{
		/// <summary>
		/// Reassigned at the start of every test, so no engine state carries from one test to the
		/// next and test order does not matter.
		/// </summary>
		private IDBehaviorEngine sut;
		/// <summary>
		/// Passed verbatim to the constructor. The expected results differ between these strings,
		/// so changing any of them changes which rules a test exercises.
		/// </summary>
		private string HL7Version3DemoAgentType = "Demographics HL7 V3 Export Agent";
		private string HL7Version2DemoAgentType = "Demographics File Import Agent";
		private string HL7Version2ClinicalAgentType = "EHR Workflow IREM Import Agent";

		/// <summary>
		/// For the version 3 export agent every capability flag and PermanentID are expected false
		/// for External ID. No default or valid sources are asserted for this agent.
		/// </summary>
		[Test]
		public void Test_Demographics_HL7_Version_3_External_ID_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version3DemoAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.ExternalID);

			Assert.AreEqual(processBehavior.CanSaveDemo, false);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, false);
			Assert.AreEqual(processBehavior.CanMatchClinical, false);
			Assert.AreEqual(processBehavior.CanUseInCriteria, false);
			Assert.AreEqual(processBehavior.PermanentID, false);
			// With both Demo and Clinical flags false, these two checks would also pass if CanSave
			// and CanMatch read the clinical side, so this case cannot tell the two sides apart.
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveDemo);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchDemo);
		}

		/// <summary>
		/// Differs from the other two version 3 cases only in PermanentID, which is expected true
		/// for PersonNum.
		/// </summary>
		[Test]
		public void Test_Demographics_HL7_Version_3_Person_Nbr_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version3DemoAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.PersonNum);

			Assert.AreEqual(processBehavior.CanSaveDemo, false);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, false);
			Assert.AreEqual(processBehavior.CanMatchClinical, false);
			Assert.AreEqual(processBehavior.CanUseInCriteria, false);
			Assert.AreEqual(processBehavior.PermanentID, true);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveDemo);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchDemo);
		}

		/// <summary>
		/// Same expectations as the version 3 External ID case: PersonID is not permanent under
		/// this agent, though PersonNum is.
		/// </summary>
		[Test]
		public void Test_Demographics_HL7_Version_3_Person_ID_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version3DemoAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.PersonID);

			Assert.AreEqual(processBehavior.CanSaveDemo, false);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, false);
			Assert.AreEqual(processBehavior.CanMatchClinical, false);
			Assert.AreEqual(processBehavior.CanUseInCriteria, false);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveDemo);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchDemo);
		}

		/// <summary>
		/// Under the version 2 demographics agent, External ID can be saved and matched on the
		/// demographic side but is not usable in criteria. CanSave and CanMatch follow the Demo
		/// flags, so both come out true.
		/// </summary>
		[Test]
		public void Test_Demographics_HL7_Version_2_External_ID_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2DemoAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.ExternalID);

			Assert.AreEqual(processBehavior.CanSaveDemo, true);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, true);
			Assert.AreEqual(processBehavior.CanMatchClinical, true);
			Assert.AreEqual(processBehavior.CanUseInCriteria, false);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveDemo);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchDemo);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			// The count check together with the three Contains checks makes the source list
			// exactly PID2, PID3 and PID4, with no extras and no duplicates counted twice.
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}

		/// <summary>
		/// OtherDBField can be saved on the demographic side but matched on neither side, so
		/// CanSave follows CanSaveDemo to true while CanMatch follows CanMatchDemo to false.
		/// </summary>
		[Test]
		public void Test_Demographics_HL7_Version_2_Other_DB_Field_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2DemoAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.OtherDBField);

			Assert.AreEqual(processBehavior.CanSaveDemo, true);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, false);
			Assert.AreEqual(processBehavior.CanMatchClinical, false);
			Assert.AreEqual(processBehavior.CanUseInCriteria, false);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveDemo);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchDemo);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}

		/// <summary>
		/// Unlike under the version 3 agent, PersonNum here is matchable and usable in criteria but
		/// neither savable nor permanent, so CanSave is false and CanMatch is true.
		/// </summary>
		[Test]
		public void Test_Demographics_HL7_Version_2_Person_Nbr_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2DemoAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.PersonNum);

			Assert.AreEqual(processBehavior.CanSaveDemo, false);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, true);
			Assert.AreEqual(processBehavior.CanMatchClinical, true);
			Assert.AreEqual(processBehavior.CanUseInCriteria, true);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveDemo);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchDemo);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}

		/// <summary>
		/// Every expectation equals the PersonNum case for this agent, sources included.
		/// </summary>
		[Test]
		public void Test_Demographics_HL7_Version_2_Person_ID_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2DemoAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.PersonID);

			Assert.AreEqual(processBehavior.CanSaveDemo, false);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, true);
			Assert.AreEqual(processBehavior.CanMatchClinical, true);
			Assert.AreEqual(processBehavior.CanUseInCriteria, true);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveDemo);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchDemo);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}

		/// <summary>
		/// SSN is the only type in these tests with PID19 as its default and only two valid
		/// sources. It is permanent and usable in criteria but not matchable on either side, so
		/// CanMatch is false while CanSave is true.
		/// </summary>
		[Test]
		public void Test_Demographics_HL7_Version_2_SSN_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2DemoAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.SSN);

			Assert.AreEqual(processBehavior.CanSaveDemo, true);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, false);
			Assert.AreEqual(processBehavior.CanMatchClinical, false);
			Assert.AreEqual(processBehavior.CanUseInCriteria, true);
			Assert.AreEqual(processBehavior.PermanentID, true);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveDemo);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchDemo);
			Assert.AreEqual(processBehavior.DefaultSource, "PID19");
			// Two, not three: PID2 and PID4 are not valid SSN sources, and PID19 is valid only
			// here.
			Assert.AreEqual(processBehavior.ValidSources.Count, 2);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID19"));
		}

		/// <summary>
		/// OtherID is the only type in these tests with demographic save, both match flags and
		/// criteria use all true; only clinical save and PermanentID stay false.
		/// </summary>
		[Test]
		public void Test_Demographics_HL7_Version_2_Other_ID_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2DemoAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.OtherID);

			Assert.AreEqual(processBehavior.CanSaveDemo, true);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, true);
			Assert.AreEqual(processBehavior.CanMatchClinical, true);
			Assert.AreEqual(processBehavior.CanUseInCriteria, true);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveDemo);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchDemo);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}

		/// <summary>
		/// Matches the External ID case for this agent flag for flag and source for source, so the
		/// two types behave alike here.
		/// </summary>
		[Test]
		public void Test_Demographics_HL7_Version_2_Med_Rec_Num_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2DemoAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.MedRecNum);

			Assert.AreEqual(processBehavior.CanSaveDemo, true);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, true);
			Assert.AreEqual(processBehavior.CanMatchClinical, true);
			Assert.AreEqual(processBehavior.CanUseInCriteria, false);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveDemo);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchDemo);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}

		/// <summary>
		/// Flag and source expectations equal the demographics agent's External ID case, but
		/// CanSave and CanMatch are compared to the Clinical flags. Traced: CanSaveDemo is true and
		/// CanSaveClinical false, so CanSave must be false; CanMatchClinical is true, so CanMatch
		/// is true.
		/// </summary>
		[Test]
		public void Test_Clinical_HL7_Version_2_External_ID_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2ClinicalAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.ExternalID);

			Assert.AreEqual(processBehavior.CanSaveDemo, true);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, true);
			Assert.AreEqual(processBehavior.CanMatchClinical, true);
			Assert.AreEqual(processBehavior.CanUseInCriteria, false);
			Assert.AreEqual(processBehavior.PermanentID, false);
			// CanSaveClinical is expected false in every test of this fixture, so under the
			// clinical agent CanSave is expected false for each ID type checked.
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveClinical);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchClinical);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}

		/// <summary>
		/// Saving is allowed only on the demographic side, so CanSave, following CanSaveClinical,
		/// is expected false even though CanSaveDemo is true; nothing is matchable, so CanMatch is
		/// false too.
		/// </summary>
		[Test]
		public void Test_Clinical_HL7_Version_2_Other_DB_Field_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2ClinicalAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.OtherDBField);

			Assert.AreEqual(processBehavior.CanSaveDemo, true);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, false);
			Assert.AreEqual(processBehavior.CanMatchClinical, false);
			Assert.AreEqual(processBehavior.CanUseInCriteria, false);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveClinical);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchClinical);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}

		/// <summary>
		/// Both save flags are false and both match flags true, so CanSave is false and CanMatch
		/// true whichever side is read; like the version 3 cases, this test cannot tell the two
		/// sides apart.
		/// </summary>
		[Test]
		public void Test_Clinical_HL7_Version_2_Person_Nbr_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2ClinicalAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.PersonNum);

			Assert.AreEqual(processBehavior.CanSaveDemo, false);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, true);
			Assert.AreEqual(processBehavior.CanMatchClinical, true);
			Assert.AreEqual(processBehavior.CanUseInCriteria, true);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveClinical);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchClinical);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}

		/// <summary>
		/// Same flags as PersonNum, so the combined checks again hold for either side; the sources
		/// equal the demographics agent's.
		/// </summary>
		[Test]
		public void Test_Clinical_HL7_Version_2_Person_ID_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2ClinicalAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.PersonID);

			Assert.AreEqual(processBehavior.CanSaveDemo, false);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, true);
			Assert.AreEqual(processBehavior.CanMatchClinical, true);
			Assert.AreEqual(processBehavior.CanUseInCriteria, true);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveClinical);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchClinical);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}

		/// <summary>
		/// SSN is savable only on the demographic side, so CanSave, following the clinical flag, is
		/// false; both match flags are false, giving CanMatch false. Sources keep the two-entry
		/// PID19 default set.
		/// </summary>
		[Test]
		public void Test_Clinical_HL7_Version_2_SSN_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2ClinicalAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.SSN);

			Assert.AreEqual(processBehavior.CanSaveDemo, true);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, false);
			Assert.AreEqual(processBehavior.CanMatchClinical, false);
			Assert.AreEqual(processBehavior.CanUseInCriteria, true);
			Assert.AreEqual(processBehavior.PermanentID, true);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveClinical);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchClinical);
			Assert.AreEqual(processBehavior.DefaultSource, "PID19");
			Assert.AreEqual(processBehavior.ValidSources.Count, 2);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID19"));
		}

		/// <summary>
		/// CanSave is false through the clinical flag and CanMatch true; every other flag and the
		/// sources equal the demographics agent's OtherID case.
		/// </summary>
		[Test]
		public void Test_Clinical_HL7_Version_2_Other_ID_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2ClinicalAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.OtherID);

			Assert.AreEqual(processBehavior.CanSaveDemo, true);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, true);
			Assert.AreEqual(processBehavior.CanMatchClinical, true);
			Assert.AreEqual(processBehavior.CanUseInCriteria, true);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveClinical);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchClinical);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}

		/// <summary>
		/// Mirrors the clinical External ID case exactly, including CanSave false and CanMatch true
		/// from the Clinical flags.
		/// </summary>
		[Test]
		public void Test_Clinical_HL7_Version_2_Med_Rec_Num_Behavior()
		{
			sut = new IDBehaviorEngine(HL7Version2ClinicalAgentType);
			IDBehavior processBehavior = sut.GetIDBehavior(IDType.MedRecNum);

			Assert.AreEqual(processBehavior.CanSaveDemo, true);
			Assert.AreEqual(processBehavior.CanSaveClinical, false);
			Assert.AreEqual(processBehavior.CanMatchDemo, true);
			Assert.AreEqual(processBehavior.CanMatchClinical, true);
			Assert.AreEqual(processBehavior.CanUseInCriteria, false);
			Assert.AreEqual(processBehavior.PermanentID, false);
			Assert.AreEqual(processBehavior.CanSave, processBehavior.CanSaveClinical);
			Assert.AreEqual(processBehavior.CanMatch, processBehavior.CanMatchClinical);
			Assert.AreEqual(processBehavior.DefaultSource, "PID3");
			Assert.AreEqual(processBehavior.ValidSources.Count, 3);
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID2"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID3"));
			Assert.IsTrue(processBehavior.ValidSources.Contains("PID4"));
		}
	}
}
