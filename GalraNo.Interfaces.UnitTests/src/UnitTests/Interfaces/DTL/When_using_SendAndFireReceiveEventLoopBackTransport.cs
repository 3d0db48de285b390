/*
 * Tests that SendAndFireReceiveEventLoopBackTransport hands whatever is passed to Send back
 * through its own OnReceive event. setupContext subscribes a handler that stores e.message before
 * act sends "data".
 */
using System;
using GalraNo.Interfaces.DTL;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.TransportLayer;

using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    public class When_using_SendAndFireReceiveEventLoopBackTransport : AgentBasedTestContext<SendAndFireReceiveEventLoopBackTransport>
    {
        public override void setupContext()
        {
            base.setupContext();

            sut = new SendAndFireReceiveEventLoopBackTransport();
            sut.OnReceive += new EventHandler<ProviderEventArgs>(sut_OnReceive);
        }

        private void sut_OnReceive(object sender, ProviderEventArgs e)
        {
            message = e.message;
        }

        public override void act()
        {
            sut.Send("data");
        }

        [Test]
        public void Should_loopback_data_through_OnReceive_event()
        {
            message.ShouldBeEqualTo("data");
        }

        /// <summary>
        /// Stays null unless OnReceive fires, so a transport that never raises the event fails the
        /// assertion.
        /// </summary>
        string message;
    }
}
