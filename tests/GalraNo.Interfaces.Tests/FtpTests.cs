using System;
using System.IO;
using System.Net;
using System.Reflection;
using System.Threading;
using GalraNo.Interfaces.Common.FTP;
using GalraNo.Interfaces.FTPClient;
using GalraNo.Interfaces.FTPServer;
using Xunit;

namespace GalraNo.Interfaces.Tests
{
    /// <summary>
    /// Against the local FTP server of ftp-setup.sh (vsftpd on 127.0.0.1:2121, user ftptest, folder inbox).
    /// </summary>
    public class FtpTests : IDisposable
    {
        private const string User = "ftptest";
        private const string Password = "ftptest";
        private readonly string remote = "ftp://127.0.0.1:2121/inbox/";
        private readonly string work = Path.Combine(Path.GetTempPath(), "ifx-ftp-" + Guid.NewGuid().ToString("N"));

        public FtpTests()
        {
            Directory.CreateDirectory(Path.Combine(work, "in"));
            Directory.CreateDirectory(Path.Combine(work, "out"));
        }

        public void Dispose()
        {
            Directory.Delete(work, true);
        }

        [Fact]
        public void Upload_then_download_moves_the_file_both_ways()
        {
            string name = "rt" + Guid.NewGuid().ToString("N") + ".txt";
            string local = Path.Combine(work, "in", name);
            File.WriteAllText(local, "MSH|^~\\&|round trip");
            FtpClientBll client = new FtpClientBll(User, Password, remote, Path.Combine(work, "out"));

            Assert.True(client.Upload(local));
            Assert.False(File.Exists(local));
            Assert.Contains(name, client.GetFileList());

            Assert.True(client.Download(name));
            Assert.Equal("MSH|^~\\&|round trip", File.ReadAllText(Path.Combine(work, "out", name)));
            Assert.DoesNotContain(name, client.GetFileList());
        }

        [Fact]
        public void Download_refuses_a_name_outside_the_output_folder_and_a_missing_folder_throws()
        {
            FtpClientBll client = new FtpClientBll(User, Password, remote, Path.Combine(work, "out"));
            Assert.False(client.Download("..\\escape.txt"));

            FtpClientBll missing = new FtpClientBll(User, Password, "ftp://127.0.0.1:2121/nosuchfolder/", work);
            Assert.Throws<WebException>(() => missing.GetFileList());
        }

        [Fact]
        public void Upload_agent_sends_the_files_dropped_in_its_input_folder()
        {
            string name = "agent" + Guid.NewGuid().ToString("N") + ".txt";
            FTPOptions options = new FTPOptions
            {
                AgentName = "Lab upload", FtpType = FtpType.Upload, UID = User, Password = Password,
                FtpRemotePath = remote, FtpInputFilePath = Path.Combine(work, "in"), FtpOutputFilePath = Path.Combine(work, "out"),
                FtpPollingInterval = 1
            };
            FtpClient agent = new FtpClient(options);
            FtpEventArgs uploaded = null;
            ManualResetEvent done = new ManualResetEvent(false);
            agent.RaiseFtpEvent += (sender, e) => { if (e.Status == "Uploaded") { uploaded = e; done.Set(); } };
            File.WriteAllText(Path.Combine(work, "in", name), "ORU");

            Thread thread = new Thread(agent.Start) { IsBackground = true };
            thread.Start();
            try
            {
                Assert.True(done.WaitOne(20000));
            }
            finally
            {
                agent.Stop();
                thread.Join(5000);
            }

            Assert.Equal("Lab upload", uploaded.Agent);
            Assert.Equal(0, uploaded.Count);
            Assert.False(File.Exists(Path.Combine(work, "in", name)));
            FtpClientBll check = new FtpClientBll(User, Password, remote, Path.Combine(work, "out"));
            Assert.True(check.Download(name));
            Assert.Equal("ORU", File.ReadAllText(Path.Combine(work, "out", name)));
        }
    }
}
