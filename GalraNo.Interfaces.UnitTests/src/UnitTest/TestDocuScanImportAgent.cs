/*
 * NUnit fixture that stands in for the transport layer, so a business logic agent can be run
 * without a real connection. The test builds the agent through a non-public factory method,
 * passing the fixture itself as the transport. It then raises the connect, receive and disconnect
 * events in turn with a canned pipe-delimited message. Before each test, setup calls
 * DBHelpers.RemovePatient; after each test, teardown disposes the agent info and its log writer.
 * The scenario runs only against SQL Server, and it expects one success and an empty holding tank.
 */
using System;
using System.Diagnostics;
using System.Reflection;

using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Core.RosettaAPI.Rosetta_OpenUI;
using GalraNo.Core.RosettaAPI.Rosetta_OpenUI.Rosetta_MessageHolderClasses;

using NUnit.Framework;

using GalraNo.Data;
using GalraNo.Data.Globals;
using GalraNo.Data.Procedure;
using GalraNo.Data.SMO;
using GalraNo.Data.Tables;
using GalraNo.Data.Views;

using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Messaging;
using GalraNo.Interfaces.RosettaMgr;

using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTest
{
	[TestFixture]
	public class TestDocuScanImportAgent : ITransportProvider
	{
		private string message;
		private AgentInfo agentInfo;
		/// <summary>
		/// Machine name, passed to DBHelpers.RemovePatient before each test.
		/// </summary>
		private string lastName = System.Environment.MachineName;
		private LogWriter defaultLogger;

		private string dtl = "GalraNo.Interfaces.DTL.DocuScanImport";
		private string bll = "GalraNo.Interfaces.BusinessLogicLayer.DocuScanCDTImport";

		public TestDocuScanImportAgent()
		{
			if (!Logger.Logging)
			{
				ExceptionHandler.ShowGUI = false;
				defaultLogger = new TextLogWriter("TestDocuScanImportAgent", "TestDocuScanImportAgent.txt");
				Logger.StartLogging(defaultLogger);

				Helpers.SetLogLevel();
			}
		}

		private void RunAgent()
		{
			// The lookup needs the exact static non-public signature (string, string,
			// ITransportProvider, AgentInfo); if that signature changes, mi is null and the Invoke
			// call throws.
			MethodInfo mi = typeof(AgentFactory).GetMethod("CreateAgent", BindingFlags.Static | BindingFlags.NonPublic, null, new Type[] { typeof(string), typeof(string), typeof(ITransportProvider), typeof(AgentInfo) }, null);
			IBusinessLogicLayer agent = (IBusinessLogicLayer)mi.Invoke(null, new object[] { bll, dtl, this, agentInfo });

			// Events reach the agent only if it has subscribed before SendMessage runs; with no
			// subscribers SendMessage does nothing.
			agent.Start();
			SendMessage();
			agent.Stop();
		}

		#region ITransportProvider Members

		public bool SupportsAck
		{
			get { return true; }
		}

		public void Start()
		{
			// agentInfo must already be assigned, because the agent may call this during its own
			// Start.
			agentInfo.Trace("Start()");
		}

		public void Stop()
		{
			agentInfo.Trace("Stop()");
		}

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

		public event EventHandler<ProviderEventArgs> OnReceive;

		public event EventHandler<ConnectEventArgs> OnConnect;

		public event EventHandler<ConnectEventArgs> OnDisconnect;

		/// <summary>
		/// Sends a message to the subscribed event handlers.
		/// </summary>
		private void SendMessage()
		{
			if (OnConnect != null)
			{
				OnConnect(this, null);
			}
			if (OnReceive != null)
			{
				// The message must be set before this point, or Replace throws on null.
				message = message.Replace("<LastName>", Helpers.LastName);
				message = Helpers.InjectGuids(message);
				OnReceive(this, new ProviderEventArgs(message, ""));
			}
			if (OnDisconnect != null)
			{
				OnDisconnect(this, null);
			}
		}

		#endregion

		[SetUp]
		public void Init()
		{
			DBHelpers.RemovePatient(lastName);
		}

		[TearDown]
		public void TearDown()
		{
			// The null check covers tests that never assigned agentInfo.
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
			Logger.StopLogging(120000);
		}

		[Test]
		public void Run_DocuScanImport()
		{
			bool banner = false;
			agentInfo = Helpers.InitExistingAgent("UnitTests_DocuScan_Import");

			Helpers.SetPrimaryMatchId(agentInfo);

			// The client is opened only to read its DBType, and using disposes it right after.
			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				if (dbClient.DBType == DatabaseType.SqlServer)
				{
					banner = true;
                }
            }

			if (banner)
			{
				// Options are set before RunAgent, so the agent is created with them in place.
				agentInfo.Options["Handle_Dot_In_Diagnosis_Code"] = "Add";
				agentInfo.Options["Add_Charges_to_holding_tank"] = "Yes";

				message = "14|         150|Intrf_UnitTests_1234|Intrf_UnitTests_1234|ext0010|CODE|99261|2|R|L||6221|61610|6290|6269|tester_060304_1112AM||1";
				RunAgent();
				Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
				Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);			
			}
		}

	}
}
