/*
 * NUnit fixture that runs ProcedureProcessor on a real chart, using an EZiREM document with
 * purpose UPDATE. Before each test it rebuilds a patient with one encounter in the database and
 * loads that chart into the document. Three tests break the encounter node, by removing it, adding
 * a second one or dropping its id, and expect processing or commit to throw. Test_OK runs the full
 * path and compares the document's procedure nodes with the rows written for the person.
 * ProcessAndCommit is the path every test shares.
 */
using System;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest
{
	[TestFixture]
	public class TestProcedureProcessor
	{
		AgentInfo agentInfo;

		SubClassCDTImport cdtImport;
		ProcedureProcessor processor;

		EZiREM iREM;

		/// <summary>
		/// Process runs before both commits, so the person collection and cross-reference jobs it
		/// fills are what the commits write; the client is disposed when the using block ends, also
		/// when a commit throws.
		/// </summary>
		private void ProcessAndCommit( )
		{
			processor.Process( iREM );

			using( DatabaseClient dbClient = agentInfo.CreateDBClient( ) )
			{
				(agentInfo.ActivePerson as Person).PersonCollection.Commit( dbClient );
				agentInfo.CrossReferenceManager.CommitJobs( dbClient );
			}
		}

		[SetUp]
		public void Init( )
		{
            // Clears any patient left under the shared test last name, so AddPatient below starts
            // from a fresh record; TearDown does not remove it.
            DBHelpers.RemovePatient(Helpers.LastName);
			agentInfo = new AgentInfo( Helpers.agentName, Helpers.agentName, new SubClassAgentOptions( ), DBInfo.Instance.DSN,
					DBInfo.Instance.Login, DBInfo.Instance.Password, null );
			agentInfo.Options["Practice_Id"] = "0001";
			agentInfo.Options["Interface_User_Id"] = 0;
			agentInfo.Options["External_System_Name"] = "Orchard";
			agentInfo.Options["Database_Query_Timeout"] = "60";
			agentInfo.Options["Enable_Advanced_Audit"] = "Yes";

			processor = new ProcedureProcessor( agentInfo );
			cdtImport = new SubClassCDTImport( agentInfo );

			Guid personID;
			Guid encounterID;

			personID = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Test", false );
			encounterID = DBHelpers.AddEncounter( agentInfo, personID );

			iREM = new EZiREM( agentInfo );
			iREMHelpers.LoadTestPatient( iREM, personID, encounterID );

			// Set after LoadTestPatient, so the UPDATE purpose is in the document that LoadChart
			// and Process then read.
			iREM.SetNodeValue( "/iREM/header/purpose", Purpose.UPDATE.ToString( ) );

			cdtImport.LoadChart( iREM );
		}

		[TearDown]
		public void TearDown( )
		{
			// Only disposes the agent; the patient rows stay until the next Init removes them by
			// last name.
			if (agentInfo != null)
			{
				agentInfo.Dispose();
				agentInfo = null;
			}
		}

		[Test]
		public void Test_NoEncounter( )
		{
			// Remove the /iREM/encounters/encounter node
			iREM.GetNode( "/iREM/encounters" ).InnerNode.RemoveChild( iREM.GetNode( "/iREM/encounters/encounter" ).InnerNode );

			// Assert.Fail throws AssertionException, which is rethrown so a run that processes
			// without error fails the test; any other exception is the expected outcome and is
			// swallowed.
			try
			{
				ProcessAndCommit( );
				Assert.Fail( );
			}
			catch( AssertionException )
			{
				throw;
			}
			catch( System.Exception )
			{
			}
		}

		[Test]
		public void Test_MultipleEncounters( )
		{
			// Add a second encounter node
			iREM.GetNode( "/iREM/encounters" ).AddChild( "encounter" );
			// Guards that AddChild really produced a second encounter, so a later exception comes
			// from the duplicate rather than a missing node.
			Assert.IsTrue( iREM.GetNodes( "/iREM/encounters/encounter" ).Count > 1 );

			try
			{
				ProcessAndCommit( );
				Assert.Fail( );
			}
			catch( AssertionException )
			{
				throw;
			}
			catch( System.Exception )
			{
			}
		}

		[Test]
		public void Test_NoVisitID( )
		{
			// Remove the /iREM/encounters/encounter/id node
			iREM.GetNode( "/iREM/encounters/encounter" ).InnerNode.RemoveChild( iREM.GetNode( "/iREM/encounters/encounter/id" ).InnerNode );
			try
			{
				ProcessAndCommit( );
				Assert.Fail( );
			}
			catch( AssertionException )
			{
				throw;
			}
			catch( System.Exception )
			{
			}
		}

		[Test]
		public void Test_OK( )
		{
			ProcessAndCommit( );

			using( DatabaseClient dc = agentInfo.CreateDBClient( ) )
			{
				int count = iREM.GetNodes( "/iREM/encounters/encounter/procedures/procedure" ).Count;
				SmartDataTable sdt = new SmartDataTable( "SELECT * FROM patient_procedure WHERE person_id=@personID", dc,
					new SmartParam( "@personID", iREM.GetNodeValue( "/iREM/demographics/patientInfo/ids/ngPersonID" ) ) );

				// Counts must match exactly, e.g. three procedure nodes in the document need three
				// patient_procedure rows for the person id.
				Assert.IsTrue( count == sdt.Count );
			}
		}
	}
}
