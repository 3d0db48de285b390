/*
 * NUnit tests that run the locked-encounter export logic against a seeded database, with the
 * fixture itself acting as the HL7 transport and the queue-entry notifier. Each test sets options
 * on an AgentInfo, seeds a patient, an encounter and clinical rows through DBHelpers, adds one
 * queue entry and loads it into queueEntry, then calls RunAgent. RunAgent builds the logic through
 * a non-public AgentFactory method, passing this instance as both notifier and transport, then
 * starts it, raises the connection and queue events, and stops it. Messages handed to Send are
 * parsed, validated and captured in order, and Receive answers each one with a canned ACK that
 * echoes the captured control ID. Assertions then check the queue entry's state, the agent
 * metrics, the commit flag and the captured message text.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using NUnit.Framework;
using System.Reflection;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using Dravonix.Symphonia3;

namespace GalraNo.Interfaces.UnitTest
{
	[TestFixture]
	public class TestLockedEncounterExport : ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
	{
		/// <summary>
		/// Counts Receive calls in the NoAck branch. Init does not reset it, so the count carries
		/// over from test to test within one fixture instance.
		/// </summary>
		int retryCounter = 0;
		/// <summary>
		/// Set at the start of each test from InitExistingAgent. Send, RunAgent and the tests read
		/// it, and TearDown disposes it and sets it back to null.
		/// </summary>
		AgentInfo agentInfo = null;
		/// <summary>
		/// Assigned only when the constructor finds that the global Logger is not yet running.
		/// Otherwise it stays null.
		/// </summary>
		LogWriter defaultLogger;
		/// <summary>
		/// The single entry the agent is given. It is set only when the loaded collection is
		/// non-empty, and Init does not clear it.
		/// </summary>
		QueueEntry queueEntry = null;
		/// <summary>
		/// MSH message control ID of the most recent message passed to Send. Receive writes it into
		/// the ACK. Init sets it to null, and string.Replace with a null value removes the
		/// placeholder instead of filling it.
		/// </summary>
		string controlID;
		/// <summary>
		/// dtl and bll are type names passed to AgentFactory. pcfFile is the parser configuration
		/// that Send loads, and all three are set in Init.
		/// </summary>
		string dtl, bll, pcfFile;
		/// <summary>
		/// Set only by Commit and cleared by Init. Tests assert it to show that the logic committed
		/// after a successful exchange.
		/// </summary>
		bool commitCalled;
		/// <summary>
		/// Selects the ACK shape that Receive returns. Init sets it to "AA", and no test in this
		/// fixture changes it, so the default success branch is the one used.
		/// </summary>
		string successType;
		/// <summary>
		/// Reset by the one test that counts skips, and incremented by agentInfo_OnStatusChanged.
		/// </summary>
		int skippedMessageCount;
		/// <summary>
		/// Every message passed to Send, in send order. Tests assert by index, so the order in
		/// which the logic emits messages is part of what they check.
		/// </summary>
		List<string> messageSentList;

		#region ITransportProvider Members
		/// <summary>
		/// Reports acknowledgement support to the logic. Receive supplies the acknowledgements.
		/// </summary>
		public bool SupportsAck
		{
			get { return true; }
		}

		/// <summary>
		/// There is no real connection to open, so Start and Stop do nothing.
		/// </summary>
		public void Start()
		{
		}

		public void Stop()
		{
		}

		/// <summary>
		/// Creates a new parser for each call from agentInfo and pcfFile, so agentInfo must be set
		/// before the logic sends anything.
		/// </summary>
		public void Send( string message )
		{
			Symphonia sym = new Symphonia( agentInfo, pcfFile );
			IMessageElement inmsg = sym.SymphoniaFactory.Parse( message );

			// this is a requirement for the service validation
			// we do not pass it, but we do its thing - which doesn't
			// work here :)
			sym.ValidateMessage( inmsg );

			// Keeps the control ID so that the next Receive can return an ACK whose MSA refers to
			// this message.
			controlID = inmsg.GetElementAt( "MSH/MessageControlID" ).Value;

			// The message is recorded only after parsing succeeds. A message whose parse throws
			// never reaches messageSentList.
			messageSentList.Add( message );
		}

		// fake ACK answer based on the success specification
		public string Receive()
		{
			string retMessage;
			// AE and AR return error ACKs carrying the error text in MSA. NoAck returns an empty
			// string until its fifth call and then succeeds. Every other value, including the
			// default "AA", returns an AA success ACK.
			switch ( successType )
			{
				case "AE":
					retMessage =
						"MSH|^~\\&|||||20070601||ACK|733625\r\n" +
						"MSA|AE|<controlID>||||^Invalid ID format\r\n";
					break;
				case "AR":
					retMessage =
						"MSH|^~\\&|||||20070601||ACK|733625\r\n" +
						"MSA|AR|<controlID>||||^Not HL7 formatted message\r\n";
					break;
				case "NoAck":
					retryCounter++;

					// The first NoAck call raises retryCounter to 1 and returns empty, and so do
					// calls 2 through 4. On call 5 the counter reaches 5, the check fails, and an
					// AA ACK is built.
					if ( retryCounter < 5 )
						return string.Empty;

					retMessage =
						"MSH|^~\\&|||||20070601||ACK|733625\r\n" +
						"MSA|AA|<controlID>||||^Success\r\n";
					break;
				default:
					retMessage =
						"MSH|^~\\&|||||20070601||ACK|733625\r\n" +
						"MSA|AA|<controlID>||||^Success\r\n";
					break;
			}

			// Substitutes the last control ID into MSA-2, so the acknowledgement matches the
			// MSH-10 value of the message that was just sent.
			retMessage = retMessage.Replace( "<controlID>", controlID );

			return retMessage;
		}

		/// <summary>
		/// Records that the logic committed. Most tests assert this after a successful run.
		/// </summary>
		public void Commit()
		{
			commitCalled = true;
		}

		/// <summary>
		/// Nothing in this class raises OnReceive. SendMessage raises OnConnect and OnDisconnect,
		/// and only when something has subscribed.
		/// </summary>
		public event EventHandler<ProviderEventArgs> OnReceive;
		public event EventHandler<ConnectEventArgs> OnConnect;
		public event EventHandler<ConnectEventArgs> OnDisconnect;
		#endregion

		#region ILogic Members
		/// <summary>
		/// SendMessage raises these events to hand the loaded queue entry to whatever subscribed,
		/// and then to signal the end of the batch.
		/// </summary>
		public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;
		public event EventHandler<EventArgs> OnBatchComplete;
		#endregion

		/// <summary>
		/// Logger.Logging is checked first, so logging is started only once per process even when
		/// several fixtures are constructed. The exception GUI is turned off before any logging
		/// starts.
		/// </summary>
		public TestLockedEncounterExport()
		{
			if ( !Logger.Logging )
			{
				ExceptionHandler.ShowGUI = false;
				defaultLogger = new TextLogWriter( "TestHL7ExportAgents", "TestHL7ExportAgents.txt" );
				Logger.StartLogging( defaultLogger );
				Helpers.SetLogLevel();
			}
		}

		/// <summary>
		/// Uses reflection to reach the non-public static AgentFactory.CreateAgent whose parameters
		/// are exactly (string, string, IQueueEntryNotifier, ITransportProvider, AgentInfo). If
		/// that signature changes, GetMethod returns null and Invoke throws. This instance is
		/// passed as both notifier and transport. The events are raised between Start and Stop so
		/// the logic handles the entry while it is running.
		/// </summary>
		void RunAgent()
		{
			MethodInfo createMethod = typeof( AgentFactory ).GetMethod( "CreateAgent", BindingFlags.NonPublic | BindingFlags.Static, null,
				new Type[] { typeof( string ), typeof( string ), typeof( IQueueEntryNotifier ), typeof( ITransportProvider ), typeof( AgentInfo ) }, null );
			IBusinessLogicLayer logic = ( IBusinessLogicLayer ) createMethod.Invoke( null, new object[] { bll, dtl, this, this, agentInfo } );

			logic.Start();
			SendMessage();
			logic.Stop();
		}

		/// <summary>
		/// Variant that calls CreateExportAgent with the transport named by a type-name string. The
		/// fixture is passed only as the notifier, so its Send, Receive and Commit are not the
		/// transport in this path.
		/// </summary>
		void RunFileExportAgent()
		{
			MethodInfo createMethod = typeof( AgentFactory ).GetMethod( "CreateExportAgent", BindingFlags.NonPublic | BindingFlags.Static, null,
				new Type[] { typeof( string ), typeof( string ), typeof( IQueueEntryNotifier ), typeof( string ), typeof( AgentInfo ) }, null );
			IBusinessLogicLayer logic = ( IBusinessLogicLayer ) createMethod.Invoke( null, new object[] { bll, dtl, this, "GalraNo.Interfaces.TransportLayer.ClientFileProvider", agentInfo } );

			logic.Start();
			SendMessage();
			logic.Stop();
		}

		/// <summary>
		/// Raises connect and then disconnect with null arguments. The queue entry and the
		/// batch-complete signal are raised only when the queue event has a subscriber, and batch
		/// completion always comes right after the entry.
		/// </summary>
		void SendMessage()
		{
			if ( OnConnect != null )
				OnConnect( this, null );

			if ( OnDisconnect != null )
				OnDisconnect( this, null );

			if ( OnQueueEntryAvailable != null )
			{
				OnQueueEntryAvailable( this, new QueueEntryEventArgs( queueEntry ) );
				OnBatchComplete( this, new EventArgs() );
			}
		}

		/// <summary>
		/// Runs before every test. It restores the default success ACK, clears the capture state
		/// and points the factory at the HL7 export DTL and the locked-encounter export logic.
		/// </summary>
		[SetUp]
		public void Init()
		{
			controlID = null;

			commitCalled = false;

			// default to success
			successType = "AA";

			messageSentList = new List<string>();

			dtl = "GalraNo.Interfaces.DTL.HL7Export";
			bll = "GalraNo.Interfaces.BusinessLogicLayer.LockedEncounterExport";

			pcfFile = "HL7v25.pcf";

			// wipe out any bad data from previous test runs
			DBHelpers.RemovePatient( Helpers.LastName );
		}


		/// <summary>
		/// Disposes the agent first and then its log writer, and sets the field to null so that the
		/// next test starts from a new InitExistingAgent.
		/// </summary>
		[TearDown]
		public void TearDown()
		{
			if ( agentInfo != null )
			{
				// we had to wait for one run to deliver the result
				// now we can clean up.
				agentInfo.Dispose();
				agentInfo.LogWriter.Dispose();
				agentInfo = null;
			}
		}

		/// <summary>
		/// Runs once after all tests in the fixture and stops the shared logger that the
		/// constructor started.
		/// </summary>
		[TestFixtureTearDown]
		public void ExitTestSuite()
		{
			Logger.StopLogging( 120000 );
		}

		/// <summary>
		/// Requests four export types for one encounter that has a procedure, a stored document, a
		/// PDF, a medication and a diagnosis. The test expects five messages in this order: an A08
		/// containing DG1 and PR1, a DFT^P03, two MDM^T02 (one per seeded document) and an RDE^O11.
		/// </summary>
		[Test]
		public void Run_LockedEncExport()
		{
			agentInfo = Helpers.InitExistingAgent( "UnitTests_HL7_LockedEncExport" );
			agentInfo.Options["Export_Patient_Encounter"] = new NGValue( "Yes" );
			agentInfo.Options["Export_Changed_By_Interface"] = new NGValue( "Yes" );

			agentInfo.Options["External_System_Name"] = new NGValue( "Orchard" );
			ArrayList locationIds = new ArrayList();
			locationIds.Add( DBHelpers.LocationId.ToString() );
			agentInfo.Options["Location_To_Send"] = new NGValue( locationIds );
			agentInfo.Options["Interface_User_Id"] = new NGValue( 0 );

			ArrayList exportMessageTypeList = new ArrayList();
			exportMessageTypeList.Add( "A08" );
			exportMessageTypeList.Add( "SVC" );
			exportMessageTypeList.Add( "T02" );
			exportMessageTypeList.Add( "MEDS" );
			agentInfo.Options["HL7_Locked_Enc_Export_Message_Type"] = new NGValue( exportMessageTypeList );

			Guid patientId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Run_LockedEncExport" );

			Guid encounterId = DBHelpers.AddEncounter( agentInfo, patientId, true );
			DBHelpers.AddPatientProcedure3( agentInfo, patientId, encounterId );

			// Passes a new setting to SaveDocumentAsBlob and keeps the value it returns. That
			// value is passed back after the run so the earlier setting is restored before the
			// assertions.
			string oldRP = DBHelpers.SaveDocumentAsBlob( "1" );
			DBHelpers.AddDocumentAndStoreAsBlob( agentInfo, encounterId );

			DBHelpers.AddPDFDocument( agentInfo, patientId, encounterId );
			DBHelpers.AddMedication( agentInfo, Helpers.LastName, patientId, encounterId );
			DBHelpers.AddPatientDiagnosis( agentInfo, patientId, encounterId, true );

			// Queues a single locked-encounter export entry for the seeded patient and encounter.
			// Its ID is used to load the entry below.
			Guid queueEntryId = DBHelpers.AddQueueEntry( agentInfo, patientId, encounterId, Purpose.HL7LockedEncExport );

			// The queue entry is loaded and the agent is run while this database client is alive.
			// The client is disposed when the block ends.
			using ( agentInfo.CreateDBClient() )
			{
				QueueEntryCollection queueEntries = new QueueEntryCollection( agentInfo, queueEntryId );
				// If the entry cannot be loaded, queueEntry keeps its earlier value, and the State
				// assertion then tests that value.
				if ( queueEntries.Count > 0 )
					queueEntry = queueEntries[0];

				RunAgent();
			}

			DBHelpers.SaveDocumentAsBlob( oldRP );

			// A successful run must leave the entry Completed, count exactly one success and call
			// Commit.
			Assert.IsTrue( queueEntry.State == QueueEntryState.State.Completed.ToString() );
			Assert.IsTrue( agentInfo.AgentMetrics.SuccessCount == 1 );
			Assert.IsTrue( commitCalled );
			Assert.AreEqual( 5, messageSentList.Count );
			Assert.That( messageSentList[0].IndexOf( "ADT^A08" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "DG1" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "PR1" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[1].IndexOf( "DFT^P03" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[2].IndexOf( "MDM^T02" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[3].IndexOf( "MDM^T02" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[4].IndexOf( "RDE^O11" ), Is.GreaterThan( -1 ) );
		}

		/// <summary>
		/// Requests only SVC for an encounter with three procedures. The test expects three charge
		/// messages in creation order, each containing exactly one of the two code strings it
		/// checks: the first and third carry the same code, and the second carries the other.
		/// </summary>
		[Test]
		public void Run_LockedEncExport_MultipleProcedures()
		{
			agentInfo = Helpers.InitExistingAgent( "UnitTests_HL7_LockedEncExport" );
			agentInfo.Options["Export_Patient_Encounter"] = new NGValue( "Yes" );

			ArrayList locationIds = new ArrayList();
			locationIds.Add( DBHelpers.LocationId.ToString() );
			agentInfo.Options["Location_To_Send"] = new NGValue( locationIds );
			agentInfo.Options["Interface_User_Id"] = new NGValue( 0 );
			agentInfo.Options["External_System_Name"] = new NGValue( "Orchard" );

			ArrayList exportMessageTypeList = new ArrayList();
			exportMessageTypeList.Add( "SVC" );
			agentInfo.Options["HL7_Locked_Enc_Export_Message_Type"] = new NGValue( exportMessageTypeList );

			Guid patientId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Run_LockedEncExport" );

			Guid encounterId = DBHelpers.AddEncounter( agentInfo, patientId, true );

			DBHelpers.AddPatientProcedure( agentInfo, patientId, encounterId, false );
			DBHelpers.AddPatientProcedure2( agentInfo, patientId, encounterId );
			DBHelpers.AddPatientProcedure3( agentInfo, patientId, encounterId );

			Guid queueEntryId = DBHelpers.AddQueueEntry( agentInfo, patientId, encounterId, Purpose.HL7LockedEncExport );

			using ( agentInfo.CreateDBClient() )
			{
				QueueEntryCollection queueEntries = new QueueEntryCollection( agentInfo, queueEntryId );
				if ( queueEntries.Count > 0 )
					queueEntry = queueEntries[0];

				RunAgent();
			}

			Assert.IsTrue( queueEntry.State == QueueEntryState.State.Completed.ToString() );
			Assert.IsTrue( agentInfo.AgentMetrics.SuccessCount == 1 );
			Assert.IsTrue( commitCalled );
			Assert.AreEqual( 3, messageSentList.Count );
			Assert.That( messageSentList[0].IndexOf( "95060" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "95933" ), Is.EqualTo( -1 ) );
			Assert.That( messageSentList[1].IndexOf( "95933" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[1].IndexOf( "95060" ), Is.EqualTo( -1 ) );
			Assert.That( messageSentList[2].IndexOf( "95060" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[2].IndexOf( "95933" ), Is.EqualTo( -1 ) );
		}

		/// <summary>
		/// Requests only T02 for an encounter with three stored documents whose contents are
		/// labelled document1 to document3. The test expects three messages in that order, each
		/// containing its own label and neither of the other two.
		/// </summary>
		[Test]
		public void Run_LockedEncExport_MultipleDocuments()
		{
			agentInfo = Helpers.InitExistingAgent( "UnitTests_HL7_LockedEncExport" );
			agentInfo.Options["Export_Patient_Encounter"] = new NGValue( "Yes" );
			agentInfo.Options["Export_Changed_By_Interface"] = new NGValue( "Yes" );

			agentInfo.Options["Interface_User_Id"] = new NGValue( 0 );
			agentInfo.Options["External_System_Name"] = new NGValue( "Orchard" );

			ArrayList exportMessageTypeList = new ArrayList();
			exportMessageTypeList.Add( "T02" );
			agentInfo.Options["HL7_Locked_Enc_Export_Message_Type"] = new NGValue( exportMessageTypeList );

			Guid patientId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Run_LockedEncExport" );

			Guid encounterId = DBHelpers.AddEncounter( agentInfo, patientId, true );

			string oldRP = DBHelpers.SaveDocumentAsBlob( "1" );
			DBHelpers.AddDocumentAndStoreAsBlob( agentInfo, encounterId, "document1" );
			DBHelpers.AddDocumentAndStoreAsBlob( agentInfo, encounterId, "document2" );
			DBHelpers.AddDocumentAndStoreAsBlob( agentInfo, encounterId, "document3" );

			Guid queueEntryId = DBHelpers.AddQueueEntry( agentInfo, patientId, encounterId, Purpose.HL7LockedEncExport );

			using ( agentInfo.CreateDBClient() )
			{
				QueueEntryCollection queueEntries = new QueueEntryCollection( agentInfo, queueEntryId );
				if ( queueEntries.Count > 0 )
					queueEntry = queueEntries[0];

				RunAgent();
			}

			DBHelpers.SaveDocumentAsBlob( oldRP );

			Assert.IsTrue( queueEntry.State == QueueEntryState.State.Completed.ToString() );
			Assert.IsTrue( agentInfo.AgentMetrics.SuccessCount == 1 );
			Assert.IsTrue( commitCalled );
			Assert.AreEqual( 3, messageSentList.Count );
			Assert.That( messageSentList[0].IndexOf( "document1" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "document2" ), Is.EqualTo( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "document3" ), Is.EqualTo( -1 ) );
			Assert.That( messageSentList[1].IndexOf( "document2" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[1].IndexOf( "document1" ), Is.EqualTo( -1 ) );
			Assert.That( messageSentList[1].IndexOf( "document3" ), Is.EqualTo( -1 ) );
			Assert.That( messageSentList[2].IndexOf( "document3" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[2].IndexOf( "document1" ), Is.EqualTo( -1 ) );
			Assert.That( messageSentList[2].IndexOf( "document2" ), Is.EqualTo( -1 ) );
		}

		/// <summary>
		/// Requests only MEDS for an encounter with two medications and expects two messages.
		/// MedFound checks that each medication code appears in a message without the other code,
		/// whatever the order.
		/// </summary>
		[Test]
		public void Run_LockedEncExport_MultipleMedications()
		{
			agentInfo = Helpers.InitExistingAgent( "UnitTests_HL7_LockedEncExport" );
			agentInfo.Options["Export_Patient_Encounter"] = new NGValue( "Yes" );

			agentInfo.Options["Interface_User_Id"] = new NGValue( 0 );
			agentInfo.Options["External_System_Name"] = new NGValue( "Orchard" );

			ArrayList exportMessageTypeList = new ArrayList();
			exportMessageTypeList.Add( "MEDS" );
			agentInfo.Options["HL7_Locked_Enc_Export_Message_Type"] = new NGValue( exportMessageTypeList );

			Guid patientId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Run_LockedEncExport" );

			Guid encounterId = DBHelpers.AddEncounter( agentInfo, patientId, true );

			DBHelpers.AddMedication( agentInfo, Helpers.LastName, patientId, encounterId );
			DBHelpers.AddMedication2( agentInfo, Helpers.LastName, patientId, encounterId );

			Guid queueEntryId = DBHelpers.AddQueueEntry( agentInfo, patientId, encounterId, Purpose.HL7LockedEncExport );

			using ( agentInfo.CreateDBClient() )
			{
				QueueEntryCollection queueEntries = new QueueEntryCollection( agentInfo, queueEntryId );
				if ( queueEntries.Count > 0 )
					queueEntry = queueEntries[0];

				RunAgent();
			}

			Assert.IsTrue( queueEntry.State == QueueEntryState.State.Completed.ToString() );
			Assert.IsTrue( agentInfo.AgentMetrics.SuccessCount == 1 );
			Assert.IsTrue( commitCalled );
			Assert.AreEqual( 2, messageSentList.Count );
			Assert.That( true, Is.EqualTo( MedFound( "65197000101", "50580049660" ) ) );
			Assert.That( true, Is.EqualTo( MedFound( "50580049660", "65197000101" ) ) );
		}

		/// <summary>
		/// Scans the captured messages in order and stops at the first one that contains medToFind.
		/// It asserts that this message does not contain medNotFound and returns true. If no
		/// message contains medToFind, it returns false. For example, with messages [A-only,
		/// B-only], MedFound(A, B) stops at index 0, and MedFound(B, A) stops at index 1.
		/// </summary>
		bool MedFound( string medToFind, string medNotFound )
		{
			foreach ( string msg in messageSentList )
			{
				if ( msg.IndexOf( medToFind ) != -1 )
				{
					Assert.That( msg.IndexOf( medNotFound ), Is.EqualTo( -1 ) );
					return true;
				}
			}

			return false;
		}

		/// <summary>
		/// Requests seven export types for an encounter that has no procedures, documents, vitals
		/// or medications. The entry must still complete as a single success, and exactly six of
		/// the seven types must report a skip through the status event.
		/// </summary>
		[Test]
		public void ShouldSkipExportsWithMissingClinicalData()
		{
			agentInfo = Helpers.InitExistingAgent( "UnitTests_HL7_LockedEncExport" );
			agentInfo.Options["Interface_User_Id"] = new NGValue( 0 );
			agentInfo.Options["Export_Patient_Encounter"] = new NGValue( "Yes" );
			agentInfo.Options["External_System_Name"] = new NGValue( "Orchard" );

			ArrayList exportMessageTypeList = new ArrayList();
			exportMessageTypeList.Add( "A08" );
			exportMessageTypeList.Add( "SVC" );
			exportMessageTypeList.Add( "VITALS" );
			exportMessageTypeList.Add( "T01" );
			exportMessageTypeList.Add( "T02" );
			exportMessageTypeList.Add( "R01" ); // HIE only, but make sure it gets skipped
			exportMessageTypeList.Add( "MEDS" );
			agentInfo.Options["HL7_Locked_Enc_Export_Message_Type"] = new NGValue( exportMessageTypeList );

			// The counter is reset before the handler is attached, so only status messages from
			// this run are counted.
			skippedMessageCount = 0;
			agentInfo.OnStatusChanged += new AgentInfo.StatusChangedEventHandler( agentInfo_OnStatusChanged );

			// a null storing already happens when the encounter is set to Ready For Billing
			Guid patientId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Run_LockedEncExport" );
			Guid encounterId = DBHelpers.AddEncounter( agentInfo, patientId, true );

			Guid queueEntryId = DBHelpers.AddQueueEntry( agentInfo, patientId, encounterId, Purpose.HL7LockedEncExport );

			using ( agentInfo.CreateDBClient() )
			{
				QueueEntryCollection queueEntries = new QueueEntryCollection( agentInfo, queueEntryId );
				if ( queueEntries.Count > 0 )
					queueEntry = queueEntries[0];

				RunAgent();
			}

			Assert.IsTrue( queueEntry.State == QueueEntryState.State.Completed.ToString() );
			Assert.IsTrue( agentInfo.AgentMetrics.SuccessCount == 1 );
			Assert.AreEqual( 6, skippedMessageCount );
		}

		/// <summary>
		/// Sets up a syndromic surveillance export with PHI anonymization, HL7 2.5.1, SNOMED codes
		/// and a single practice-ID rule. The test checks that the first captured message carries
		/// the expected coded diagnoses, vitals, procedures and facility data, and that none of the
		/// checked identifying strings appear.
		/// </summary>
		[Test]
		public void Run_LockedEncExport_SyndromicSurveillance()
		{
			agentInfo = Helpers.InitExistingAgent( "UnitTests_HL7_LockedEncExport" );
			agentInfo.Options["External_System_Name"] = new NGValue( "NYC_SS" );
			agentInfo.Options["SEND_MSH_7_FOR_CCHIT"] = new NGValue( "Yes" );
			agentInfo.Options["Use_Plan_Code"] = new NGValue( "Yes" );
			agentInfo.Options["Handle_Dot_In_Diagnosis_Code"] = new NGValue( "Remove" );

			// reset these to get rid of the PSU values that the Agents.config may have
			agentInfo.Options["IDSettings"] = new NGValue();
			GalraNo.Interfaces.RosettaMgr.IDOptions.IDItem PracticeIDItem = new GalraNo.Interfaces.RosettaMgr.IDOptions.IDItem( IDOptions.IDType.PRACTICE_ID );
			PracticeIDItem.TypeCode = "PN";


			// idSettings[0] is assumed to be the practice item added next. That holds only if the
			// collection read from the options just reset above is empty.
			IDCollection idSettings = new IDCollection( agentInfo.Options );
			idSettings.Add( PracticeIDItem );
			idSettings[0].Match = true;
			idSettings[0].MsgLocation = "PID3";
			agentInfo.Options["IDSettings"] = new NGValue( idSettings.SerializeThis() );


			// Maps source coding-system names to the system codes written in the output. The SCT
			// code appears in the diagnosis string asserted below.
			Hashtable codeSystemSet = new Hashtable()
			{
				{"ICD", "I9CDX"},
				{"SNOMED CT", "SCT"},
			};
			agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue( codeSystemSet );

			agentInfo.Options["HL7_Version"] = new NGValue( "2.5.1" );
			agentInfo.Options["PV1_19_Encounter_Xref"] = new NGValue( "Internal Encounter ID" );
			agentInfo.Options["PRACTICE_ID_TYPE"] = new NGValue( "L" );
			agentInfo.Options["Export_Patient_Encounter"] = new NGValue( "Yes" );

			ArrayList locationIds = new ArrayList();
			locationIds.Add( DBHelpers.LocationId.ToString() );
			agentInfo.Options["Location_To_Send"] = new NGValue( locationIds );

			agentInfo.Options["Interface_User_Id"] = new NGValue( 0 );
			agentInfo.Options["Send_Snomed_Code"] = new NGValue( "Yes" );

			ArrayList exportMessageTypeList = new ArrayList();
			exportMessageTypeList.Add( "SyndromicSurveillance" );
			agentInfo.Options["HL7_Locked_Enc_Export_Message_Type"] = new NGValue( exportMessageTypeList );

			agentInfo.Options["Practice_Options"] = new NGValue( "MappedValue" );

			//// ADT Segment Options
			ArrayList msgSegmentListForA08 = new ArrayList();
			msgSegmentListForA08.Add( "MSH" );
			msgSegmentListForA08.Add( "EVN" );
			msgSegmentListForA08.Add( "PID" );
			msgSegmentListForA08.Add( "PV1" );
			msgSegmentListForA08.Add( "PR1" );
			msgSegmentListForA08.Add( "DG1" );
			agentInfo.Options["ADTA08"] = new NGValue( msgSegmentListForA08 );

			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = new NGValue( "Yes" );
			agentInfo.Options["Anonymize_PHI"] = new NGValue( "Yes" );

			string lastName = "SyndromicOnLockedEncounter";

			// The date of birth is passed as a yyyyMMdd string built from a fixed DateTime.
			Guid patientId = DBHelpers.AddPatientWithDOB( agentInfo, lastName, new DateTime( 1950, 1, 1, 10, 00, 00 ).ToString( "yyyyMMdd" ) );

			Guid encounterId = DBHelpers.AddEncounterWithProvider2( agentInfo, patientId );

			DBHelpers.AddPatientDiagnosis( agentInfo, patientId, encounterId, true );
			DBHelpers.AddPatientDiagnosis2( agentInfo, patientId, encounterId );

			DBHelpers.AddVitalSign( agentInfo, patientId, encounterId );
			DBHelpers.AddVitalSign2( agentInfo, patientId, encounterId );

			DBHelpers.AddHPI( agentInfo, patientId, encounterId );

			DBHelpers.AddPatientProcedure( agentInfo, patientId, encounterId, false );
			DBHelpers.AddPatientProcedure2( agentInfo, patientId, encounterId );
			DBHelpers.AddPatientProcedure3( agentInfo, patientId, encounterId );

			Guid queueEntryId = DBHelpers.AddQueueEntry( agentInfo, patientId, encounterId, Purpose.HL7LockedEncExport );

			// Unlike the other tests, this entry is loaded and the agent is run without a
			// CreateDBClient block around them.
			QueueEntryCollection queueEntries = new QueueEntryCollection( agentInfo, queueEntryId );
			if ( queueEntries.Count > 0 )
				queueEntry = queueEntries[0];

			RunAgent();

			// Only messageSentList[0] is checked. LessThan(0) and EqualTo(-1) both assert that the
			// string is absent, because IndexOf returns -1 when there is no match.
			Assert.That( messageSentList[0].IndexOf( "ADT_A01" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "^^^^VN" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "^^^^^^^^Cardiac" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "^^^^^^^^Depression" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "98.6|[degF]" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "44|%" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "7871^heartburn" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "78720^dysphagia" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "786.2^Fever and Cold^SCT" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "95060|EYE ALLERGY TESTS" ), Is.LessThan( 0 ) );
			Assert.That( messageSentList[0].IndexOf( "95933|" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "95060|" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "11368-8^ILLNESS OR INJURY ONSET DATE AND TIME" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "|NM|8302-2^HEIGHT^LN||72.0|[in_us]^inch [length]^UCUM|" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "|NM|3141-9^WEIGHT^LN||150.0|[lb_av]^pound [mass]^UCUM" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "|127|mm[hg]^" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "|88|mm[hg]^" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "261QU0200X^Urgent Care^NUCC" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "SS002^TREATING FACILITY LOCATION^PHINQUESTION||100 Sample Rd^^Sampletown^42^00000" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "Run_LockedEncExport" ), Is.LessThan( 0 ) );
			Assert.That( messageSentList[0].IndexOf( Helpers.LastName ), Is.LessThan( 0 ) );
			Assert.That( messageSentList[0].IndexOf( "~^^^^^^S" ), Is.GreaterThan( -1 ) );
			Assert.That( messageSentList[0].IndexOf( "200 Sample Road" ), Is.LessThan( 0 ) );
			Assert.That( messageSentList[0].IndexOf( "GalraNo Healthcare" ), Is.LessThan( 0 ) );
			Assert.That( messageSentList[0].IndexOf( "5550100100" ), Is.LessThan( 0 ) );
			Assert.That( messageSentList[0].IndexOf( "|CWE|72166-2^Tobacco Smoking status^LN||449868002^Current every day smoker^SCT|" ), Is.EqualTo( -1 ) );

		}

		/// <summary>
		/// Requests only R01 with the CCD document export type. The run must complete and commit
		/// while sending no message through Send.
		/// </summary>
		[Test]
		public void Run_LockedEncExport_CCD()
		{
			agentInfo = Helpers.InitExistingAgent( "UnitTests_HL7_LockedEncExport" );
			agentInfo.Options["Export_Patient_Encounter"] = new NGValue( "Yes" );

			ArrayList locationIds = new ArrayList();
			locationIds.Add( DBHelpers.LocationId.ToString() );
			agentInfo.Options["Location_To_Send"] = new NGValue( locationIds );

			ArrayList exportMessageTypeList = new ArrayList() { "R01" };
			agentInfo.Options["HL7_Locked_Enc_Export_Message_Type"] = new NGValue( exportMessageTypeList );

			ArrayList exportFormatCode = new ArrayList() { "CCD" };
			agentInfo.Options["Document_Export_Type"] = new NGValue( exportFormatCode );

			agentInfo.Options["Document_Convert_Format"] = new NGValue( "NoConversion" );
			agentInfo.Options["Document_Export_Carrier"] = new NGValue( "ED" );
			agentInfo.Options["Document_Export_RP_Path_Option"] = new NGValue( false );

			agentInfo.Options["Interface_User_Id"] = new NGValue( 0 );
			agentInfo.Options["External_System_Name"] = new NGValue( "Orchard" );

			Guid patientId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Run_LockedEncExport_CCD" );

			Guid encounterId = DBHelpers.AddEncounter( agentInfo, patientId, true );
			DBHelpers.AddPatientProcedure3( agentInfo, patientId, encounterId);
			DBHelpers.AddMedication( agentInfo, Helpers.LastName, patientId, encounterId );
			DBHelpers.AddPatientDiagnosis( agentInfo, patientId, encounterId, true );

			// These options are set after seeding but before the entry is queued and the agent
			// runs, so the run sees them.
			agentInfo.Options["Export_Billable_Encounter"] = new NGValue( "Yes" );
			agentInfo.Options["Export_Clinical_Encounter"] = new NGValue( "No" );
			Guid queueEntryId = DBHelpers.AddQueueEntry( agentInfo, patientId, encounterId, Purpose.HL7LockedEncExport );

			using ( agentInfo.CreateDBClient() )
			{
				QueueEntryCollection queueEntries = new QueueEntryCollection( agentInfo, queueEntryId );
				if ( queueEntries.Count > 0 )
					queueEntry = queueEntries[0];

				RunAgent();
			}

			Assert.IsTrue( queueEntry.State == QueueEntryState.State.Completed.ToString() );
			Assert.IsTrue( agentInfo.AgentMetrics.SuccessCount == 1 );
			Assert.IsTrue( commitCalled );
			Assert.AreEqual( 0, messageSentList.Count );
		}

		/// <summary>
		/// Counts status messages that contain both the locked-encounter skip wording and
		/// "skipped". The event type and the agent argument are not used.
		/// </summary>
		void agentInfo_OnStatusChanged( AgentInfo.EventType type, QueueMsg message, AgentInfo agentInfo )
		{
			if ( message.msg.Contains( "The locked encounter export of message type" ) &&
				message.msg.Contains( "skipped" ) )
				skippedMessageCount++;
		}


		/// <summary>
		/// Queues an entry with empty patient and encounter GUIDs, and limits sending to a practice
		/// list whose only item is "xxxx" under the CrossReference option. The entry must end up
		/// Discarded instead of Completed. This test does not check sends or the commit flag.
		/// </summary>
		[Test]
		public void ShouldIgnoreIfPracticeIsExcluded()
		{
			agentInfo = Helpers.InitExistingAgent( "UnitTests_HL7_LockedEncExport" );
			agentInfo.Options["Interface_User_Id"] = new NGValue( 0 );
			agentInfo.Options["Export_Patient_Encounter"] = new NGValue( "Yes" );
			agentInfo.Options["HL7_Locked_Enc_Export_Message_Type"] = new NGValue( new ArrayList() { "A08" } );
			agentInfo.Options["Practice_To_Send"] = new NGValue( new ArrayList() { "xxxx" } );
			agentInfo.Options["Practice_Options"] = new NGValue( "CrossReference" );

			Guid queueEntryId = DBHelpers.AddQueueEntry( agentInfo, Guid.Empty, Guid.Empty, Purpose.HL7LockedEncExport );

			using ( agentInfo.CreateDBClient() )
			{
				QueueEntryCollection queueEntries = new QueueEntryCollection( agentInfo, queueEntryId );
				if ( queueEntries.Count > 0 )
					queueEntry = queueEntries[0];

				RunAgent();
			}

			Assert.That( queueEntry.State, Is.EqualTo( QueueEntryState.State.Discarded.ToString() ) );
		}
	}
}
