/*
 * Tests that DtlImportWrapper turns raw text into a parsed iREM message and response. The
 * wrapper's factory builds TestDtlImporter from a transport. The importer subscribes to that
 * transport's OnReceive. For each received string it builds a message whose root holds that string
 * and a response whose root holds "response", then raises OnMessageParsed. Transform("data") is
 * expected to return those event args.
 */
using System;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Hie.TestFramework;

using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    public class When_using_DtlImportWrapper : AgentBasedTestContext<DtlImportWrapper>
    {
        public override void setupContext()
        {
            base.setupContext();

            sut = new DtlImportWrapper(transportProvider => {
                return new TestDtlImporter(transportProvider);
            });
        }

        public override void act()
        {
            result = sut.Transform("data");
        }

        [Test]
        public void Should_return_mapped_iREM_message()
        {
            result.message.GetNodeValue("/iREM").ShouldBeEqualTo("data");
        }

        [Test]
        public void Should_return_mapped_iREM_response()
        {
            result.response.GetNodeValue("/iREM").ShouldBeEqualTo("response");
        }

        private class TestDtlImporter : IImporter
        {
            public TestDtlImporter(ITransportProvider transportProvider)
            {
                // Start and Stop are empty here, so this subscription is all that links the
                // importer to the transport.
                transportProvider.OnReceive += new EventHandler<ProviderEventArgs>(transportProvider_OnReceive);
            }

            private void transportProvider_OnReceive(object sender, ProviderEventArgs e)
            {
                var message = new EZiREM();
                // Copies the received text into the root element, which is what the first test
                // reads back.
                message.SetNodeValue("/iREM", e.message);

                var response = new EZiREM();
                response.SetNodeValue("/iREM", "response");

                OnMessageParsed(this, new MessageParsedEventArgs(message, response));
            }

            public void Start()
            {
            }

            public void Stop()
            {
            }

            public event EventHandler<MessageParsedEventArgs> OnMessageParsed;
        }

        private MessageParsedEventArgs result;
    }
}
