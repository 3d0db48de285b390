/*
 * Stands in for the transport, the queue notifier and the business-logic interface around an
 * immunization query agent, so the outgoing HL7 query and the canned reply stay in memory. Each
 * test adds a person, an immunization query queue entry and an external cross-reference to the
 * database, and sets the canned RSP^K11 reply text. RunAgent then builds the agent by reflection,
 * with this fixture as both its notifier and its transport, starts it, raises the queue events and
 * stops it. Send captures the query and puts the query's message control ID into the reply;
 * Receive returns that reply. The tests parse the captured query, then check the queue entry's
 * stored internal response and the agent metrics.
 */
#region Namespace

using System;
using System.Linq;
using System.Reflection;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Contracts.VaccinationQuery;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using Dravonix.Symphonia3;

#endregion

namespace GalraNo.Interfaces.UnitTests
{
    [TestFixture]
    public class TestImmunizationQueryInterfaceAgent : ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        /// <summary>
        /// Created by InitializeAgent in each test and disposed in TearDown; every database helper
        /// and parser below needs it.
        /// </summary>
        private AgentInfo agentInfo;
        /// <summary>
        /// First entry loaded for the queue id that the test adds; the agent gets it through
        /// OnQueueEntryAvailable, and the test reads its State and InternalRsp afterwards.
        /// </summary>
        private QueueEntry queueEntry;
        /// <summary>
        /// Parser built from the PCF file; both Send and the assertions depend on it, so
        /// InitializeAgent must run before RunAgent.
        /// </summary>
        protected DTL.Symphonia symphonia;
        private IBusinessLogicLayer agent;
        /// <summary>
        /// Reply text built by Send and returned by Receive; null until Send has run.
        /// </summary>
        private string response;

        [SetUp]
        public void Init()
        {
            // Both tests add a person under this shared last name, so any patient left under it is
            // removed before each test starts.
            DBHelpers.RemovePatient(Helpers.LastName);
        }

        [TearDown]
        public void TearDown()
        {
            // Null when InitializeAgent never ran or teardown already happened; the log writer is
            // disposed on its own, and the field is cleared so the next test cannot reuse a
            // disposed instance.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }

        public TestImmunizationQueryInterfaceAgent()
        {
            // Turns the exception handler's GUI off only when logging is off; otherwise the
            // setting is left as it is.
            if (!Logger.Logging)
            {
                ExceptionHandler.ShowGUI = false;
            }
        }

        /// <summary>
        /// Last outbound message handed to Send; the tests parse it after the run to check the
        /// query fields.
        /// </summary>
        private string q11Message { get; set; }

        /// <summary>
        /// Format string whose only placeholder, {0} in the MSA segment, Send fills in; any other
        /// brace in the text would make string.Format throw.
        /// </summary>
        private string k11Message { get; set; }

        #region ProviderInfo Interface Members

        public void Commit()
        {
        }

        public string Receive()
        {
            // Returns whatever the most recent Send built, so the reply always echoes the last
            // query sent.
            return response;
        }

        /// <summary>
        /// The query is parsed to read MSH's message control ID, which is then put into the reply;
        /// for an ID of 42 the MSA line becomes "MSA|AA|42".
        /// </summary>
        public void Send(string message)
        {
            q11Message = message;
            var message25 = symphonia.SymphoniaFactory.Parse(q11Message);
            var msh = message25.GetElementAt("MSH");
            var messageId = msh.GetElementAt("MessageControlID").Value;
            response = string.Format(k11Message, messageId);
        }

        public void Start()
        {
        }

        public void Stop()
        {
        }

        public bool SupportsAck
        {
            get { return true; }
        }

        #endregion

        #region IQueueEntryNotifier Members

        /// <summary>
        /// The agent attaches its handlers to these events; OnReceive is not raised anywhere in
        /// this fixture.
        /// </summary>
        public event EventHandler<EventArgs> OnBatchComplete;
        public event EventHandler<ConnectEventArgs> OnConnect;
        public event EventHandler<ProviderEventArgs> OnReceive;
        public event EventHandler<ConnectEventArgs> OnDisconnect;
        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;

        /// <summary>
        /// Builds the agent by reflection from the business-logic and DTL type names, passing this
        /// fixture as both notifier and transport. The lookup needs the exact five-parameter
        /// signature; if it finds nothing, method is null and the Invoke call throws.
        /// </summary>
        private void RunAgent()
        {
            // Ugly but necessary (AgentFactory currently doesn't provide a CreateCustomAgent method).
            var method = typeof(AgentFactory).GetMethod("CreateAgent",
                        BindingFlags.NonPublic | BindingFlags.Static, null,
                        new[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(ITransportProvider), typeof(AgentInfo) },
                        null);

            agent = (IBusinessLogicLayer)method.Invoke(null, new object[] { "GalraNo.Interfaces.BusinessLogicLayer.CDTExport", "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport", this, this, agentInfo });
            // SendMessage raises only events that have subscribers, so it runs after Start, and
            // Stop runs once the events have been handled.
            agent.Start();

            SendMessage();

            agent.Stop();
        }

        /// <summary>
        /// Raises the events in a fixed order: connect, disconnect, then the queue entry and batch
        /// completion; connect and disconnect pass null event args.
        /// </summary>
        private void SendMessage()
        {
            if (OnConnect != null)
            {
                OnConnect(this, null);
            }

            if (OnDisconnect != null)
            {
                OnDisconnect(this, null);
            }

            if (OnQueueEntryAvailable != null)
            {
                OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
                // Raised only inside the queue-entry branch, right after the single entry has been
                // delivered.
                OnBatchComplete(this, new EventArgs());
            }
        }

        #endregion

        /// <summary>
        /// Virtual so a derived fixture can use another PCF file; InitializeAgent passes its result
        /// to the parser.
        /// </summary>
        public virtual string GetPcfFileName()
        {
            return "HL7v25.pcf";
        }

        /// <summary>
        /// agentInfo comes first because the default options, the parser and the URL setup all take
        /// it.
        /// </summary>
        private void InitializeAgent()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_Immunization_Order_Web_Service_Export_Agent");
            Helpers.SetUpDefaultOptionForImmunizationQueryTest(agentInfo);
            symphonia = new DTL.Symphonia(agentInfo, GetPcfFileName());
            DBHelpers.SetUpImmunizationUrl(agentInfo, "UnitTests_Immunization_Order_Web_Service_Export_Agent");
        }

