/*
 * Checks the import's behaviour when the parser returns an iREM that fails validation. The mocked
 * parser writes an unexpected node into the supplied EZiREM instead of raising an error. The
 * import is then expected to report Error to the mocked responder, with a validation message, and
 * to count one failure. SendResponse arguments are captured into sendResponseArgs and read by
 * position in each test.
 */
using System;
using GalraNo.Core.Xml;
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
    public class When_Hl7MessageParser_returns_invalid_iREM : When_using_Hl7Import
    {
        /// <summary>
        /// Arguments of the captured SendResponse call; stays null if the responder is never
        /// called.
        /// </summary>
        private object[] sendResponseArgs;

        protected override void SetupMocks()
        {
            // The callback writes into the caller's own EZiREM. Parsing therefore returns
            // normally, and the failure has to come from later validation of that object.
            Mocked<IHl7MessageParser>()
                .Expect(p => p.ParseToIRem(Arg<Dravonix.Symphonia3.IMessageElement>.Is.NotNull, Arg<EZiREM>.Is.NotNull))
                .WhenCalled(a =>
                            ((EZiREM)((Object[])a.Arguments)[1]).SetNodeValue("bagels/alskdfjalsjf", "crazy values"));

            // Unlike the handler-exception fixtures, argument 2 must be non-null here, so the
            // invalid iREM itself is still passed to the responder.
            Mocked<IHl7ImportResponder>()
                .Expect(responder => responder.SendResponse(
                                         Arg<Dravonix.Symphonia3.IMessageElement>.Is.NotNull,
                                         Arg<QueueEntry>.Is.NotNull,
                                         Arg<EZiREM>.Is.NotNull,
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
        public void Should_call_Hl7ImportResponder()
        {
            Mocked<IHl7ImportResponder>().VerifyAllExpectations();
        }

        [Test]
        public void Should_call_SendResponse_with_Failed_QueueEntryStatus()
        {
            // The test name says Failed, but the assertion is for the Error state; the two are
            // distinct values of QueueEntryState.State.
            sendResponseArgs[3].As<QueueEntryState.State>().ShouldBeEqualTo(QueueEntryState.State.Error);
        }

        [Test]
        public void Should_call_SendResponse_with_Xml_error_message()
        {
            // Only the start of the text is checked, so any detail after "has invalid" may differ.
            Assert.That(sendResponseArgs[4].As<string>(), Is.StringStarting("The element 'iREM' has invalid"));
        }

        [Test]
        public void Should_call_SendResponse_with_blank_messageEvent()
        {
            // Argument 5 is expected to be empty on this failure path as well.
            sendResponseArgs[5].As<string>().ShouldBeEqualTo(string.Empty);
        }

        [Test]
        public void Should_set_failure_instrumentation()
        {
            // A validation failure counts as one failure and no success.
            AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(1);
            AgentInfo.AgentMetrics.SuccessCount.ShouldBeEqualTo(0);
            AgentInfo.AgentMetrics.HoldingTankCount.ShouldBeEqualTo(0);
        }
    }
}
