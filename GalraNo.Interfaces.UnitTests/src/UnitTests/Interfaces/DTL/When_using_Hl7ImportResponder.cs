/*
 * Checks Hl7ImportResponder.SendResponse in a context-style test: setupContext builds the agent,
 * mocks and inputs, act makes one SendResponse call, and each test checks one outcome. The
 * transport is a Rhino Mocks mock that expects a SupportsAck read and a Send of any string. The
 * queue updater is a lambda that only records that it ran. The inputs are a parsed TSK message, a
 * new queue entry in Received state, an empty response iREM and a Content-purpose iREM.
 */
using System;
using GalraNo.Core.Configuration;
using GalraNo.Core.Extensions;
using GalraNo.Core.Xml;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using Rhino.Mocks;
using Dravonix.Symphonia3;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class When_using_Hl7ImportResponder : TestContext<Hl7ImportResponder>
    {
        AgentInfo agentInfo;

        QueueEntry queueEntry;
        EZiREM responseIrem;
        string responseMessage;
        string messageEvent;
        EZiREM iREM;
        Symphonia symphonia;
        IMessageElement symphoniaMessage;
        /// <summary>
        /// Passed to SendResponse as the state to report; it starts as Received.
        /// </summary>
        QueueEntryState.State state = QueueEntryState.State.Received;

        /// <summary>
        /// Set only by the queueUpdater lambda, so it is true only if the responder invoked the
        /// updater.
        /// </summary>
        bool queueUpdaterWasCalled;
        Hl7ImportResponder.QueueUpdater queueUpdater;

        /// <summary>
        /// Virtual so that a derived fixture can supply a different message. It is parsed with
        /// HL7v25.pcf in setupContext, and its MSH-9 event TSK matches messageEvent.
        /// </summary>
        protected virtual string Hl7Message
        {
            get
            {
                return @"MSH|^~\&|digiChartHL7|^0001|||20050721132720|NO SECURITY|TSK|20050721132720|P|2.3||||AL|||
PID|1|00000WP63684|LastName||LastName^TSK||19500101|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20080821133055||||||
ZTK||||my task";
            }
        }

        public override void setupContext()
        {
            SetupAgentInfo();
            // queueUpdater must be assigned before the constructor call below, because its value
            // is passed in at construction. Moving this step later would hand the responder null.
            SetupQueueUpdateExpectation();
            // Expectations are recorded on the mock before the responder receives it.
            SetupTransportExpectation();
            sut = new Hl7ImportResponder(agentInfo, Mocked<ITransportProvider>(), queueUpdater);
            symphonia = new Symphonia(agentInfo, "HL7v25.pcf");
            symphoniaMessage = symphonia.SymphoniaFactory.Parse(Hl7Message);
            CreateNewQueueEntry();

            responseIrem = new EZiREM(agentInfo);
            responseMessage = "SUCCESS";
            messageEvent = "TSK";

            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("header/purpose", Purpose.Content.ToString());
        }

        private void SetupQueueUpdateExpectation()
        {
            // Ignores the entry, state and error arguments and only records that the call
            // happened.
            queueUpdater = (entry, state, error) => queueUpdaterWasCalled = true;
        }

        private void SetupTransportExpectation()
        {
            // SupportsAck returns true, so the mock reports that the transport handles
            // acknowledgements.
            Mocked<ITransportProvider>().Expect(transport => transport.SupportsAck).Return(true);
            // Accepts any string, so the test checks only that Send was called, not what was sent.
            Mocked<ITransportProvider>().Expect(transport => transport.Send(Arg<string>.Is.Anything));
        }

        private void SetupAgentInfo()
        {
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions() as IConfiguration,
                                           DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                                           AgentBehaviorInfo.DirectionEnum.Export, AgentBehaviorInfo.DTLFormatEnum.HL7, AgentBehaviorInfo.ProcessingTypeEnum.ServiceQueue);
            SetAgentOptions();
        }

        private void SetAgentOptions()
        {
            IConfiguration options = agentInfo.Options;
            options["SEND_MSH_7_FOR_CCHIT"] = new NGValue("No");
            options["HL7_MSH_Security"] = new NGValue("securityname");
            options["Interface_User_Id"] = new NGValue(0);
            options["Dump_Input"] = new NGValue("No");
            options["HL7_Message_Type_Supported"] = new NGValue(new System.Collections.Hashtable());
            // The supported-message list includes TSK, the event of the test message.
            options["HL7_Messages"] = new NGValue("{[ADTA28]}{[ADTA31]}{[ADTA01]}{[ADTA04]}{[ADTA08]}{[ADTA18]}{[ADTA40]}{[ADTA47]}{[ADTA60]}{[ADTZ01]}{[SIUS12]}{[SIUS13]}{[SIUS14]}{[SIUS15]}{[SIUS17]}{[SIUS22]}{[SIUS26]}{[DFTP03]}{[MFNM02]}{[MFNM03]}{[MFNM04]}{[MFNM05]}{[MFNZQ2]}{[MFNZQ4]}{[MFNZC1]}{[MFNZC2]}{[MFNZC3]}{[ORU]}{[RDEO11]}{[VXUV04]}{[ORUR01]}{[ORM]}{[ORU]}{[TSK]}{[QRYQ01]}".ToArrayList());
            options["Write_To_Exception_Folder"] = new NGValue("No");
            options["Skip_Message_On_Unhandled_Error"] = new NGValue("Yes");
            options["Sending_Application"] = new NGValue("UnitTest");
            options["Sending_Application_Universal_ID"] = new NGValue("");
            options["Sending_Facility"] = new NGValue("UnitTest");
            options["PRACTICE_ID_TYPE"] = new NGValue("");
            options["Receiving_Application"] = new NGValue("UnitTest");
            options["Receiving_Application_Universal_ID"] = new NGValue("");
            options["Receiving_Facility"] = new NGValue("UnitTest");
            options["Receiving_Facility_Universal_ID"] = new NGValue("");
            // Tells the agent to read the practice ID from MSH SendingFacility/ID, which is
            // "^0001" in the test message.
            options["Practice_Id_Location"] = new NGValue("{[MSH/SendingFacility/ID]}");
            options["Processing_Id"] = new NGValue("{[P]}");
            options["HL7_Version"] = new NGValue("2.5");
            // Both acknowledgement types are set to DoNotSend.
            options["ACCEPT_ACK_TYPE"] = new NGValue("DoNotSend");
            options["APPLICATION_ACK_TYPE"] = new NGValue("DoNotSend");
            options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = new NGValue("No");
            agentInfo.Options["Send_time_zone_info_MSH-7"] = new NGValue("No");
            agentInfo.Options["S_I_LRI_Compliant"] = new NGValue("Yes");
        }

        private void CreateNewQueueEntry()
        {
            queueEntry = new QueueEntryCollection(agentInfo).New();
            // The queue entry holds its state as the enum's string form, here "Received".
            queueEntry.State = QueueEntryState.State.Received.ToString();
            // A new random queue ID gives each run its own entry.
            queueEntry.QueueID = Guid.NewGuid();
        }

        public override void act()
        {
            // The only call under test; the test methods below read its side effects.
            sut.SendResponse(symphoniaMessage, queueEntry, responseIrem, state, responseMessage, messageEvent, iREM, symphonia);
        }

        [Test]
        public void Should_call_UpdateQueue()
        {
            // Passes only if act reached the queue updater.
            queueUpdaterWasCalled.ShouldBeTrue();
        }

        [Test]
        public void Should_send_using_transport()
        {
            // Fails unless SupportsAck was read and Send was called during act.
            Mocked<ITransportProvider>().VerifyAllExpectations();
        }
    }
}