        [Test]
        public void Should_Send_Q11_And_Receive_K11_With_Vaccines()
        {
            InitializeAgent();
            var personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Should_Send_Q11_And_Receive_K11_With_Vaccines");
            // Both Guid arguments are empty; the parameters XML carries user id 0 and active mode.
            var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, Purpose.Purpose_Immunization_Query,
                                                        Guid.Empty, string.Format(@"<parameters><userid>{0}</userid><mode>active</mode></parameters>", "0"));

            var queue = new QueueEntryCollection(agentInfo, queueEntryId);
            // If the query finds nothing, queueEntry keeps whatever an earlier test left, because
            // the field is never reset.
            if (queue.Count > 0)
            {
                queueEntry = queue[0];
            }
            // Joins the last name, "IS" and a fixed suffix; with a last name of "Doe" it gives
            // "DoeISTestImmunizationQuery", which the query's patient list must carry.
            var externlId = string.Format("{0}IS{1}", Helpers.LastName, "TestImmunizationQuery");
            DBHelpers.AddPersonXref(agentInfo, personId, externlId);

            // Canned reply with several RXA vaccine segments; Send fills in the MSA placeholder.
            k11Message = "MSH|^~\\&|MYIIS|MyStateIIS||MYEHR|20091130||RSP^K11^RSP_K11|7731029|P|2.5.1|||||||||Z32^CDCPHINVS\r" +
                         "MSA|AA|{0}\r" +
                         "QAK|37374859|OK| Z34^Request Immunization History^CDCPHINVS\r" +
                         "QPD| Z34^Request Immunization History^CDCPHINVS |37374859|123456^^^MYEHR^LR|Child^Bobbie^Q^^^^L|Que^Suzy^^^^^M|20050512|M|10 East Main St^^Myfaircity^GA^^^L\r" +
                         "PID|1||64^^^^LR||Sweet^Arthur^H^^^^L|Que^Suzy^^^^^M|20010201|M|||234 Farragut Avenue^^Chicago^IL^60634\r" +
                         "PD1||||||||||||N|20091130\r" +
                         "NK1|1|Child^Suzy^^^^^L|MTH^Mother^HL70063||||||||||||||||||||||||||||||223456^^^MYEHR^LR|\r" +
                         "PV1||R|||||||||||||||||ext123|V03^20091130||||||||||||||||||||||||20091130|\r" +
                         "IN1|1|1|2|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101||||ROBERSON^MARY^G|SPS|19211012|RT 1 BOX 423^^DUNLAP^TN ^37327|||||||||||||||||413303807B|||||||F||||||1419^5\r" +
                         "ORC|RE||142324567^YOUR_EHR|||||||^Shotgiver^Fred||Cortez^Orderwriter^Sally^^^^^^^^^^^^^^^^^^MD\r" +
                         "RXA|0|1|20050725||03^MMR^CVX|0.500|ML^^ISO+||^New Immunization Record^NIP001|Cortez^Orderwriter^Sally|0601^^^0601&7442&PHIS^^^^^795 Horsham Road^^Horsham^PA^19044^USA^C||||lot234|\r" +
                         "RXR|SC^^HL70162\r" +
                         "ORC|RE||987286499^QueensClinic|||||||||Cortez^Jones^Lisa^^^^^^NYA|\r" +
                         "RXA|0|1|20100105||21^Varicella^CVX|999|||00^New Immunization Record^NIP001||^^^0601|||| |||||CP|D\r" +
                         "ORC|RE||987286524^QueensClinic|||||||||Cortez^Jones^Lisa^^^^^^NYA|\r" +
                         "RXA|0|1|20100501||03^MMR^CVX|999|||00^New Immunization Record^NIP001||^^^0601||||W2348796456|20130731|MSD^Merck^MVX|||CP|D\r" +
                         "OBX|1|CE|64994-7^ vaccine fund pgm elig cat^LN|1|V02^VFC eligible-Medicaid^HL70064||||||F|||20121011|\r" +
                         "ORC|RE||987286524^QueensClinic|||||||||Cortez^Jones^Lisa^^^^^^NYA|\r" +
                         "RXA|0|1|20100105||03^MMR^CVX|999|||00^New Immunization Record^NIP001||^^^0601||||W2348796456|20130731|MSD^Merck^MVX|||CP|A\r" +
                         "OBX|1|CE|64994-7^ vaccine fund pgm elig cat^LN|1|V02^VFC eligible-Medicaid^HL70064||||||F|||20121011|\r";

