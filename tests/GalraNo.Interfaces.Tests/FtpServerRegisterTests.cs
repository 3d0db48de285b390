using System;
using System.Collections.Generic;
using System.Reflection;
using System.Threading;
using GalraNo.Interfaces.Common.FTP;
using GalraNo.Interfaces.Common.Remoting.Client;
using GalraNo.Interfaces.FTPServer;
using Xunit;

namespace GalraNo.Interfaces.Tests
{
    /// <summary>
    /// The FTP service's remoting object (245) as a console uses it: the console registers its callback object, and each
    /// finished transfer of the service's agents (FtpClientManager) reaches that console.
    /// </summary>
    public class FtpServerRegisterTests
    {
        private class ConsoleHandler : IClientEventHandler
        {
            public readonly List<object> Updates = new List<object>();

            public void UpdateAgentSummary(object update)
            {
                lock (Updates)
                    Updates.Add(update);
            }

            public void ServiceClosing(bool initiatedByUser)
            {
            }
        }

        // A console that registers again (reconnecting without leaving first) gets each finished transfer once.
        [Fact]
        public void AConsoleRegisteredTwiceGetsEachFinishedTransferOnce()
        {
            var server = new FTPServerCommunication();
            var console = new ConsoleHandler();
            try
            {
                server.Register(console);
                server.Register(console);

                // The service's agent manager is internal to the service; its agents report a finished transfer here.
                Type manager = typeof(FTPServerCommunication).Assembly.GetType("GalraNo.Interfaces.FTPServer.FtpClientManager");
                object instance = manager.GetProperty("Instance", BindingFlags.Static | BindingFlags.Public).GetValue(null, null);
                manager.GetMethod("FileTransferFinished", BindingFlags.Instance | BindingFlags.NonPublic)
                    .Invoke(instance, new object[] { this, new FtpEventArgs("Lab upload 45", "a.txt", "Uploaded", 1, "20260101") });

                // The service hands updates on from its own thread: wait for the first, then a while for a second.
                for (int waited = 0; waited < 10000 && console.Updates.Count == 0; waited += 100)
                    Thread.Sleep(100);
                Thread.Sleep(1000);
                lock (console.Updates)
                    Assert.Single(console.Updates);
            }
            finally
            {
                server.UnRegister();
            }
        }
    }
}
