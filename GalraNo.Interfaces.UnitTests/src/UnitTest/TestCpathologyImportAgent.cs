/*
 * Drives the pathology import business-logic agent end to end by acting as its transport provider.
 * A test fills the shared message field, stamps it with a random external id and name-based
 * values, sets extroInfo to the message kind, and calls RunAgent. RunAgent creates the agent
 * through AgentFactory's non-public CreateAgent, starts it, raises connect, receive and disconnect
 * through this fixture's events, and stops it. The ADT run must come before the DFT run, because
 * the DFT placeholders reuse the externalId that the ADT step generated. Results are checked
 * through the agent's cumulative success count and direct database queries.
 */
using System;
using System.Xml.Linq;
using System.Runtime.Remoting;
using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

using GalraNo.Data;

using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTest
{
	/// <summary>
	/// Fields such as agentInfo, message and externalId carry over between the two RunAgent calls
	/// of a test, which is how the DFT run reuses the ADT run's external id.
	/// </summary>
	[TestFixture]
	public class TestCpathologyImportAgent : ITransportProvider
	{
		/// <summary>
		/// Raw payload handed to the agent through OnReceive; the test assigns it and the modify
		/// helpers rewrite it in place.
		/// </summary>
		private string message;
		/// <summary>
		/// Passed as the second ProviderEventArgs argument; the test sets it to the message kind,
		/// "ADT" or "DFT", before each run.
		/// </summary>
		private string extroInfo = string.Empty;
		/// <summary>
		/// Assigned by the test before RunAgent and cleared in TearDown; Start, Stop and RunAgent
		/// all dereference it.
		/// </summary>
		private AgentInfo agentInfo;
		private LogWriter defaultLogger;
        /// <summary>
        /// Machine name that Init uses to remove leftover patients; it is distinct from
        /// Helpers.LastName, which the messages use.
        /// </summary>
        private string lastName = System.Environment.MachineName;
		/// <summary>
		/// Empty until modifyADTMessage generates it; RunAgent and modifyDFTMessage both read it
		/// afterwards.
		/// </summary>
		private string externalId = string.Empty;
		
		#region ITransportProvider Members

		/// <summary>
		/// Backing delegates that SendMessage invokes directly; each is null while nothing is
		/// subscribed.
		/// </summary>
		private event EventHandler<ProviderEventArgs> OnReceiveEvent;
		private event EventHandler<ConnectEventArgs> OnConnectEvent;
		private event EventHandler<ConnectEventArgs> OnDisconnectEvent;

        public event EventHandler<ProviderEventArgs> OnReceive
        {
            add
            {
                EventHandler<ProviderEventArgs> handler;
                // Lock-free subscribe: take a snapshot, build the combined delegate, and publish
                // it only if the field still holds the snapshot. If another thread changed the
                // field meanwhile, CompareExchange returns the newer value and the loop retries
                // with it.
                EventHandler<ProviderEventArgs> oldHandler = OnReceiveEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ProviderEventArgs> newHandler = (EventHandler<ProviderEventArgs>)System.Delegate.Combine(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ProviderEventArgs>>(ref OnReceiveEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
            remove
            {
                EventHandler<ProviderEventArgs> handler;
                // Same retry loop as add, but with Delegate.Remove; removing a handler that was
                // never added leaves the list unchanged.
                EventHandler<ProviderEventArgs> oldHandler = OnReceiveEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ProviderEventArgs> newHandler = (EventHandler<ProviderEventArgs>)System.Delegate.Remove(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ProviderEventArgs>>(ref OnReceiveEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
        }

        /// <summary>
        /// Connect and disconnect accessors use the same compare-and-swap loop as OnReceive.
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnConnect
        {
            add
            {
                EventHandler<ConnectEventArgs> handler;
                EventHandler<ConnectEventArgs> oldHandler = OnConnectEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ConnectEventArgs> newHandler = (EventHandler<ConnectEventArgs>)System.Delegate.Combine(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ConnectEventArgs>>(ref OnConnectEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
            remove
            {
                EventHandler<ConnectEventArgs> handler;
                EventHandler<ConnectEventArgs> oldHandler = OnConnectEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ConnectEventArgs> newHandler = (EventHandler<ConnectEventArgs>)System.Delegate.Remove(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ConnectEventArgs>>(ref OnConnectEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
        }

        public event EventHandler<ConnectEventArgs> OnDisconnect
        {
            add
            {
                EventHandler<ConnectEventArgs> handler;
                EventHandler<ConnectEventArgs> oldHandler = OnDisconnectEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ConnectEventArgs> newHandler = (EventHandler<ConnectEventArgs>)System.Delegate.Combine(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ConnectEventArgs>>(ref OnDisconnectEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
            remove
            {
                EventHandler<ConnectEventArgs> handler;
                EventHandler<ConnectEventArgs> oldHandler = OnDisconnectEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ConnectEventArgs> newHandler = (EventHandler<ConnectEventArgs>)System.Delegate.Remove(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ConnectEventArgs>>(ref OnDisconnectEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
        }
        
        /// <summary>
        /// Always reports acknowledgement support, even though Commit does nothing here.
        /// </summary>
        public bool SupportsAck
        {
            get
            {
                return true;
            }
        }

		/// <summary>
		/// Start and Stop only trace, but they dereference agentInfo, so it must be assigned before
		/// either is called.
		/// </summary>
		public void Start()
		{
			agentInfo.Trace("Start()");
		}

		public void Stop()
		{
			agentInfo.Trace("Stop()");
		}

		/// <summary>
		/// Outgoing data is dropped and Receive yields an empty string; messages reach the agent
		/// only through the events raised in SendMessage.
		/// </summary>
		public void Send(string message)
		{
		}

		public string Receive()
		{
			return "";
		}

		public void Commit()
		{
		}

		#endregion

		/// <summary>
		/// Type names handed to CreateAgent as its first two arguments, with the business logic
		/// name first.
		/// </summary>
		private string dtl = "GalraNo.Interfaces.DTL.CpathologyImport";
		private string bll = "GalraNo.Interfaces.BusinessLogicLayer.CDTImport";

		public TestCpathologyImportAgent()
		{
			// Logging is process-wide, so only the first fixture constructed while logging is off
			// installs its text log writer; later fixtures reuse whatever logger is active.
			if (!Logger.Logging)
			{
				ExceptionHandler.ShowGUI = false;
				defaultLogger = new TextLogWriter("TestCpathologyImportAgent", "TestCpathologyImportAgent.txt");
				Logger.StartLogging(defaultLogger);
				Helpers.SetLogLevel();
			}
		}

		#region Helpers
		private void RunAgent()
		{
			// CreateAgent is non-public and static, so it is reached through reflection with an
			// exact parameter signature. If that signature changes, GetMethod returns null and the
			// Invoke call throws NullReferenceException.
			System.Reflection.MethodInfo agentInfoMethFinish = typeof(AgentFactory).GetMethod("CreateAgent",
				System.Reflection.BindingFlags.NonPublic |
				System.Reflection.BindingFlags.Static,
				null,
				new Type[] { typeof(string),
								typeof(string),
								typeof(ITransportProvider),
								typeof(AgentInfo)},
				null);
			// The fixture passes itself as the transport, so the agent's handlers are whatever it
			// attaches to this fixture's events.
			IBusinessLogicLayer agent =
				(IBusinessLogicLayer)agentInfoMethFinish.Invoke(null, new Object[] { bll, dtl, this, agentInfo });

			agent.Start();

			// patient maybe added
			// clean the person_xref if patient is not found
			Guid personId = DBHelpers.getPersonId(externalId);
            // Removes a cross-reference whose person row no longer exists, leaving the external id
            // unmapped before the message is sent.
            if (personId != System.Guid.Empty)
			{ 
				// check whether patient exists
				if (DBHelpers.GetPerson(personId, agentInfo) == null)
				{
					DBHelpers.DeletePersonXref(agentInfo, externalId);
				}
			}
			
			// Raised after Start and before Stop, so handlers the agent attaches during Start see
			// the events.
			SendMessage();
			agent.Stop();
		}

		private void SendMessage()
		{
			// Each event is raised only when it has subscribers; connect and disconnect pass null
			// event args.
			if (OnConnectEvent != null)
			{
				OnConnectEvent(this, null);
			}

			if (OnReceiveEvent != null)
			{
				OnReceiveEvent(this, new ProviderEventArgs(message, extroInfo));
			}

			if (OnDisconnectEvent != null)
			{
				OnDisconnectEvent(this, null);
			}
		}

		private void modifyDFTMessage()
		{
			// Must run after modifyADTMessage, because the DFT line reuses the externalId
			// generated there so both runs refer to the same external id.
			message = message.Replace("<LastName>", Helpers.LastName);
			// Every <NewGuid> occurrence in the line receives the same fresh value.
			message = message.Replace("<NewGuid>", Guid.NewGuid().ToString());
			message = message.Replace("<ExternalId>", externalId);
		}

		private void modifyADTMessage()
		{
			// Picks a random id from 1 to 999 and zero-pads it; for example 42 becomes
			// "0000000000042", exactly 13 characters for the 13-wide field at offset 13.
			Random rnd = new Random();
			int i = rnd.Next(1, 1000);
			externalId = i.ToString("0000000000000");
			// Hyphens are stripped, and the last three characters of the result feed the 11-wide
			// fields, so the name needs at least three characters or Substring throws.
			string name = Helpers.LastName.Replace("-", "");
			// Fixed-column edits are applied in ascending offset order, and each value is padded
			// to its field width. A value longer than its width is not cut, which lengthens the
			// string and shifts every later offset.
			message = this.replaceName(message, 13, 13, externalId);
			message = this.replaceName(message, 26, 28, string.Format("{0},JOANNA", name));
			message = this.replaceName(message, 195, 11, string.Format("{0}-37-7465", name.Substring(name.Length - 3)));
			message = this.replaceName(message, 222, 28, string.Format("{0},HAROLD", name));
			message = this.replaceName(message, 342, 11, string.Format("{0}-74-5773", name.Substring(name.Length - 3)));
			message = this.replaceName(message, 696, 37, string.Format("{0},HAROLD", name));
			message = this.replaceName(message, 775, 11, string.Format("{0}-74-5773", name.Substring(name.Length - 3)));
		}

		/// <summary>
		/// Splices name, left-aligned and space-padded, over fieldLength characters at start.
		/// Widths 11, 13 and 28 pad to their own size, and any other width pads to 37. For example,
		/// start 13, width 13 and "42" yields "42" plus eleven spaces. Throws if start plus
		/// fieldLength exceeds the input length.
		/// </summary>
		private string replaceName(string input, int start, int fieldLength, string name)
		{
			string output = string.Empty;
			string preString = input.Substring(0, start);
			string postString = input.Substring(start + fieldLength);
			if (fieldLength == 11)
			{
				output = preString + string.Format("{0, -11}", name) + postString;
			}
			else if (fieldLength == 13)
			{
				output = preString + string.Format("{0, -13}", name) + postString;
			}
			else if (fieldLength == 28)
			{
				output = preString + string.Format("{0, -28}", name) + postString;
			}
			else
			{
				output = preString + string.Format("{0, -37}", name) + postString;
			}
			return output;
		}
		#endregion
		/// <summary>
		/// Before every test, removes patients keyed by the machine name.
		/// </summary>
		[SetUp]
		public void Init()
		{
			DBHelpers.RemovePatient(this.lastName);
		}

		[TearDown]
		public void TearDown()
		{
			// Disposes the agent info and its log writer, then nulls the field so the next test
			// must initialise its own.
			if (agentInfo != null)
			{
				agentInfo.Dispose();
				agentInfo.LogWriter.Dispose();
				agentInfo = null;
			}
		}

		[TestFixtureTearDown]
		public void ExitTestSuite()
		{
			// Runs once after every test in the fixture has finished and stops the process-wide
			// logger.
			Logger.StopLogging(120000);
		}

		#region Test Cases

		/// <summary>
		/// Imports an ADT record and then a DFT charge line for the same external id, using one
		/// agentInfo, so SuccessCount must read 1 and then 2. It finally checks that the first
		/// encounter row's cob1 columns match the default cob1 person payer row.
		/// </summary>
		[Test]
		[Category("HostnameLengthSensitive")]
		public void Run_PathologyImport()
		{
			agentInfo = Helpers.InitExistingAgent("UnitTests_Pathology_Import");
			// These options apply to both runs; the DFT run adds Add_Charges_to_holding_tank on
			// top of them.
			agentInfo.Options["Practice_Id"] = new NGValue("0002");
			agentInfo.Options["Update_Person"] = new NGValue("Yes");
			// Fixed-width record whose columns modifyADTMessage overwrites at hard-coded offsets,
			// so any edit to this literal must keep those offsets aligned.
			message = @"S0531100273  0004896777   BLANK,JOANNA                123 OAKLEAF WAY                                   FORT MILL         SC20708    (803)555-0100F19640410IP INPATIENT ADMISSION              M3NC514-34-74852006032120060323BLACK,HAROLD                4200 ELMGROVE PL                                  FORT MILL         SC29908    (803)555-0101383-74-577319700808UNEMPLOYED          UNEMPLOYED                                                                                        XX99999                 664.11V27.0             27421 20060327243112BCBS OUT OF STATE PPO            P O BOX 35                                        DURHAM            NC27702    MSJ100077369        1000010          BLACK,HAROLD                         SPOUSE OF POLICYHO PAR NOT REQ    19700808383-74-5773                                                                                                                                                                                                                                                                                                                                                                                                                                                                                                          DEL W 2 DEG LACERAT              DELIVER                                                                                            ROWE,C JEFFREY                                                                                                                                                                                                         SPOUSE             ";
			modifyADTMessage();
			extroInfo = "ADT";
			RunAgent();
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

			// test add charges that will update person_xref
			agentInfo.Options["Add_Charges_to_holding_tank"] = new NGValue("Yes");
			// Pipe-delimited line whose placeholders modifyDFTMessage fills; the literal begins
			// and ends with a newline.
			message = @"
S|<NewGuid>|<ExternalId>|<LastName>|JOANNA|20120125|4470|99255|1|99255|ext0010|622.1|O|243112|MEDCOST URMC EMP|P O BOX 25307|address line 2|WINSTON SALEM|NC|27114|251270700|3440|<LastName>,JOANNA D|PATIENT IS POLICYH||19640410|955-37-7465|12|MEDCOST URMC EMP|P O BOX 25307|address line 2|WINSTON SALEM|NC|27114|251270700|3440|<LastName>,JOANNA D|PATIENT IS POLICYH||19640410|955-37-7465|285101|MEDCOST URMC EMP|P O BOX 25307|address line 2|WINSTON SALEM|NC|27114|251270700|3440|<LastName>,JOANNA D|PATIENT IS POLICYH||19640410|955-37-7465|||||||||||||||||||||||||||||
";
			modifyDFTMessage();
			extroInfo = "DFT";
			RunAgent();
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);

			// check sql result
			// the data is assumed to be loaded
			Guid personId = DBHelpers.GetPersonIdFromName("JOANNA", Helpers.LastName.Replace("-", ""));
			// The lookup uses the hyphen-stripped last name, the same form that modifyADTMessage
			// wrote into the record.
			Assert.IsTrue(!personId.Equals(System.Guid.Empty));

			// Only the first rows are compared, so an empty result table makes the indexing below
			// throw.
			SmartDataTable encounterTable = DBHelpers.GetPatientEncounterCob1s(personId);
			SmartDataTable personPayerTable = DBHelpers.GetDefCob1PersonPayer(personId);
			Assert.IsTrue(encounterTable[0]["cob1_insured_person_id"].ToString().Equals(personPayerTable[0]["person_id"].ToString()));
			Assert.IsTrue(encounterTable[0]["cob1_payer_id"].ToString().Equals(personPayerTable[0]["payer_id"].ToString()));
			Assert.IsTrue(encounterTable[0]["cob1_person_payer_id"].ToString().Equals(personPayerTable[0]["person_payer_id"].ToString()));
		}

		#endregion
	}
}
