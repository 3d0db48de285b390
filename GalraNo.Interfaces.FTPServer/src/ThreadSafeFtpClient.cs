/*
 * Thin wrapper over one FtpClient that forwards Start, Stop, IsRunning and Dispose. It re-raises
 * the client's transfer events with itself as sender, which is how FtpClientManager receives them.
 */
using System;

namespace GalraNo.Interfaces.FTPServer
{
    using Common.FTP;

    [Serializable]
    public class ThreadSafeFtpClient: IDisposable
    {
        private readonly FtpClient ftpClient;
        public event EventHandler<FtpEventArgs> RaiseThreadSafeFtpClientEvent;

        public ThreadSafeFtpClient(FTPOptions clientConfig)
        {
            ftpClient = new FtpClient(clientConfig);
            // Subscribed once here for the wrapper's lifetime.
            ftpClient.RaiseFtpEvent += FtpClientRaiseFtpEvent;
        }

        public void Start()
        {
            // Blocks in the client's polling loop until Stop is called or a failure occurs.
            ftpClient.Start();
        }

        private void FtpClientRaiseFtpEvent(object sender, FtpEventArgs e)
        {
            if (RaiseThreadSafeFtpClientEvent != null)
                RaiseThreadSafeFtpClientEvent(this, e);
        }

        public void Stop()
        {
            ftpClient.Stop();
        }

        public bool IsRunning
        {
            get { return ftpClient.IsRunning; }
        }

        public void Dispose()
        {
            if (ftpClient != null)
                ftpClient.Dispose();
        }
    }
}
