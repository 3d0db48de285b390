/*
 * Checks that NavTransportProvider is built from two inner transports: Send goes to the second
 * one, and a receive raised by the first one comes back out as the subject's own OnReceive.
 * setupContext creates the mocks and the subject, and act starts the subject, sends, raises a fake
 * receive and stops. Each test then asserts only what act recorded.
 */
using System;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.TransportLayer;
using Rhino.Mocks;
using NUnit.Framework;
namespace GalraNo.Interfaces.UnitTests.Interfaces.TransportLayer
{
    public class When_using_NavTransportProvider : TestContext<NavTransportProvider>
    {
        private ITransportProvider mockPollingPop3Provider;
        private ITransportProvider mockSmtpClientProvider;
        private bool onReceiveWasCalled;
        private string onReceieveData;

        public override void  setupContext()
        {
            mockPollingPop3Provider = MockRepository.GenerateMock<ITransportProvider>();
            // Registers the void Start and Stop calls on the first mock. The second mock's Send
            // expectation matches only the argument "send".
            mockPollingPop3Provider.Expect(p => p.Start());
            mockPollingPop3Provider.Expect(p => p.Stop());

            mockSmtpClientProvider = MockRepository.GenerateMock<ITransportProvider>();
            mockSmtpClientProvider.Expect(s => s.Send("send"));

            sut = new NavTransportProvider(mockPollingPop3Provider, mockSmtpClientProvider);
            sut.OnReceive += new EventHandler<ProviderEventArgs>(sut_OnReceive);
        }

        void sut_OnReceive(object sender, ProviderEventArgs e)
        {
            onReceiveWasCalled = true;
            // Saves the message so a test can compare it with the text raised on the inner mock.
            onReceieveData = e.message;
        }

        public override void act()
        {
            sut.Start();
            sut.Send("send");

            // Fires the inner mock's OnReceive with the message "rcv". sut_OnReceive sees it only
            // if the subject subscribed to the inner provider's event by this point.
            mockPollingPop3Provider.Raise(a => mockPollingPop3Provider.OnReceive += null, this, new ProviderEventArgs("rcv", ""));

            sut.Stop();
        }



        [Test]
        public void Should_use_inner_SmtpProvider_for_send()
        {
            // Passes only if act called Send on the second mock with exactly "send".
            mockSmtpClientProvider.AssertWasCalled(a => a.Send("send"));
        }

        [Test]
          public void SHould_handle_inner_PollingPop3Provider_OnDataReceiveEvent()
        {
            onReceiveWasCalled.ShouldBeTrue();
            onReceieveData.ShouldBeEqualTo("rcv");
        }

    
     }
}
