/*
 * Checks that the import rejects an HL7 message whose type the agent does not support.
 * SetAgentOptions replaces the supported-type option with a value that does not include TSK, the
 * message type in MSH-9. Only the responder is mocked here, and its SendResponse arguments are
 * captured for the tests. Those tests expect the Error state, an error text naming TSK, an empty
 * argument 5 and one failed count.
 */
using System;
using System.Collections;
using Rhino.Mocks;
using GalraNo.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class When_Hl7_MessageType_not_acceptable : When_using_Hl7Import
    {
        private object[] sendResponseArgs;

        protected override void SetAgentOptions()
        {
            // The base options are set first. If the base also sets HL7_Message_Type_Supported,
            // the assignment below is the one that remains.
            base.SetAgentOptions();

            // The table is keyed by the agent's type, so the supported list applies to this agent
            // only.
            var messageTypes = new Hashtable();
            messageTypes[AgentInfo.Type] = "ABC|DEF";

            // The table is wrapped in NGValue before being stored under the option key.
            AgentInfo.Options["HL7_Message_Type_Supported"] = new NGValue(messageTypes);
        }

        protected override void SetupMocks()
        {
            // No parser expectation is set here. The response is expected to come from the type
            // check, as the TSK text at argument 4 shows.
            Mocked<IHl7ImportResponder>()
                .Expect(responder => responder.SendResponse(
                                         Arg<Dravonix.Symphonia3.IMessageElement>.Is.NotNull,
                                         Arg<QueueEntry>.Is.NotNull,
                                         Arg<EZiREM>.Is.Anything,
                                         Arg<QueueEntryState.State>.Is.Anything,
                                         Arg<string>.Is.NotNull,
                                         Arg<string>.Is.NotNull,
                                         Arg<EZiREM>.Is.NotNull,
                                         Arg<Symphonia>.Is.NotNull))
                .WhenCalled(a => sendResponseArgs = a.Arguments);
        }

        protected override string Hl7Message
        {
            get
            {
                const string message =
                    "MSH|^~\\&|digiChartHL7|^0001|||20050721132720|NO SECURITY|TSK|20050721132720|P|2.3||||AL|||\r\n" +
                    "PID|1|00000WP63684|LastName||LastName^TSK||19500101|M\r\n" +
                    "PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20080821133055||||||\r\n" +
                    "ZTK||||my task";
                return message;
            }
        }

        [Test]
        public void Should_use_Hl7ImportResponder()
        {
            Mocked<IHl7ImportResponder>().VerifyAllExpectations();
        }

        [Test]
        public void Should_call_SendResponse_with_Error_QueueEntryStatus()
        {
            sendResponseArgs[3].As<QueueEntryState.State>().ShouldBeEqualTo(QueueEntryState.State.Error);
        }

        [Test]
        public void Should_call_SendResponse_with_exception_responseMessage()
        {
            // TSK is the MSH-9 value of the test message, so a change to that field would change
            // this expected text.
            sendResponseArgs[4].As<string>().ShouldBeEqualTo("Message type (TSK) is NOT supported by this agent.");
        }

        [Test]
        public void Should_call_SendResponse_with_blank_messageEvent()
        {
            // Argument 5 is expected to be empty for an unsupported type as well.
            sendResponseArgs[5].As<string>().ShouldBeEqualTo(string.Empty);
        }

        [Test]
        public void Should_set_failure_instrumentation()
        {
            // An unsupported message type counts as a failure, not as a holding-tank entry.
            AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(1);
            AgentInfo.AgentMetrics.SuccessCount.ShouldBeEqualTo(0);
            AgentInfo.AgentMetrics.HoldingTankCount.ShouldBeEqualTo(0);
        }
    }
}
