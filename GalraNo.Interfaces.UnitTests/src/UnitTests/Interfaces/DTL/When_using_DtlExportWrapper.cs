/*
 * Tests that DtlExportWrapper passes an outgoing iREM to the exporter its factory builds, and that
 * Transform yields what that exporter sent on the transport. The factory receives a transport and
 * returns DtlExporterFake. act starts the wrapper, builds a message whose root value is "data" and
 * a response whose root value is "response", calls Transform, then stops the wrapper. The fake's
 * Process reads the message's root value and sends it, so the test expects "data".
 */
using System;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Hie.TestFramework;

using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    public class When_using_DtlExportWrapper : AgentBasedTestContext<DtlExportWrapper>
    {
        public override void setupContext()
        {
            base.setupContext();

            sut = new DtlExportWrapper(transport => {
                return new DtlExporterFake(transport);
            });
        }

        public override void act()
        {
            sut.Start();
            var message = new EZiREM();
            message.SetNodeValue("/iREM", "data");

            var response = new EZiREM();
            response.SetNodeValue("/iREM", "response");

            // The fake ignores the response document, so only the message's root value can reach
            // result.
            result = sut.Transform(message, response);

            sut.Stop();
        }

        [Test]
        public void Should_transform_iREM_to_message()
        {
            result.ShouldBeEqualTo("data");
        }

        private class DtlExporterFake : IExporter
        {
            /// <summary>
            /// Keeps the transport handed in by the wrapper's factory, so Process sends on that
            /// same transport.
            /// </summary>
            public DtlExporterFake(ITransportProvider transportProvider)
            {
                this.transportProvider = transportProvider;
            }

            public void Start()
            {
            }

            public void Stop()
            {
            }

            protected virtual void FireOnAckReceived(MessageExportedEventArgs e)
            {
                if (OnAckReceived != null)
                {
                    OnAckReceived(this, e);
                }
            }

            public event EventHandler<MessageExportedEventArgs> OnAckReceived;

            public void Process(EZiREM iREM, EZiREM intRsp)
            {
                // Reads the text of the root element, which act set to "data".
                var message = iREM.GetNodeValue("/iREM");
                transportProvider.Send(message);
            }

            public void BatchCompleted()
            {

            }

            private readonly ITransportProvider transportProvider;
        }

        private string result;
    }
}
