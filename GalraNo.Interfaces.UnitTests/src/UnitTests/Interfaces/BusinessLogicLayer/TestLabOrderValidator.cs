/*
 * NUnit tests that run LabOrderValidator.Validate on an iREM document built from a test XML file
 * and from database rows for a patient, an encounter and a lab order. Each test changes one link
 * between the document and those rows and expects a HoldingTankException. Each test calls
 * SetupOrderIrem first, because it creates the rows, fills the shared iRem field and returns the
 * lab order id. Two tests also check in a finally block that the validator blanked the person id,
 * encounter id and order numbers in the document.
 */
using System;
using NUnit.Framework;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
	[TestFixture]
	internal class TestLabOrderValidator
	{
		/// <summary>
		/// Agent looked up by name in Init, used by every database helper and by the validator.
		/// </summary>
		private AgentInfo agentInfo;
		/// <summary>
		/// Document under test; it is null until SetupOrderIrem creates it.
		/// </summary>
		private EZiREM iRem;

		[SetUp]
		public void Init()
		{
			// Patients are removed here, before each test, because TearDown only disposes the
			// agent and leaves the test patients in the database.
			agentInfo = Helpers.InitExistingAgent( "UnitTests_HL7_LabImport" );
			DBHelpers.RemovePatient( Helpers.LastName );
		}

		[TearDown]
		public void TearDown()
		{
			if( agentInfo != null )
			{
				agentInfo.Dispose();
				agentInfo.LogWriter.Dispose();
				agentInfo = null;
			}
		}

		[Test]
		[ExpectedException( typeof( HoldingTankException ) )]
		public void TestLabResultsXref_Patient_Mismatch_Throws_HoldingTank_Exception()
		{
			// The order belongs to Right_Patient, but the document's person id is then switched to
			// a second patient. The cross reference ties the order id to external number
			// ExtTestNum1, so the validator finds a patient mismatch through the xref.
			Guid orderId = SetupOrderIrem( "Right_Patient" );
			Guid personId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Mismatch_Patient", false );
			iRem.SetNodeValue( "/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString() );
			DBHelpers.AddLabOrderXref( agentInfo, orderId.ToString(), "ExtTestNum1" );

			// The asserts sit in finally so they run even though Validate throws;
			// ExpectedException still checks the exception type afterwards.
			try
			{
				LabOrderValidator.Validate( iRem, agentInfo );
			}
			finally
			{
				EZNodeList encNodes = iRem.GetNodes( "/iREM/encounters/encounter" );
				Assert.That( String.IsNullOrWhiteSpace( iRem.GetNodeValue( "/iREM/demographics/patientInfo/ids/ngPersonID" ) ) );
				// true, because the filler number ExtTestNum1 from the xref must survive while the
				// other ids are cleared.
				AssertThatAllOrderInformationIsCleared( encNodes[0], true );
			}
		}

		[Test]
		[ExpectedException( typeof( HoldingTankException ) )]
		public void TestLabResults_Placer_Patient_Mismatch_Throws_HoldingTank_Exception()
		{
			Guid orderId = SetupOrderIrem( "Right_Patient" );
			Guid personId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Mismatch_Patient", false );
			iRem.SetNodeValue( "/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString() );

			EZNodeList orderNodes = iRem.GetNodes( "/iREM/encounters/encounter/labs/labOrder" );
			// Here the order is linked through orderNumber and placerOrderNum instead of a cross
			// reference row, so there is no filler number to check.
			orderNodes[0].SetNodeValue( "orderNumber", orderId.ToString() );
			orderNodes[0].SetNodeValue( "placerOrderNum", "NGUTTest" );

			try
			{
				LabOrderValidator.Validate( iRem, agentInfo );
			}
			finally
			{
				EZNodeList encounterNodes = iRem.GetNodes( "/iREM/encounters/encounter" );
				Assert.That( String.IsNullOrWhiteSpace( iRem.GetNodeValue( "/iREM/demographics/patientInfo/ids/ngPersonID" ) ) );
				AssertThatAllOrderInformationIsCleared( encounterNodes[0], false );
			}
		}

		[Test]
		[ExpectedException( typeof( HoldingTankException ) )]
		public void TestLabResults_PlacerNum_present_OrderNotFound__Throws_HoldingTank_Exception()
		{

			// The returned order id is ignored and orderNumber keeps its value from the test file,
			// so the placer number points at no order created here.
			SetupOrderIrem( "Right_Patient" );
			Guid personId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Mismatch_Patient", false );
			iRem.SetNodeValue( "/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString() );

			EZNodeList orderNodes = iRem.GetNodes( "/iREM/encounters/encounter/labs/labOrder" );
			orderNodes[0].SetNodeValue( "placerOrderNum", "NGUTTest" );


			LabOrderValidator.Validate( iRem, agentInfo );
		}

		[Test]
		[ExpectedException( typeof( HoldingTankException ) )]
		public void TestLabResults_PlacerNum_Test_OrderMismatch__Throws_HoldingTank_Exception()
		{
			// The patient matches here; only the test level data is wrong.
			Guid orderId = SetupOrderIrem( "Right_Patient" );
			EZNodeList orderNodes = iRem.GetNodes( "/iREM/encounters/encounter/labs/labOrder" );
			orderNodes[0].SetNodeValue( "orderNumber", orderId.ToString() );

			// The panel's ordered test id gets the order's own id, a value the test expects not to
			// match any test on the order.
			orderNodes[0].GetNode( "panels/panel" ).SetNodeValue( "galraNoTestId/orderedTestId", orderId.ToString() );


			LabOrderValidator.Validate( iRem, agentInfo );
		}

		/// <summary>
		/// Creates patient "name" with an encounter and a lab order, loads the template document
		/// and points its person id and encounter id at the new rows. Returns the lab order id.
		/// </summary>
		private Guid SetupOrderIrem( string name )
		{
			Guid patientId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, name, false );
			Guid encounterId = DBHelpers.AddEncounter( agentInfo, patientId );
			// The result of the cast is used without a null check, so the active person must be a
			// Person with at least one chart.
			Person person = agentInfo.ActivePerson as Person;

			Chart chart = person.ChartCollection[0];
			EncounterCollection encounterCollection = new EncounterCollection( agentInfo, chart, encounterId );
            Guid labOrderId = DBHelpers.AddLabOrder( agentInfo, patientId, encounterCollection[0], false );

			iRem = new EZiREM( agentInfo );
            iRem.Load( @"TestFiles\LabOrderProcessor.iREM.xml" );
			iRem.SetNodeValue( "/iREM/demographics/patientInfo/ids/ngPersonID", patientId.ToString() );

			EZNodeList encNodes = iRem.GetNodes( "/iREM/encounters/encounter" );
			// The template holds at least two encounters. Removing the second one leaves a single
			// encounter, so the path on the next line and encNodes[0] in the asserts all mean the
			// same node.
			encNodes[1].InnerNode.ParentNode.RemoveChild( encNodes[1].InnerNode );

			iRem.SetNodeValue( "/iREM/encounters/encounter/id", encounterId.ToString() );

			return labOrderId;
		}

		/// <summary>
		/// Checks that the first lab order's orderNumber and placerOrderNum and the encounter id
		/// are blank. When checkFiller is true, it also checks that fillerOrderNum still holds
		/// ExtTestNum1.
		/// </summary>
		private void AssertThatAllOrderInformationIsCleared( EZNode encNode, bool checkFiller )
		{
			EZNodeList orderNodes = encNode.GetNodes( "labs/labOrder" );
			Assert.That( String.IsNullOrWhiteSpace( orderNodes[0].GetNodeValue( "orderNumber" ) ) );
			Assert.That( String.IsNullOrWhiteSpace( encNode.GetNodeValue( "id" ) ) );
			Assert.That( String.IsNullOrWhiteSpace( orderNodes[0].GetNodeValue( "placerOrderNum" ) ) );

			if( checkFiller )
				Assert.That( ( orderNodes[0].GetNodeValue( "fillerOrderNum" ) == "ExtTestNum1" ) );

		}


	}
}
