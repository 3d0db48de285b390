/*
 * Checks how the import handles a parser that throws a plain Exception. A stub makes every
 * ParseToIRem call throw, whatever its arguments. The mocked responder captures its SendResponse
 * arguments into sendResponseArgs. The tests expect the Failure state, the exception's message
 * text, an empty argument 5 and one failed count.
 */
using System;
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
    public class When_Hl7MessageParser_throws_SystemException : When_using_Hl7Import
    {
        /// <summary>
        /// SendResponse arguments by position; null until the responder mock is called.
        /// </summary>
        private object[] sendResponseArgs;

        protected override void SetupMocks()
        {
            // Argument 2 uses Is.Anything because parsing throws, so a null iREM in the response
            // must still match.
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

            // Stub is not checked by VerifyAllExpectations. The null, null arguments only name the
            // method, and IgnoreArguments makes any call match.
            Mocked<IHl7MessageParser>()
                .Stub(parser => parser.ParseToIRem(null, null))
                .IgnoreArguments()
                .Throw(new Exception("Exception!"));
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
            // The assertion is for the Failure state. That is a different value from the Error
            // state used for validation and message-type failures.
            sendResponseArgs[3].As<QueueEntryState.State>().ShouldBeEqualTo(QueueEntryState.State.Failure);
        }

        [Test]
        public void Should_call_SendResponse_with_exception_responseMessage()
        {
            // The exception's Message is forwarded unchanged as argument 4.
            sendResponseArgs[4].As<string>().ShouldBeEqualTo("Exception!");
        }

        [Test]
        public void Should_call_SendResponse_with_blank_messageEvent()
        {
            sendResponseArgs[5].As<string>().ShouldBeEqualTo(string.Empty);
        }

        [Test]
        public void Should_set_failure_instrumentation()
        {
            // A parser exception counts as one failure.
            AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(1);
            AgentInfo.AgentMetrics.SuccessCount.ShouldBeEqualTo(0);
            AgentInfo.AgentMetrics.HoldingTankCount.ShouldBeEqualTo(0);
        }
    }
}
