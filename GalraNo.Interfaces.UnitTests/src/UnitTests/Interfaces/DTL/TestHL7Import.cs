/*
 * Checks that HL7Import's inherited UpdateMessageQueueStatus stamps a queue entry with the active
 * person's ID. The fixture passes itself to HL7Import as the transport, so no real connection is
 * opened. Init builds a fresh inbound HL7v2 AgentInfo before each test. The test then creates a
 * new person, injects an EZiREM into a non-public base-class field, calls the non-public method
 * through reflection, and compares the IDs.
 */
using System;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using System.Reflection;
using GalraNo.Core;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestHL7Import : ITransportProvider
    {
        #region Variables
        private AgentInfo agentInfo;
        #endregion

        #region Provider implementation

        public void Start()
        {
        }

        public void Stop()
        {
        }

        public void Send(string message)
        {
        }

        public string Receive()
        {
            // An empty string means no message is ever received.
            return string.Empty;
        }

        public void Commit()
        {
        }

        public bool SupportsAck
        {
            get { return true; }
        }

        public event EventHandler<ProviderEventArgs> OnReceive;

        public event EventHandler<ConnectEventArgs> OnConnect;

        public event EventHandler<ConnectEventArgs> OnDisconnect;

        #endregion

        #region Setup and teardown
        [SetUp]
        public void Init()
        {
            // A new AgentInfo is built before every test, so settings or ActivePerson changes from
            // one test cannot carry into the next.
            this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login,
                DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Inbound, AgentBehaviorInfo.DTLFormatEnum.HL7v2, AgentBehaviorInfo.ProcessingTypeEnum.PreConfigDcf
                );
            this.agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            this.agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
        }

        [TearDown]
        public void TearDown()
        {
        }

        #endregion

        #region Tests
        [Test]
        public void Test_PersonIDInQueueEntry()
        {
            var queueEntryCollection = new QueueEntryCollection(this.agentInfo);
            var queueEntry = queueEntryCollection.New();

            // Add test person. This is done for making unit test stateless.
            var personCollection = new PersonCollection(agentInfo);
            var person = personCollection.New();
           
            // Set test person for unit test environment.
            agentInfo.ActivePerson = person;

            HL7Import target = new HL7Import(agentInfo, this);

            // BaseType is needed because iREM is declared non-public on the base class. If the
            // lookup fails, fieldInfo is null and SetValue throws.
            FieldInfo fieldInfo = target.GetType().BaseType.GetField("iREM", BindingFlags.NonPublic | BindingFlags.Instance);

            // Setting non-public member of the HL7Import base class.
            fieldInfo.SetValue(target, new EZiREM(this.agentInfo));


            // The explicit parameter-type array selects the overload taking (QueueEntry, State,
            // string).
            MethodInfo info = target.GetType().BaseType.GetMethod("UpdateMessageQueueStatus", BindingFlags.NonPublic | BindingFlags.Instance, null,
               new Type[] { typeof(QueueEntry), typeof(GalraNo.Interfaces.Common.QueueEntryState.State), typeof(string) }, null);

            info.Invoke(target, new object[] { queueEntry, QueueEntryState.State.Waiting, "Test_PersonIDInQueueEntry" });

            // The cast assumes ActivePerson holds a Person, which the test set above.
            Assert.IsTrue(queueEntry.PersonID == (agentInfo.ActivePerson as Person).PersonID);
        }
        #endregion
    }
}