            // Runs the whole agent cycle synchronously; q11Message and response are set during
            // this call.
            this.RunAgent();

            // Re-parses the query the agent sent, so the assertions check what actually went out.
            var message25 = symphonia.SymphoniaFactory.Parse(q11Message);
            var message25_msh = message25.GetElementAt("MSH");
            var message25_pdq = message25.GetElementAt("QPD_Q11");
            var message25_rcp = message25.GetElementAt("RCP");

            // Query
            Assert.IsTrue(message25_msh.GetElementAt("MessageType").GetEncodedValue().Equals("QBP^Q11^QBP_Q11"), string.Format("Expect message type is {0}, but actual message type is {1}", "QBP^Q11^QBP_Q11", message25_msh.GetElementAt("MessageType").GetEncodedValue()));
            Assert.IsTrue(message25_pdq.GetElementAt("PatientList[0]/ID").Value.Equals(externlId), string.Format("Expect patient external id to be '{0}', actual external id is '{1}'.", externlId, message25_pdq.GetElementAt("PatientList[0]/ID").Value));
            Assert.IsTrue(message25_pdq.GetElementAt("PatientName/Surname").Value.Equals(Helpers.LastName), string.Format("Expect patient last name to be {0}, actual last name is {1}.", Helpers.LastName, message25_pdq.GetElementAt("PatientName/Surname").Value));
            Assert.IsTrue(message25_pdq.GetElementAt("PatientName/FirstName").Value.Equals("Should_Send_Q11_And_Receive_K11_With_Vaccines"), string.Format("Expect patient first name to be {0}, actual first name is {1}.", "Should_Send_Q11_And_Receive_K11_With_Vaccines", message25_pdq.GetElementAt("PatientName/FirstName").Value));
            // The request quantity must be exactly "3".
            Assert.IsTrue(message25_rcp.GetElementAt("QuantityLimitedRequest/Quantity").Value.Equals("3"));

            // Results
            var expectedVaccineCount = DBHelpers.GetCountfromImportedImmunizations(personId.ToString());

            // The agent's result is stored as XML in the queue entry's InternalRsp; Enum.Parse
            // throws if responseType is not a ResponseType name.
            var k11 = new EZiREM(agentInfo) { InnerXml = queueEntry.InternalRsp };
            var responseType = (ResponseType)Enum.Parse(typeof(ResponseType), k11.GetNodeValue("/iREM/ack/responseType"));
            Assert.IsTrue(responseType.Equals(ResponseType.HasVaccinations), string.Format("Expect the response type is {0}, but actual response type is {1}", ResponseType.HasVaccinations, responseType));
            var nodes = k11.GetNodes("/iREM/demoQueryResponse/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine");
            // The expected count comes from immunizations the agent imported for this person,
            // compared with the orderedVaccine nodes in the stored response.
            Assert.IsTrue(expectedVaccineCount.Equals(nodes.Count), string.Format("Expected vaccine count is {0}, but actual count is {1}", expectedVaccineCount, nodes.Count));
            // State is stored as text, so it is compared with the enum name.
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            // Exactly one success is expected, since only one queue entry was processed.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }


