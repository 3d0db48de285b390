/*
 * Tests MedicationProcessor against a live database using NUnit. Init deletes any leftover test
 * patient, builds an AgentInfo with fixed options, adds a patient and encounter, and loads them
 * into an iREM chart. Each test edits that chart, then calls ProcessAndCommit, which runs the
 * processor and commits the results in one database session. Tests then check either the exception
 * thrown or the rows written to patient_medication and intrf_patmed_xref. TearDown disposes the
 * AgentInfo after every test.
 */
using NUnit.Framework;
using System;

using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;

using GalraNo.Core;

namespace GalraNo.Interfaces.UnitTest
{
	[TestFixture]
	public class TestMedicationProcessor
	{
		/// <summary>
		/// Built fresh in Init and disposed in TearDown, so no test sees another test's options or
		/// connection state.
		/// </summary>
		AgentInfo agentInfo;
		
		SubClassCDTImport cdtImport;
		
		MedicationProcessor processor;
		
		/// <summary>
		/// Chart document that each test edits before processing.
		/// </summary>
		EZiREM iREM;
		
		/// <summary>
		/// Processing only changes objects in memory; nothing reaches the database until the person
		/// collection and then the cross-reference jobs are committed through the same client. The
		/// `as` cast yields null unless ActivePerson is a DataModel.Person, and the Commit call
		/// would then throw NullReferenceException.
		/// </summary>
		private void ProcessAndCommit()
		{
			processor.Process( iREM );
			using( Data.DatabaseClient db = agentInfo.CreateDBClient() )
			{
				( agentInfo.ActivePerson as DataModel.Person ).PersonCollection.Commit( db );
				agentInfo.CrossReferenceManager.CommitJobs( db );
			}
		}
		
		[SetUp()]
		public void Init()
		{
			// Deletes any patient left with the shared test last name, so each test starts with
			// exactly one new patient.
			DBHelpers.RemovePatient( Helpers.LastName );
			
			agentInfo = new AgentInfo( Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password );

			agentInfo.Options[ "Practice_Id" ] = "0001";
			// This option holds an NGValue, while the other options are strings.
			agentInfo.Options[ "Interface_User_Id" ] = new NGValue( 0 );
			agentInfo.Options[ "External_System_Name" ] = "Orchard";
			
			// Test_MedicalSummary_Skip sets this to No to check that medication import is skipped.
			agentInfo.Options["MedicalSummary_Medications"] = "Yes";
			
			agentInfo.Options["Update_Order_Creator_Workflow"] = "No";
			agentInfo.Options["Update_Ordering_Provider_Workflow"] = "No";
			agentInfo.Options["Update_Workflow_Group"] = "No";
			agentInfo.Options["Use_Simple_Workflow_Notify"] = "No";
			agentInfo.Options["Workflow_Subject"] = "";
			agentInfo.Options["GalraNo_Workflow_Todo_Category"] = "";
			agentInfo.Options["Backup_User_To_Notify"] = "";
			
			agentInfo.Options["Database_Query_Timeout"] = "60";
			
			agentInfo.Options["Enable_Advanced_Audit"] = "Yes";
			
			// An empty list is enough because every workflow update option below is off.
			agentInfo.WorkflowWrapperList = new System.Collections.Generic.List<GalraNo.Interfaces.Common.WorkflowNotification.WorkflowWrapper>();
			
			processor = new MedicationProcessor( agentInfo );
			
			cdtImport = new SubClassCDTImport( agentInfo );
			
			// The new patient and encounter ids are loaded into the chart, tying the chart to
			// these database rows.
			Guid patientID = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Test" );
			Guid visitID = DBHelpers.AddEncounter( agentInfo, patientID );
			
			iREM = new EZiREM(agentInfo);
			iREMHelpers.LoadTestPatient(iREM, patientID, visitID);
			iREM.SetNodeValue( "/iREM/header/purpose", Purpose.DiscardNoteAndCreateNew.ToString() );
			
			// Runs once the chart's purpose is set, so every test begins from a loaded chart.
			cdtImport.LoadChart( iREM );
		}
		
		[TearDown()]
		public void TearDown()
		{
			// The null check lets TearDown run even when Init failed before agentInfo was
			// assigned.
			if( agentInfo != null )
			{
				agentInfo.Dispose();
				agentInfo = null;
			}
		}
		
		[Test()]
		public void Test_NoEncounter()
		{
			iREM.GetNode( "/iREM/encounters" ).InnerNode.RemoveChild( iREM.GetNode( "/iREM/encounters/encounter" ).InnerNode );
			
			try
			{
				ProcessAndCommit();
				
				// Reached only if processing succeeds; the catch below accepts any exception other
				// than an assertion failure, so the test passes on any failure, not just the
				// rejection of a chart without an encounter.
				Assert.Fail();
			}
			catch( AssertionException )
			{
				// Rethrown so the Assert.Fail above is not swallowed by the general catch below.
				throw;
			}
			catch( Exception )
			{
			}
		}
		
