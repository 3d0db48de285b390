/*
 * Runs one FTP agent, configured by one FTPOptions, as a blocking polling loop on the caller's
 * thread. Each pass either uploads every top-level file in the input directory or downloads every
 * file listed by the FtpClientBll, then sleeps for the polling interval. Stop ends the loop after
 * the current pass and sleep. Progress and errors for each file are reported through
 * RaiseFtpEvent. Failures are contained per file so the loop keeps polling, with an extra
 * polling-interval wait after each failed file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.Remoting;
using System.Threading;

namespace GalraNo.Interfaces.FTPServer
{
    using Common.FTP;
    using Core.Logging;
    using FTPClient;

    [Serializable]
    public class FtpClient: IDisposable
    {
        // ReSharper disable InconsistentNaming
        private readonly FTPOptions ftpClientConfig;
        // ReSharper restore InconsistentNaming

        private FtpClientBll ftpClientBll;
        /// <summary>
        /// Raised once per successfully transferred file and once per failure; ThreadSafeFtpClient
        /// relays it up to FtpClientManager.
        /// </summary>
        public event EventHandler<FtpEventArgs> RaiseFtpEvent;
        /// <summary>
        /// Static, so listing remote files is serialized across every FtpClient in the process,
        /// that is, across all agents; the transfers themselves are not locked.
        /// </summary>
        private static readonly object GetServerFilesLock = new object();

        /// <summary>
        /// Loop flag read by Start on its polling thread and cleared by Stop from another thread.
        /// </summary>
        public bool IsRunning { get; set; }

        public FtpClient(FTPOptions agentInfo)
        {
            ftpClientConfig = agentInfo;
        }

        public void Stop()
        {
            // Start checks the flag only between passes, so the loop ends after the running pass
            // and its sleep finish.
            IsRunning = false;
            // Releases the FtpClientBll; a later Start builds a new one through
            // CreateFtpBlInstance.
            Dispose();
        }

        public void Start()
        {
            Logger.Trace("FtpClient.Start() : entered");
            try
            {
                IsRunning = true;
                // A new FtpClientBll is built on each Start call from the agent's credentials and
                // paths.
                CreateFtpBlInstance();
                
                while (IsRunning)
                {
                    // An FtpType other than Upload or Download performs no transfer, and the loop
                    // only sleeps.
                    switch (ftpClientConfig.FtpType)
                    {
                        case FtpType.Upload:
                            Upload();
                            break;
                        case FtpType.Download:
                            Download();
                            break;
                    }

                    // FtpPollingInterval is in seconds; for example, a value of 30 sleeps 30000 ms
                    // between passes.
                    WaitForFtpPollingInterval();
                }

            }
            catch (RemotingException e)
            {
                // A remoting failure stops the agent without rethrowing, so its thread simply
                // ends.
                Stop();
                Logger.Trace("Agent :" + ftpClientConfig.AgentName + " ::Exception in FtpClient.Start() :" + e.Message);
            }
            catch (Exception e)
            {
                // Any other failure reaching here is reported, logged and rethrown wrapped, which
                // ends this agent's loop. Upload and Download catch their own failures.
                // FtpClientManager's thread entry point catches the rethrown exception.
                if (RaiseFtpEvent != null)
                    RaiseFtpEvent(this,
                        new FtpEventArgs(ftpClientConfig.AgentName, "Error:", e.Message, 0, DateTime.Now.ToString()));
                Logger.Trace("Agent :" + ftpClientConfig.AgentName + " ::Exception in FtpClient.Start() :" + e.Message);
                throw new Exception("Agent :" + ftpClientConfig.AgentName + " ::Exception in FtpClient.Start() :" + e.Message);
            }
        }

        private void CreateFtpBlInstance()
        {
            ftpClientBll = new FtpClientBll(ftpClientConfig.UID, ftpClientConfig.Password,
                ftpClientConfig.FtpRemotePath, ftpClientConfig.FtpOutputFilePath);
        }

        private void Download()
        {
            try
            {
                // A failure while listing remote files skips the whole pass and is reported as one
                // event; no files are attempted.
                var downloadFileList = GetDownloadFileList();
                DownloadAllFiles(downloadFileList);
            }
            catch (Exception e)
            {
                if (RaiseFtpEvent != null)
                    RaiseFtpEvent(this,
                        new FtpEventArgs(ftpClientConfig.AgentName, "", e.Message, 0, DateTime.Now.ToString()));
            }
        }

        private void DownloadAllFiles(IList<string> downloadFileList)
        {
            // A null or empty listing ends the pass without raising any event.
            if (downloadFileList == null || downloadFileList.Count == 0)
                return;

            // The counter lives for one pass and is passed by ref, so each success reports the
            // running total. For example, with three files where the second fails, the events
            // carry counts 1, then 0 for the failure, then 2.
            var numberOfFilesDownloaded = 0;
            foreach (var file in downloadFileList)
                DownloadFile(file, ref numberOfFilesDownloaded);
        }

        private void DownloadFile(string file, ref int numberOfFilesDownloaded)
        {
            try
            {
                Logger.Trace("Downloading: " + file);
                // A false result counts as neither success nor failure: no event is raised and the
                // counter is unchanged.
                if (ftpClientBll.Download(file))
                {
                    ++numberOfFilesDownloaded;
                    if (RaiseFtpEvent != null)
                        RaiseFtpEvent(this,
                            new FtpEventArgs(ftpClientConfig.AgentName, file, "Downloaded",
                                numberOfFilesDownloaded, DateTime.Now.ToString()));
                    Logger.Trace("Downloaded: " + file);
                }
            }
            catch (IOException ioException)
            {
                Logger.Trace("Error Downloading " + file + " in FtpClient.Start():: " +
                             ioException.Message);
                if (RaiseFtpEvent != null)
                    RaiseFtpEvent(this,
                        new FtpEventArgs(ftpClientConfig.AgentName, file, ioException.Message,
                            0, DateTime.Now.ToString()));
                // After a failed file the agent waits a full polling interval before trying the
                // next file in the list, so several failures in one pass add up to several
                // intervals of delay.
                WaitForFtpPollingInterval();
            }
            catch (WebException webException)
            {
                Logger.Trace("Error Downloading " + file + " in FtpClient.Start():: " +
                             webException.Message);
                if (RaiseFtpEvent != null)
                    RaiseFtpEvent(this,
                        new FtpEventArgs(ftpClientConfig.AgentName, file, webException.Message, 0,
                            DateTime.Now.ToString()));

                WaitForFtpPollingInterval();
            }
            catch (Exception exception)
            {
                Logger.Trace("Error Downloading " + file + " in FtpClient.Start():: " +
                             exception.Message);
                if (RaiseFtpEvent != null)
                    RaiseFtpEvent(this,
                        new FtpEventArgs(ftpClientConfig.AgentName, file, exception.Message, 0,
                            DateTime.Now.ToString()));

                WaitForFtpPollingInterval();
            }
        }

        private void WaitForFtpPollingInterval()
        {
            // ReSharper disable once PossibleLossOfFraction
            var timeInMs = Convert.ToInt32(ftpClientConfig.FtpPollingInterval) * 1000;
            Thread.Sleep(timeInMs); // timeout after "FtpPollingInterval" seconds
        }

        private List<string> GetDownloadFileList()
        {
            List<string> fileList;
            // Guarded by the static lock shared by all agents.
            lock (GetServerFilesLock)
            {
                fileList = ftpClientBll.GetFileList();
            }
            return fileList;
        }

        private void Upload()
        {
            try
            {
                // Only the top-level files of FtpInputFilePath are taken. A missing directory
                // throws, which Upload reports as one event, and the pass ends.
                var localFileList = GetlocalFileList(ftpClientConfig.FtpInputFilePath);
                UploadAllFiles(localFileList);
            }
            catch (Exception e)
            {
                if (RaiseFtpEvent != null)
                    RaiseFtpEvent(this,
                        new FtpEventArgs(ftpClientConfig.AgentName, "Error:", e.Message, 0, DateTime.Now.ToString()));
            }
        }

        private void UploadAllFiles(IList<string> localFileList)
        {
            if (localFileList == null || localFileList.Count == 0)
                return;

            Logger.Trace("Upload Process Initialized");
            var uploadedFileCount = 0;
            foreach (var filename in localFileList)
                UploadFile(filename, ref uploadedFileCount);
            Logger.Trace("Uploaded Process Exitted.");
        }

        private void UploadFile(string filename, ref int uploadedFileCount)
        {
            try
            {
                Logger.Trace("Uploading " + filename);
                // As with downloads, a false result from Upload raises no event.
                if (ftpClientBll.Upload(filename))
                {
                    if (RaiseFtpEvent != null)
                        RaiseFtpEvent(this,
                            new FtpEventArgs(ftpClientConfig.AgentName, filename, "Uploaded",
                                uploadedFileCount++, DateTime.Now.ToString()));
                }
                Logger.Trace("Finished Uploading " + filename);
            }
            catch (IOException ioException)
            {
                Logger.Trace("Error in Uploading " + filename + " in FtpClient.Start():: " +
                             ioException.Message);
                if (RaiseFtpEvent != null)
                    RaiseFtpEvent(this,
                        new FtpEventArgs(ftpClientConfig.AgentName, filename, ioException.Message, 0,
                            DateTime.Now.ToString()));
                // Same per-file back-off as for downloads: the next file is tried only after
                // another polling interval.
                WaitForFtpPollingInterval();
            }
            catch (WebException webException)
            {
                Logger.Trace("Error in Uploading " + filename + " in FtpClient.Start():: " +
                             webException.Message);
                if (RaiseFtpEvent != null)
                    RaiseFtpEvent(this,
                        new FtpEventArgs(ftpClientConfig.AgentName, filename, webException.Message, 0,
                            DateTime.Now.ToString()));

                WaitForFtpPollingInterval();
            }
            catch (Exception exception)
            {
                Logger.Trace("Error in Uploading " + filename + " in FtpClient.Start():: " +
                             exception.Message);
                if (RaiseFtpEvent != null)
                    RaiseFtpEvent(this,
                        new FtpEventArgs(ftpClientConfig.AgentName, filename, exception.Message, 0,
                            DateTime.Now.ToString()));

                WaitForFtpPollingInterval();
            }
        }

        private static List<string> GetlocalFileList(string dirPath)
        {
            var dirInfo = new DirectoryInfo(dirPath);
            // DirectoryInfo.GetFiles without arguments lists only the top directory, and full
            // paths are returned, so FtpClientBll.Upload receives absolute names.
            return dirInfo.GetFiles()
                .Select(fileInfo => fileInfo.FullName)
                .ToList();
        }

        public void Dispose()
        {
            // The field stays null until Start has run CreateFtpBlInstance, so disposing a client
            // that was never started does nothing.
            if (ftpClientBll != null)
                ftpClientBll.Dispose();
        }
    }
}