        [Test]
        public void Should_Send_Q11_And_Receive_K11_Without_Vaccine()
        {
            InitializeAgent();
            var personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Should_Send_Q11_And_Receive_K11_Without_Vaccine");
            // Unlike the first test, the parameters XML also carries a registry id of 0.
            var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, Purpose.Purpose_Immunization_Query,
                                                        Guid.Empty, string.Format(@"<parameters><userid>{0}</userid><registryid>{1}</registryid><mode>active</mode></parameters>", "0", "0"));

            var queue = new QueueEntryCollection(agentInfo, queueEntryId);
            if (queue.Count > 0)
            {
                queueEntry = queue[0];
            }
            var externlId = string.Format("{0}IS{1}", Helpers.LastName, "TestImmunizationQuery");
            DBHelpers.AddPersonXref(agentInfo, personId, externlId);

            // Canned reply with no RXA segments and two PID segments.
            k11Message = "MSH|^~\\&|SOME_SYSTEM|A_Clinic|MYIIS|MyStateIIS|20091105||RSP^K11^RSP_K11|37374859|P|2.5.1|||||||||Z31^CDCPHINVS\r" +
                         "MSA|AA|{0}\r" +
                         "QAK|37374859|TM\r" +
                         "QPD| Z34^Request Immunization History^CDCPHINVS |37374859|123456^^^MYEHR^MR|Child^Bobbie^Q^^^^L|Que^Suzy^^^^^M|20050512|M|10 East MainAppendix B 38HL7 Version 2.5.1 Implementation Guide: Immunization Messaging (Release 1.4)Last Updated on 8/1/2012 St^^Myfaircity^IL^^^L\r" +
                         "PID|1||654321^^^MYStateIIS^LR||August^Road^^^^^L||20050812|M\r" +
                         "NK1|1|Dad^Suzy^^^^^L|FTH^Father^HL70063||||||||||||||||||||||||||||||223456^^^MYEHR^LR\r" +
                         "NK1|1|Mom^Suzy^^^^^L|MTH^Mother^HL70063||||||||||||||||||||||||||||||323456^^^MYEHR^LR\r" +
                         "PID|2||123456^^^MYStateIIS^LR||September^Robert^^^^^L||20050912|M\r";

            this.RunAgent();

            var message25 = symphonia.SymphoniaFactory.Parse(q11Message);
            var message25_msh = message25.GetElementAt("MSH");
            var message25_pdq = message25.GetElementAt("QPD_Q11");
            var message25_rcp = message25.GetElementAt("RCP");

            // Query
            Assert.IsTrue(message25_msh.GetElementAt("MessageType").GetEncodedValue().Equals("QBP^Q11^QBP_Q11"), string.Format("Expect message type is {0}, but actual message type is {1}", "QBP^Q11^QBP_Q11", message25_msh.GetElementAt("MessageType").GetEncodedValue()));
            Assert.IsTrue(message25_pdq.GetElementAt("PatientList[0]/ID").Value.Equals(externlId), string.Format("Expect patient external id to be '{0}', actual external id is '{1}'.", externlId, message25_pdq.GetElementAt("PatientList[0]/ID").Value));
            Assert.IsTrue(message25_pdq.GetElementAt("PatientName/Surname").Value.Equals(Helpers.LastName), string.Format("Expect patient last name to be {0}, actual last name is {1}.", Helpers.LastName, message25_pdq.GetElementAt("PatientName/Surname").Value));
            Assert.IsTrue(message25_pdq.GetElementAt("PatientName/FirstName").Value.Equals("Should_Send_Q11_And_Receive_K11_Without_Vaccine"), string.Format("Expect patient first name to be {0}, actual first name is {1}.", "Should_Send_Q11_And_Receive_K11_Without_Vaccine", message25_pdq.GetElementAt("PatientName/FirstName").Value));
            Assert.IsTrue(message25_rcp.GetElementAt("QuantityLimitedRequest/Quantity").Value.Equals("3"));

            //Results
            const int actualDemosCount = 2;
            var k11 = new EZiREM(agentInfo) { InnerXml = queueEntry.InternalRsp };
            var responseType = (ResponseType)Enum.Parse(typeof(ResponseType), k11.GetNodeValue("/iREM/ack/responseType"));
            // With matched patients but no vaccine segments, the agent's response type must be
            // MatchButNoImmunization.
            Assert.IsTrue(responseType.Equals(ResponseType.MatchButNoImmunization), string.Format("Expect the response type is {0}, but actual response type is {1}", ResponseType.MatchButNoImmunization, responseType));
            // One demographic node is expected for each PID segment.
            var nodes = k11.GetNodes("/iREM/demoQueryResponse/demographics/demographic");
            Assert.IsTrue(actualDemosCount.Equals(nodes.Count), string.Format("Expected vaccine count is {0}, but actual count is {1}", actualDemosCount, nodes.Count));
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            // As in the first test, exactly one success is expected for the single queue entry.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }
    }
}
