using System;
using System.Runtime.Remoting;
using RenbeTor.IWS.FileLink;
using Xunit;

namespace RenbeTor.FileLink.Tests
{
    // The add-in's handler, as the workstation's script client creates it: it makes its IPC channel
    // (the channel's properties, the binary formatters with the type filter level they take) and
    // registers it asking for a secured channel. Mono's IPC channel offers no security, so the
    // registration refuses it; the workstation's FileLink server is not reached.
    public class FileLinkChannelTests
    {
        [Fact]
        public void HandlerMakesItsChannelAndMonoRefusesToSecureIt()
        {
            var ex = Assert.Throws<RemotingException>(() => new MDWClassHandler());

            Assert.Contains("is not securable", ex.Message);
            Assert.Contains("RegisterChannel", ex.StackTrace);
        }
    }
}