		[Test()]
		public void Test_MultipleEncounters()
		{
			// Adds an empty second encounter; the assertion confirms the chart now has more than
			// one before processing.
			iREM.GetNode( "/iREM/encounters" ).AddChild( "encounter" );
			Assert.IsTrue( iREM.GetNodes( "/iREM/encounters/encounter" ).Count > 1 );
			
			try
			{
				ProcessAndCommit();
				
				Assert.Fail();
			}
			catch( AssertionException )
			{
				throw;
			}
			catch( Exception )
			{
			}
		}
		
		[Test()]
		public void Test_NoVisitID()
		{
			// Removes the encounter's id so the chart has no visit id.
			iREM.GetNode( "/iREM/encounters/encounter" ).InnerNode.RemoveChild( iREM.GetNode( "/iREM/encounters/encounter/id" ).InnerNode );
			
			try
			{
				ProcessAndCommit();
				
				Assert.Fail();
			}
			catch( AssertionException )
			{
				throw;
			}
			catch( Exception )
			{
			}
		}
		
		[Test()]
		public void Test_WithXref()
		{
			ProcessAndCommit();
			
			using( Data.DatabaseClient db = agentInfo.CreateDBClient() )
			{
				// Expects one patient_medication row per medication node, each with exactly one
				// matching xref row. For example, 3 medication nodes should give 3 rows, and each
				// row's uniq_id should match one intrf_patmed_xref record.
				int originalMedCount = iREM.GetNodes( "//medication" ).Count;
				Data.SmartDataTable medTable = new Data.SmartDataTable( "SELECT * FROM patient_medication WHERE person_id=@personID",
				                                     db,
				                                     new Data.SmartParam( "@personID", iREM.GetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID") ) );
				
				Assert.IsTrue( originalMedCount == medTable.Count );
				
				foreach( Data.SmartRow row in medTable )
				{
					Assert.IsTrue( 1 == db.ExecuteScalar( "SELECT COUNT(*) FROM intrf_patmed_xref WHERE internal_rec_id=@internalID",
					                                     new Data.SmartParam( "@internalID", row["uniq_id"].GetSysGuid().ToString() ) ) );
				}
			}
		}
		
		[Test()]
		public void Test_UnknownNDC()
		{
			// Only a HoldingTankException passes; any other exception escapes and fails the test.
			iREM.SetNodeValue( "/iREM/encounters/encounter/medications/medication[1]/ndcID", "XYZ" );
			
			try
			{
				ProcessAndCommit();
				
				Assert.Fail();
			}
			catch( HoldingTankException )
			{
			}
		}
		
		[Test()]
		public void Test_MedicalSummary_Skip()
		{
			// hack to make believe this is import webservice
			System.Reflection.FieldInfo field = agentInfo.GetType().GetField( "agentType", System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic  |System.Reflection.BindingFlags.Instance );
			// With this agent type and MedicalSummary_Medications set to No, processing should
			// write no medication rows even though the chart has medications.
			field.SetValue( agentInfo, "CCR Import Webservice" );
			
			agentInfo.Options["MedicalSummary_Medications"] = "No";
			
			ProcessAndCommit();
			
			using( Data.DatabaseClient db = agentInfo.CreateDBClient() )
			{
				Data.SmartDataTable medTable = new Data.SmartDataTable( "SELECT * FROM patient_medication WHERE person_id=@personID",
				                                                       db,
				                                                       new Data.SmartParam( "@personID", iREM.GetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID") ) );
				
				Assert.IsTrue( iREM.GetNodes( "//medication" ).Count != 0 );
				Assert.IsTrue( 0 == medTable.Count );
			}
		}
		
		[Test()]
		public void Test_UnknownNDC_MedicalSummary()
		{
			// hack to make believe this is import webservice
			System.Reflection.FieldInfo field = agentInfo.GetType().GetField( "agentType", System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic  |System.Reflection.BindingFlags.Instance );
			field.SetValue( agentInfo, "CCR Import Webservice" );
			
			// Under this agent type, an unknown NDC does not throw; only that medication is
			// dropped. For example, 4 medication nodes should give 3 rows.
			iREM.SetNodeValue( "/iREM/encounters/encounter/medications/medication[1]/ndcID", "XYZ" );
			
			ProcessAndCommit();
			
			using( Data.DatabaseClient db = agentInfo.CreateDBClient() )
			{
				int originalMedCount = iREM.GetNodes( "//medication" ).Count;
				Data.SmartDataTable medTable = new Data.SmartDataTable( "SELECT * FROM patient_medication WHERE person_id=@personID",
				                                                       db,
				                                                       new Data.SmartParam( "@personID", iREM.GetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID") ) );
				
				Assert.IsTrue( 0 != originalMedCount );
				Assert.IsTrue( medTable.Count == originalMedCount - 1 );
			}
		}
	}
}
