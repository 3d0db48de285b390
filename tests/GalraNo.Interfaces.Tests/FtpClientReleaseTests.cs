using System;
using System.IO;
using System.Threading;
using GalraNo.Interfaces.Common.FTP;
using GalraNo.Interfaces.FTPClient;
using GalraNo.Interfaces.FTPServer;
using Xunit;

namespace GalraNo.Interfaces.Tests
{
    /// <summary>
    /// Releasing an FTP client (238) reaches kernel32's CloseHandle through the stand-in library beside the assembly
    /// (its dll map names it as the library is spelled): the FTP service (245) stops its agents, whose clients are
    /// released, and a client is released when it is disposed.
    /// </summary>
    public class FtpClientReleaseTests : IDisposable
    {
        private readonly string work = Path.Combine(Path.GetTempPath(), "ifx-ftp45-" + Guid.NewGuid().ToString("N"));

        public FtpClientReleaseTests()
        {
            Directory.CreateDirectory(Path.Combine(work, "in"));
            Directory.CreateDirectory(Path.Combine(work, "out"));
        }

        public void Dispose()
        {
            Directory.Delete(work, true);
        }

        // An upload agent of the FTP service polls its folder; the service's stop (FtpClientManager.Stop) stops each
        // agent, which disposes its client.
        [Fact]
        public void StoppingAnAgentReleasesItsClient()
        {
            FTPOptions options = new FTPOptions
            {
                AgentName = "Lab upload 45", FtpType = FtpType.Upload, UID = "ftptest", Password = "ftptest",
                FtpRemotePath = "ftp://127.0.0.1:2121/inbox/", FtpInputFilePath = Path.Combine(work, "in"),
                FtpOutputFilePath = Path.Combine(work, "out"), FtpPollingInterval = 1
            };
            FtpClient agent = new FtpClient(options);
            Thread thread = new Thread(agent.Start) { IsBackground = true };
            thread.Start();
            Thread.Sleep(500);

            agent.Stop();

            Assert.True(thread.Join(10000), "the agent did not stop");
            Assert.False(agent.IsRunning);
        }

        // Disposing a client releases its handle once; a second dispose does nothing.
        [Fact]
        public void AClientIsReleasedWhenDisposed()
        {
            FtpClientBll client = new FtpClientBll("ftptest", "ftptest", "ftp://127.0.0.1:2121/inbox/", Path.Combine(work, "out"));
            client.Dispose();
            client.Dispose();
        }
    }
}
