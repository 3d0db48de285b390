/*
 * Runs one HL7 import through the shared When_using_Hl7Import fixture with a message-parsed
 * handler that throws MessageRejectException, then checks what reaches the responder and the agent
 * metrics. SetupMocks makes the mocked parser fill in the iREM it is given, and makes the mocked
 * responder copy its SendResponse arguments into sendResponseArgs. Each test then reads one
 * position of that array. If SendResponse is never called, the array stays null and those tests
 * fail with NullReferenceException rather than an assertion.
 */
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class When_FireMessagedParsedEventHandler_throws_HoldingTankException : When_using_Hl7Import
    {
        /// <summary>
        /// Arguments of the captured SendResponse call, in parameter order: index 3 is the queue
        /// entry state, index 4 the error text and index 5 a string that must be empty.
        /// </summary>
        private object[] sendResponseArgs;
        /// <summary>
        /// The EZiREM that the import passed to ParseToIRem; the parser callback writes into this
        /// same object.
        /// </summary>
        private EZiREM iremBuilt;

        protected override void sut_OnMessageParsed(object sender, MessageParsedEventArgs e)
        {
            // This text is the value Should_call_SendResponse_with_exceptions_message expects at
            // argument index 4.
            throw new HoldingTankException("Holding Tank!");
        }

        protected override void SetupMocks()
        {
            var parser =  Mocked<IHl7MessageParser>();

            // Both ParseToIRem arguments must be non-null for this expectation to match.
            parser.Expect(p => p.ParseToIRem(Arg<Dravonix.Symphonia3.IMessageElement>.Is.NotNull, Arg<EZiREM>.Is.NotNull))
                .WhenCalled(a =>
                                {
                                    // Arguments[1] is ParseToIRem's second parameter, the EZiREM
                                    // to fill. It is written in place, so the caller sees the
                                    // change on its own instance.
                                    iremBuilt = (EZiREM) ((object[]) a.Arguments)[1];
                                    iremBuilt.SetNodeValue("header/purpose", Purpose.BillAccount.ToString());
                                });

            // Index 2 uses Is.Anything, so a null iREM in the response still matches; indexes 6
            // and 7 must be non-null.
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
                    "MSH|^~\\&|digiChartHL7|^0001|||20050721132720|NO SECURITY|TSK|20050721132720|P|2.3||||AL|||\r\n"+
                    "PID|1|00000WP63684|LastName||LastName^TSK||19500101|M\r\n" +
                    "PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20080821133055||||||\r\n" +
                    "ZTK||||my task";
                return message;
            }
        }

        [Test]
        public void Should_use_Hl7ImportResponder()
        {
            // Fails if no SendResponse call matched the argument constraints set up above.
            Mocked<IHl7ImportResponder>().VerifyAllExpectations();
        }

        [Test]
        public void Should_call_SendResponse_with_HoldingTank_QueueEntryStatus()
        {
            // Expects a HoldingTankException from the handler to map to the HoldingTank queue
            // state.
            sendResponseArgs[3].As<QueueEntryState.State>().ShouldBeEqualTo(QueueEntryState.State.HoldingTank);
        }

        [Test]
        public void Should_call_SendResponse_with_exceptions_message()
        {
            sendResponseArgs[4].As<string>().ShouldBeEqualTo("Holding Tank!");
        }

        [Test]
        public void Should_call_SendResponse_with_blank_responseMessage()
        {
            sendResponseArgs[5].As<string>().ShouldBeEqualTo(string.Empty);
        }

        [Test]
        public void Should_set_failure_instrumentation()
        {
            // The handler's HoldingTankException counts as one failure. HoldingTankCount stays 0
            // even though argument 3 carries the HoldingTank state.
            AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(1);
            AgentInfo.AgentMetrics.SuccessCount.ShouldBeEqualTo(0);
            AgentInfo.AgentMetrics.HoldingTankCount.ShouldBeEqualTo(0);
        }
    }
}
