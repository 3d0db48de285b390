/*
 * Drives an immunization query agent end to end by acting as its transport: the fixture implements
 * ITransportProvider and is handed to the agent, so each outbound HL7 query lands in Send and the
 * canned reply goes back through Receive. The test builds the agent through reflection, starts it
 * on a worker thread and registers a person. It then calls the agent's web endpoint through
 * VaccinationQueryProxy twice, each time with a different canned reply. After each call it checks
 * the captured query, the imported vaccines, the response and the agent's success metric. The
 * reply template must be set before a query reaches Send, and stopServiceHost runs last to stop
 * the agent and join its thread.
 */
using System;
using System.Linq;
using System.Reflection;
using System.ServiceProcess;
using System.Threading;

using GalraNo.Core;
using GalraNo.Core.Cryptography;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Contracts.VaccinationQuery;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.Proxy;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests
{
    [TestFixture]
    public class TestWCFImmunizationQueryInterfaceAgent : ITransportProvider
    {
        private AgentInfo agentInfo;
        private const int timeout = 10000;
        protected Symphonia symphonia;
        private IBusinessLogicLayer agent;
        private Thread serviceThread;

        public TestWCFImmunizationQueryInterfaceAgent()
        {
            if (!Logger.Logging)
                ExceptionHandler.ShowGUI = false;
        }

        /// <summary>
        /// Last outbound query captured by Send; the assertions parse it again after the proxy
        /// call.
        /// </summary>
        private string q11Message
        {
            get;
            set;
        }

        /// <summary>
        /// Reply template with a {0} placeholder in its MSA segment, which Send fills with the
        /// query's control id.
        /// </summary>
        private string k11Message
        {
            get;
            set;
        }

        /// <summary>
        /// Reply handed back by Receive; Send rebuilds it on every call.
        /// </summary>
        private string response;

        [SetUp]
        public void Init()
        {
            // Removing any patient with the shared test last name first keeps records from earlier
            // runs out of the vaccine and person counts.
            DBHelpers.RemovePatient(Helpers.LastName);
        }

        [TearDown]
        public void TearDown()
        {
            // Disposes the agent info and then its log writer, then clears the field so that a
            // second teardown, or one after a test that never initialized the agent, does nothing.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }

        public void Commit()
        {
        }

        public string Receive()
        {
            return response;
        }

        /// <summary>
        /// Stands in for the remote registry: parses the outgoing query, reads its MSH
        /// MessageControlID and formats it into the template, so the reply's MSA acknowledges that
        /// exact message. For example, control id 123 yields "MSA|AA|123". Because symphonia and
        /// k11Message are both used here, InitializeAgent and the template assignment must come
        /// before any query; string.Format throws ArgumentNullException on a null template.
        /// </summary>
        public void Send(string message)
        {
            q11Message = message;
            var q11 = symphonia.SymphoniaFactory.Parse(q11Message);
            var msh = q11.GetElementAt("MSH");
            var messageControlId = msh.GetElementAt("MessageControlID").Value;
            response = string.Format(k11Message, messageControlId);
        }

        public void Start()
        {
        }

        public void Stop()
        {
        }

        public event EventHandler<ConnectEventArgs> OnConnect;
        public event EventHandler<ProviderEventArgs> OnReceive;
        public event EventHandler<ConnectEventArgs> OnDisconnect;
        
        public bool SupportsAck { get { return true; } }

        private void RunAgent()
        {
            // CreateImmunizationQueryAgent is non-public, so it is located by reflection with its
            // exact four-parameter signature. If no method matches, GetMethod returns null and the
            // Invoke call throws. The business-logic and DTL types are passed as type-name
            // strings, and this fixture is passed as the transport.
            var factoryType = typeof(AgentFactory);
            var createMethodInfo = factoryType.GetMethod("CreateImmunizationQueryAgent", BindingFlags.NonPublic | BindingFlags.Static, null,
                                                        new[]
                                                                    {
                                                                        typeof (string), typeof (string), typeof (ITransportProvider),
                                                                        typeof (AgentInfo)
                                                                    }, null);

            agent =
                (IBusinessLogicLayer)createMethodInfo.Invoke(null,
                                                                new object[]
                                                                    {
                                                                        "GalraNo.Interfaces.BusinessLogicLayer.CDTExport",
                                                                        "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport",
                                                                        this,
                                                                        agentInfo
                                                                    });
            // Once the agent exists, the connect and disconnect events are raised for it.
            SendMessage();
        }

        private void SendMessage()
        {
            // Each event is raised only if it has a subscriber, with null event arguments, and
            // connect always comes before disconnect.
            if (OnConnect != null)
                OnConnect(this, null);
            if (OnDisconnect != null)
                OnDisconnect(this, null);
        }

        /// <summary>
        /// Virtual so a subclass can return another profile file; InitializeAgent reads it once
        /// when it builds the parser.
        /// </summary>
        public virtual string GetPcfFileName()
        {
            return "HL7v25.pcf";
        }

        /// <summary>
        /// Loads an existing agent configuration by name, applies the default query options, builds
        /// the Symphonia parser from the profile file, then stores the immunization URL. Send
        /// depends on the parser, so this must run before any query.
        /// </summary>
        private void InitializeAgent()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_Immunization_Order_Web_Service_Export_Agent");
            Helpers.SetUpDefaultOptionForImmunizationQueryTest(agentInfo);
            symphonia = new Symphonia(agentInfo, GetPcfFileName());
            DBHelpers.SetUpImmunizationUrl(agentInfo, "UnitTests_Immunization_Order_Web_Service_Export_Agent");
        }

        [Ignore]
        public void Should_Send_Request_And_Receive_Response()
        {
            InitializeAgent();
            RunAgent();

            // The agent's Start runs on its own thread so the test can continue; stopServiceHost
            // later stops the agent and joins this thread.
            serviceThread = new Thread(startServiceHost);
            serviceThread.Start();
            Guid personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Should_Send_Request_And_Receive_Response");
            string externalId = string.Format("{0}IS{1}", Helpers.LastName, "TestImmunizationQuery");
            DBHelpers.AddPersonXref(agentInfo, personId, externalId);
            // Polls the database for the endpoint: one read, then up to five more reads 20 seconds
            // apart. The test therefore waits at most 100 seconds before using whatever value it
            // has.
            int retryTimes = 5;
            var endpoint = DBHelpers.GetEndpoint("UnitTests_Immunization_Order_Web_Service_Export_Agent");
            while (string.IsNullOrEmpty(endpoint) && retryTimes != 0)
            {
                retryTimes--;
                Thread.Sleep(20000);
                endpoint = DBHelpers.GetEndpoint("UnitTests_Immunization_Order_Web_Service_Export_Agent");
            }

            // The first reply acknowledges the query and carries four RXA segments, which is where
            // the expected count of four imported vaccines below comes from.
            k11Message =
               "MSH|^~\\&|MYIIS|MyStateIIS||MYEHR|20091130||RSP^K11^RSP_K11|7731029|P|2.5.1|||||||||Z32^CDCPHINVS\r" +
                "MSA|AA|{0}\r" +
                "QAK|37374859|OK| Z34^Request Immunization History^CDCPHINVS\r" +
                "QPD| Z34^Request Immunization History^CDCPHINVS |37374859|123456^^^MYEHR^LR|Child^Bobbie^Q^^^^L|Que^Suzy^^^^^M|20050512|M|10 East Main St^^Myfaircity^GA^^^L\r" +
                "PID|1||64^^^^LR||Sweet^Arthur^H^^^^L|Que^Suzy^^^^^M|20010201|M|||234 Farragut Avenue^^Chicago^IL^60634\r" +
                 "PD1||||||||||||N|20091130\r" +
                 "NK1|1|Child^Suzy^^^^^L|MTH^Mother^HL70063||||||||||||||||||||||||||||||223456^^^MYEHR^LR|\r" +
                 "PV1||R|||||||||||||||||ext123|V03^20091130||||||||||||||||||||||||20091130|\r" +
                 "IN1|1|1|2|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101||||SAMPLE^JANE^G|SPS|19211012|RT 1 BOX 100^^SAMPLETOWN^TN ^37000|||||||||||||||||999999999A|||||||F||||||1419^5\r" +
                 "ORC|RE||142324567^YOUR_EHR|||||||^Shotgiver^Fred||Cortez^Orderwriter^Sally^^^^^^^^^^^^^^^^^^MD\r" +
                "RXA|0|1|20050725||03^MMR^CVX|0.500|ML^^ISO+||^New Immunization Record^NIP001|Cortez^Orderwriter^Sally|0601^^^0601&7442&PHIS^^^^^100 Sample Road^^Sampletown^PA^19000^USA^C||||lot234|\r" +
                "RXR|SC^^HL70162\r" +
                "ORC|RE||987286499^QueensClinic|||||||||Cortez^Jones^Lisa^^^^^^NYA|\r" +
                "RXA|0|1|20100105||21^Varicella^CVX|999|||00^New Immunization Record^NIP001||^^^0601|||| |||||CP|D\r" +
                "ORC|RE||987286524^QueensClinic|||||||||Cortez^Jones^Lisa^^^^^^NYA|\r" +
                "RXA|0|1|20100501||03^MMR^CVX|999|||00^New Immunization Record^NIP001||^^^0601||||W2348796456|20130731|MSD^Merck^MVX|||CP|D\r" +
                "OBX|1|CE|64994-7^ vaccine fund pgm elig cat^LN|1|V02^VFC eligible-Medicaid^HL70064||||||F|||20121011|\r" +
                "ORC|RE||987286524^QueensClinic|||||||||Cortez^Jones^Lisa^^^^^^NYA|\r" +
                "RXA|0|1|20100105||03^MMR^CVX|999|||00^New Immunization Record^NIP001||^^^0601||||W2348796456|20130731|MSD^Merck^MVX|||CP|A\r" +
                "OBX|1|CE|64994-7^ vaccine fund pgm elig cat^LN|1|V02^VFC eligible-Medicaid^HL70064||||||F|||20121011|\r"; 
            VaccinationQueryProxy proxy = null;
            QueryResponse response = null;
            // A failed call aborts the proxy instead of closing it, and the test goes on. The
            // response then stays null, which skips the two response-dependent assertions below.
            try
            {
                proxy = new VaccinationQueryProxy(endpoint);
                QueryRequest request = CreateQueryRequest();
                request.Person = new PersonDto();
                request.EnterpriseId = "00001";
                request.PracticeId = "0001";
                request.Person.PersonID = personId;
                request.Person.ExternalID = externalId;
                request.UserId = Convert.ToInt32(0);
                request.AppIdentifier = AppIdentifier;
                response = proxy.QueryPatient(request);
                proxy.Close();
            }
            catch (Exception)
            {
                if (proxy != null)
                {
                    proxy.Abort();
                }
            }
            // Parses the query the agent sent, which Send captured during the call, to check what
            // the agent built from the request.
            var q11Symphonia = symphonia.SymphoniaFactory.Parse(q11Message);
            var msh = q11Symphonia.GetElementAt("MSH");
            var qpd = q11Symphonia.GetElementAt("QPD_Q11");
            var rcp = q11Symphonia.GetElementAt("RCP");
            Assert.IsTrue(msh.GetElementAt("MessageType").GetEncodedValue().Equals("QBP^Q11^QBP_Q11"), string.Format("Expect message type is {0}, but actual message type is {1}", "QBP^Q11^QBP_Q11", msh.GetElementAt("MessageType").GetEncodedValue()));
            // The expected id is the shared last name followed by "IS" and
            // "TestImmunizationQuery", the same value stored as the person's cross-reference.
            Assert.IsTrue(qpd.GetElementAt("PatientList[0]/ID").Value.Equals(externalId), string.Format("Expect patient external id to be '{0}', actual external id is '{1}'.", externalId, qpd.GetElementAt("PatientList[0]/ID").Value));
            Assert.IsTrue(qpd.GetElementAt("PatientName/Surname").Value.Equals(Helpers.LastName), string.Format("Expect patient last name to be {0}, actual last name is {1}.", Helpers.LastName, qpd.GetElementAt("PatientName/Surname").Value));
            Assert.IsTrue(qpd.GetElementAt("PatientName/FirstName").Value.Equals("Should_Send_Request_And_Receive_Response"), string.Format("Expect patient first name to be {0}, actual first name is {1}.", "Should_Send_Request_And_Receive_Response", qpd.GetElementAt("PatientName/FirstName").Value));
            // The query is expected to ask for at most three records.
            Assert.IsTrue(rcp.GetElementAt("QuantityLimitedRequest/Quantity").Value.Equals("3")); 
            
            // Verify vaccine has been saved to database
            int vaccineCount = DBHelpers.GetCountfromImportedImmunizations(personId.ToString());            
            if (response != null)
            {
                Assert.IsTrue(vaccineCount.Equals(4), string.Format("Expected vaccine count is {0}, but actual count is {1}", 4, vaccineCount));
                Assert.IsTrue(response.QueryStatus.Equals(ResponseType.Success), string.Format("Expect the response type is {0}, but actual response type is {1}", ResponseType.Success, response.QueryStatus));
            }
            
            // The success metric accumulates over both queries, so it is checked for 1 here and 2
            // after the second.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);            

            // Test with NK1+PID
            k11Message =
                "MSH|^~\\&|SOME_SYSTEM|A_Clinic|MYIIS|MyStateIIS|20091105||RSP^K11^RSP_K11|37374859|P|2.5.1|||||||||Z31^CDCPHINVS\r" +
                "MSA|AA|{0}\r" +
                "QAK|37374859|TM\r" +
                "QPD| Z34^Request Immunization History^CDCPHINVS |37374859|123456^^^MYEHR^MR|Child^Bobbie^Q^^^^L|Que^Suzy^^^^^M|20050512|M|10 East Main" +
                "Appendix B 38HL7 Version 2.5.1 Implementation Guide: Immunization Messaging (Release 1.4)Last Updated on 8/1/2012 St^^Myfaircity^IL^^^L\r" +
                "PID|1||654321^^^MYStateIIS^LR||August^Road^^^^^L||20050812|M\r" +
                "NK1|1|Dad^Suzy^^^^^L|FTH^Father^HL70063||||||||||||||||||||||||||||||223456^^^MYEHR^LR\r" +
                "NK1|1|Mom^Suzy^^^^^L|MTH^Mother^HL70063||||||||||||||||||||||||||||||323456^^^MYEHR^LR\r" +
                 "PID|2||123456^^^MYStateIIS^LR||September^Robert^^^^^L||20050912|M\r";
            try
            {
                // Repeats the first call with the same person and request values, so only the
                // canned reply differs.
                proxy = new VaccinationQueryProxy(endpoint);
                QueryRequest request = CreateQueryRequest();
                request.Person = new PersonDto();
                request.EnterpriseId = "00001";
                request.PracticeId = "0001";
                request.Person.PersonID = personId;
                request.Person.ExternalID = externalId;
                request.UserId = Convert.ToInt32(0);
                request.AppIdentifier = AppIdentifier;
                response = proxy.QueryPatient(request);
                proxy.Close();
            }
            catch (Exception)
            {
                if (proxy != null)
                {
                    proxy.Abort();
                }
            }        
           
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            if (response != null)
            {
                Assert.IsTrue(response.PersonRecords.Count() == 2);
            }

            stopServiceHost();
        }

        private QueryRequest CreateQueryRequest()
        {            
            var request = new QueryRequest();            
            return request;
        }

        /// <summary>
        /// Evaluated on every read: the current time is converted to UTC, formatted as a string and
        /// encrypted with NGRijndael under a fixed key, so each request carries a fresh value.
        /// </summary>
        private static string AppIdentifier
        {
            get
            {
                var appTime = DateTime.Now;
                return NGRijndael.Encrypt(appTime.ToUniversalTime().ToString(),
                                          "APP_KEY_PLACEHOLDER");
            }
        }

        private void startServiceHost()
        {           
            agent.Start();
        }

        private void stopServiceHost()
        {           
            agent.Stop();
            // Waits up to timeout (10000 ms) for the thread to end and aborts it if it has not. It
            // then clears the field, so a repeated call only stops the agent again.
            if (serviceThread == null)
                return;

            if (!serviceThread.Join(timeout))
                serviceThread.Abort();
            serviceThread = null;
        }
    }
}
