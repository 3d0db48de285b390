/*
 * Periodically checks an upgrade service for newer component versions, downloads the newest
 * release's files into a local cache folder through BITS, and announces an update once a cached
 * release is complete. Each processing cycle first rescans the cache. It then asks the service for
 * versions relative to the running assembly, lists the newest release's files from its HTML
 * directory listing and queues one BITS job per file. An empty marker file is created for each
 * queued download (its name plus a .txt suffix), so later cycles skip that file; the job error
 * handlers delete these markers so the files are queued again. The BITS manager, its event
 * handlers and the job counters share one lock object.
 */
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.iFX.AutoUpgrade;
using GalraNo.iFX.Core.HtmlParser;
using GalraNo.Messaging.DataStructures;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Exceptions;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.QueueProcBaseKLib;
using GalraNo.NextMD.Webservice_Calls;
using GalraNo.service.nextagent;
using SharpBits.Base;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Reflection;
using System.Security.Cryptography;
using System.ServiceModel;
using System.Windows.Forms;
using System.Xml;

namespace GalraNo.NextMD.Plugins
{
    /// <summary>
    /// Queue processor that checks for communication services updates and downloads them using BITS
    /// </summary>
    [QueueProcessorConfigClass(typeof(MiscAutoUpdateProcessorConfig))]
    [GlobalizedName("NameAutoUpdate", typeof(MiscAutoUpdateProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedDescription("DescriptionAutoUpdate", typeof(MiscAutoUpdateProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedCategory("CategoryMisc", typeof(MiscAutoUpdateProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    public class MiscAutoUpdateProcessor : QueueProcessorBase<MiscAutoUpdateProcessorConfig>
    {
        #region Variables
        private DateTime m_LastPaymentProviderSync = new DateTime(1980, 1, 1);

        #region Bits
        /// <summary>
        /// Download folder
        /// </summary>
        private const String DownLoadDir = "bits-cache";
        /// <summary>
        /// Number of jobs the manager held at the end of the last cycle; manager_OnJobTransferred
        /// compares completedJobCount against it to decide when to rescan the cache.
        /// </summary>
        private int totalDownloadJobCount;
        private int completedJobCount;
        private BitsManager downloadManager = new BitsManager();
        /// <summary>
        /// Read from the DisableBITS setting; when true, a cycle only announces that an update
        /// exists and downloads nothing.
        /// </summary>
        private bool m_isBITSDisabled;
        #endregion

        // variables to read ProductUpgradeUri and Component names from config file.
        private string m_sProductUpgradeUri = string.Empty;
        /// <summary>
        /// Subfolder of the cache folder that holds one folder per release version, giving
        /// bits-cache/&lt;component&gt;/&lt;version&gt;.
        /// </summary>
        private string m_sComponentName = string.Empty;
        private string m_RootDownloadFolder = string.Empty;

        /// <summary>
        /// Object used to synchlock the Download manager
        /// </summary>
        private object m_DownloadManagerLock = new object();

        /// <summary>
        /// File names that must be present for an update to be complete
        /// </summary>
        private readonly string[] UpdateFiles = { "GalraNo.iFX.AutoUpgrade.App.exe", "GalraNo.iFX.AutoUpgrade.dll", 
                                                    "GalraNo.iFX.Core.SharpZipLib.dll", "GalraNoCommService.manifest", 
                                                    "GalraNoCommService.Zip", "ReleaseNotes.htm" };

        #endregion
        #region Constructor
        public MiscAutoUpdateProcessor(OdbcDataSource dsn, string instanceName)
            : base(dsn, new MiscAutoUpdateProcessorConfig(dsn, instanceName))
        {
            // The handlers take this same lock, so subscribing under it keeps the manager and its
            // handlers in step.
            lock (m_DownloadManagerLock)
            {
                downloadManager.OnJobTransferred += new EventHandler<NotificationEventArgs>(manager_OnJobTransferred);
                downloadManager.OnJobError += new EventHandler<ErrorNotificationEventArgs>(manager_OnJobError);
                downloadManager.OnInterfaceError += new EventHandler<BitsInterfaceNotificationEventArgs>(manager_OnInterfaceError);
            }

            // Get the URI from the Config xml file.
            GetAutoUpdateConfig(ref m_sProductUpgradeUri, ref m_sComponentName, ref m_isBITSDisabled);

            // The cache folder sits next to the executable. It and the component subfolder are
            // created up front because CheckNewVersion enumerates the component folder, and
            // GetDirectories throws on a missing folder.
            m_RootDownloadFolder = Path.Combine(UtilityFunctions.GetExecutableFolder(), DownLoadDir);
            if (!Directory.Exists(m_RootDownloadFolder))
                Directory.CreateDirectory(m_RootDownloadFolder);

            if (!Directory.Exists(Path.Combine(m_RootDownloadFolder, m_sComponentName)))
                Directory.CreateDirectory(Path.Combine(m_RootDownloadFolder, m_sComponentName));
        }

        #endregion

        #region Processor Methods
        /// <summary>
        /// The guts of the processors work with message lookup
        /// </summary>
        /// <returns>empty string empty means no errors</returns>
        protected override string HandleMessageProcessing()
        {
            string sError = string.Empty;
            try
            {
                this.FireEvent("Beginning Auto Update Check", enumQueueProcessorMessageType.Trace);

                // verify if any files are already downloaded and announce them.
                CheckNewVersion();

                // The running assembly's version is passed as the source version, so the service
                // reports versions relative to what is installed.
                String sSourceVersion = Assembly.GetExecutingAssembly().GetName().Version.ToString();
                AutoUpgrade client = new AutoUpgrade();
                // The transport follows the configured URI: any URI containing "https:" uses
                // HTTPS, and anything else, including an empty URI, uses HTTP.
                if (m_sProductUpgradeUri.Contains("https:"))
                    client.SetTransportToHttps();
                else
                    client.SetTransportToHttp();

                string[] filesAvailable = null;
                string[] directoryList = null;

                // gets locations for all files that are not in the current version folder
                ComponentVersionInfo[] Versions = client.GetAvailableVersions(m_sProductUpgradeUri, m_sComponentName, sSourceVersion, true);
                Array.Sort(Versions, ReverseSortByVersion);
                if (Versions.Length > 0)
                {
                    if (m_isBITSDisabled)//Bits Disabled, Display Message
                    {
                        this.FireEvent("Comm Services Update Available", enumQueueProcessorMessageType.NewUpgrade);
                    }
                    else
                    {
                        //Copy the CommSvc Update to Bits-cache folder
                        foreach (ComponentVersionInfo filesAvail in Versions)
                        {
                            string sUpgradeLocation = m_RootDownloadFolder + Path.DirectorySeparatorChar.ToString() + m_sComponentName
                                                        + Path.DirectorySeparatorChar.ToString() + filesAvail.ReleaseVersion;
                            // If the version folder already holds a .txt marker for every required
                            // update file, its downloads were queued in an earlier cycle, so
                            // nothing is queued again.
                            if (Directory.Exists(sUpgradeLocation)
                                && Array.TrueForAll(UpdateFiles, f => File.Exists(Path.Combine(sUpgradeLocation, f + ".txt"))))
                                break;
                            Logger.Info(m_LogWriter, "Downloading and installing GalraNo Communication Services update files: " + filesAvail.ReleaseVersion);

                            // Lists the release's source folder over HTTP; only the file list is
                            // handed to the download step.
                            GetAvailableFiles(filesAvail.SourcePath, ref filesAvailable, ref directoryList);

                            Logger.Info(m_LogWriter, "No. of files available for download: " + filesAvailable.Length.ToString());

                            if (filesAvailable.Length > 0)
                            {
                                client.CreateUpgradeDirectory();
                                CallBITSService(filesAvail, filesAvailable);
                            }
                            // Both paths end the loop after its first iteration, so at most one
                            // release, the newest, is handled per cycle.
                            break;
                        }

                        lock (m_DownloadManagerLock)
                        {
                            // Records the job count after queuing, so manager_OnJobTransferred can
                            // tell when every job has finished.
                            totalDownloadJobCount = downloadManager.Jobs.Count;
                        }
                    }  
                }
            }
            catch(Exception ex)
            {
                // Failures are returned to the base class as the full nested exception message and
                // also passed to the exception handler with the GUI suppressed.
                sError = UtilityFunctions.RecursiveExceptionMessage(ex);
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
            finally
            {
                // The closing trace event fires on both success and failure.
                this.FireEvent("Finishing Auto Update Check", enumQueueProcessorMessageType.Trace);
            }
            return sError;
        }

        /// <summary>
        /// Returns the list of files and folders present in the productSourcePath
        /// </summary>
        /// <param name="productSourcePath"></param>
        private void GetAvailableFiles(string productSourcePath, ref string[] files, ref string[] directoryList)
        {
            List<string> fileList = new List<string>();
            List<string> dirList = new List<string>();

            // A trailing slash is appended so the server returns the folder's listing; this same
            // URI, with its slash, prefixes the subdirectory names collected below.
            var webrequest = new Uri(productSourcePath + "/");
            var requestCreator = WebRequest.Create(webrequest);
            IWebProxy proxy = WebRequest.DefaultWebProxy;
            // GetProxy returns the request URI itself when no proxy applies. A different non-empty
            // result means the system proxy is used with the logged-on user's credentials;
            // otherwise the proxy address configured for AutoUpgrade, if any, is used, bypassing
            // local addresses.
            Uri uriProxy = proxy.GetProxy(webrequest);
            if (!String.IsNullOrEmpty(uriProxy.OriginalString) && !uriProxy.OriginalString.Equals(webrequest.OriginalString))
            {
                //Set the credentials with the default proxy
                proxy.Credentials = CredentialCache.DefaultCredentials;
                requestCreator.Proxy = proxy;
            }
            else
            {
                String proxyServerAddress = AutoUpgrade.GetProxyServerAddress();
                if (!string.IsNullOrEmpty(proxyServerAddress))
                {
                    WebProxy requestProxy = new WebProxy(proxyServerAddress, true);// true - bypass for local addresses
                    requestProxy.Credentials = System.Net.CredentialCache.DefaultCredentials;
                    requestCreator.Proxy = requestProxy;
                }
            }
            // The whole response body is read as text and fed to the HTML parser, which expects a
            // directory-style listing where each entry's time precedes its name.
            WebResponse response = requestCreator.GetResponse();
            StreamReader sr = new StreamReader(response.GetResponseStream());
            string filecontents = sr.ReadToEnd();
            HTMLparser parser = new HTMLparser(filecontents);
            HTMLchunk chunk = null;
            // Two flags carry state from one text chunk to the next. The location flag is set when
            // the previous text ended with an escaped dir tag, so the current text is a
            // subdirectory name. The size flag is set when the previous text contained an AM or PM
            // time, so the current text is a file name.
            bool location = false;
            bool size = false;
            while ((chunk = parser.ParseNext()) != null)
            {
                if (chunk.oType == HTMLchunkType.Text) // Check for only text.
                {
                    if (location)
                    {
                        dirList.Add(webrequest + chunk.oHTML);
                        location = false;
                    }
                    else if (size)
                    {
                        // Names ending in an underscore are skipped; for example, text "10:15 AM
                        // 2048" followed by "Setup.zip" sets size and then adds Setup.zip.
                        if (!chunk.oHTML.Trim().EndsWith("_"))
                            fileList.Add(chunk.oHTML);
                        size = false;
                    }
                    else if (chunk.oHTML.Trim().EndsWith("dir&gt;"))
                        location = true;
                    else if (!location && chunk.oHTML.Trim().Contains(" AM ") || chunk.oHTML.Trim().Contains(" PM "))
                        size = true;
                }
            }

            // Convert the list<string> to string[] of file
            files = fileList.ToArray();
            directoryList = dirList.ToArray();
        }

        // Start the BITS service to download the files from the SOURCE-PATH to DESTINATION FOLDER
        private void CallBITSService(ComponentVersionInfo compVersion, string[] fileList)
        {
            DownloadFiles(fileList, compVersion);
        }

        /// <summary>
        /// Download files flagged for Auto upgrade
        /// </summary>
        private void DownloadFiles(string[] fileNames, ComponentVersionInfo compVersion)
        {
            string sError = string.Empty;
            try
            {
                // The destination is cache/<component>/<release version>, using the component name
                // reported by the service. It is rejected when it resolves outside the cache
                // folder, e.g. for a release version containing .. segments.
                string sDestination = Path.Combine(m_RootDownloadFolder, compVersion.ComponentName + Path.DirectorySeparatorChar + compVersion.ReleaseVersion);
                if (!IsWithinFolder(m_RootDownloadFolder, sDestination))
                {
                    Logger.Error(m_LogWriter, "Update destination is outside the download folder: " + sDestination);
                    return;
                }
                if (!Directory.Exists(sDestination))
                    Directory.CreateDirectory(sDestination);

                //Create BitsJob for each file and add to queue
                lock (m_DownloadManagerLock)
                {
                    foreach (String fileName in fileNames)
                    {
                        // Each listed name must also resolve inside the version folder, so a name
                        // such as ..\x.exe is skipped rather than queued.
                        if (!IsWithinFolder(sDestination, Path.Combine(sDestination, fileName)))
                        {
                            Logger.Error(m_LogWriter, "Skipping update file outside the destination folder: " + fileName);
                            continue;
                        }
                        // The .txt marker is created before the job, so a later cycle sees the
                        // file as queued and does not create a second job for it. A marker left
                        // from an earlier cycle means the file is skipped here.
                        if (!File.Exists(Path.Combine(sDestination, fileName + ".txt")))
                        {
                            File.Create(Path.Combine(sDestination, fileName + ".txt")).Dispose();
                            // One job per file, named after the file, which is the name the error
                            // handlers log. The source URL is the release's SourcePath with the
                            // file name appended directly.
                            BitsJob job = downloadManager.CreateJob(fileName, JobType.Download);
                            job.AddFile(compVersion.SourcePath + fileName, Path.Combine(sDestination, fileName));
                            // BITS measures this delay in seconds, so a job hitting a transient
                            // error waits at least 20 seconds before retrying.
                            job.MinimumRetryDelay = 20;
                            // BITS jobs are created suspended; Resume starts the transfer.
                            job.Resume();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Errors are logged and swallowed here, so HandleMessageProcessing still reports
                // success for the cycle.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
        }

        /// <summary>
        /// Returns true if the path resolves to a location below the base folder.
        /// </summary>
        private static bool IsWithinFolder(string baseFolder, string path)
        {
            // The base gets exactly one trailing separator, so a sibling such as bits-cache2 does
            // not match bits-cache as a prefix. GetFullPath resolves .. first, so
            // C:\app\bits-cache\..\x becomes C:\app\x and fails. Case is ignored, and the base
            // folder itself fails because only paths below it match.
            string fullBase = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            string fullPath = Path.GetFullPath(path);
            return fullPath.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Returns the folder of the executing assembly.
        /// </summary>
        /// <returns></returns>
        private string GetLocalAddress()
        {
            return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
        }

        /// <summary>
        /// Event handler for Job Transfer finished notifications.
        /// </summary>
        private void manager_OnJobTransferred(object sender, NotificationEventArgs e)
        {
            // Complete makes the transferred file appear at its local name. When completions reach
            // the recorded total, the cache is rescanned so a finished release is announced
            // without waiting for the next cycle.
            lock (m_DownloadManagerLock)
            {
                try
                {
                    this.completedJobCount += 1;
                    e.Job.Complete();

                    // Equality is required; for example, with 6 jobs recorded, the rescan happens
                    // on the 6th completion only.
                    if (this.totalDownloadJobCount == this.completedJobCount)
                    {
                        CheckNewVersion();
                    }

                }
                catch (Exception ex)
                {
                    Logger.Error(m_LogWriter, "Bits download complete error: " + UtilityFunctions.RecursiveExceptionMessage(ex));
                }
            }
        }

        /// <summary>
        /// Event handler for Job error notifications.
        /// </summary>
        private void manager_OnJobError(object sender, NotificationEventArgs e)
        {
            lock (m_DownloadManagerLock)
            {
                Logger.Error(m_LogWriter, e.Job.DisplayName + "- Failed to download");
                try
                {
                    // Deleting the markers lets the next cycle queue these files again. Cancelling
                    // the job then discards its partial download.
                    foreach (BitsFile file in e.Job.EnumFiles())
                        File.Delete(file.LocalName + ".txt");
                }
                catch (Exception fileEx)
                {
                    Logger.Error(m_LogWriter, "Error removing download marker: " + UtilityFunctions.RecursiveExceptionMessage(fileEx));
                }
                e.Job.Cancel();
                Exception ex = new Exception(e.Job.DisplayName + "- Failed to download");
                Logger.Error(m_LogWriter, "Error downloading file: " + ex.Message);
            }
        }

        /// <summary>
        /// Event handler for interface notifications.
        /// </summary>
        private void manager_OnInterfaceError(object sender, NotificationEventArgs e)
        {
            lock (m_DownloadManagerLock)
            {
                Logger.Error(m_LogWriter, e.Job.DisplayName + "- Failed to connect");
                try
                {
                    // Same cleanup as for job errors: the markers are removed so the files are
                    // requeued, and the job is cancelled.
                    foreach (BitsFile file in e.Job.EnumFiles())
                        File.Delete(file.LocalName + ".txt");
                }
                catch (Exception fileEx)
                {
                    Logger.Error(m_LogWriter, "Error removing download marker: " + UtilityFunctions.RecursiveExceptionMessage(fileEx));
                }
                e.Job.Cancel();
                Exception ex = new Exception(e.Job.DisplayName + "- Failed to connect");
                Logger.Error(m_LogWriter, "Error downloading file: " + ex.Message);
            }
        }

        /// <summary>
        /// Check new version b/w bits-cache and current ZENDAVO version
        /// </summary>
        private void CheckNewVersion()
        {
            // Each subfolder of the component folder is parsed as a Version, so a folder name that
            // is not a version string makes the constructor throw and ends the scan; both callers
            // catch this.
            DirectoryInfo componentDir = new DirectoryInfo(Path.Combine(m_RootDownloadFolder, m_sComponentName));

            DirectoryInfo[] directories = componentDir.GetDirectories();
            Version CurrentAppVersion = Assembly.GetExecutingAssembly().GetName().Version;
            Logger.Info(m_LogName, string.Format("Current Application Version {0}", CurrentAppVersion.ToString()));
            List<Version> sortedVersions = new List<Version>();
            foreach (var directory in directories)
            {
                Logger.Info(m_LogName, string.Format("Cache Version {0}", directory.ToString()));
                Version version = new Version(directory.ToString());
                sortedVersions.Add(version);
            }

            #region To Check if any version in bits-cache is newer 
            Version[] versions = sortedVersions.ToArray();
            // Versions are checked newest first, and only the newest version above the running one
            // matters. If it lacks any required file the scan stops, even when an older cached
            // version is complete. For example, running 3.0 with cached 3.2 (partial) and 3.1
            // (complete) fires nothing; with 3.2 complete it fires once and returns.
            Array.Sort(versions, ReverseSortByVersion);
            foreach (var version in versions)
            {
                if (version > CurrentAppVersion)
                {
                    bool allUpdateFilesAvailable = true;
                    string fileSourcePath = Path.Combine(Path.Combine(m_RootDownloadFolder, m_sComponentName), version.ToString());
                    foreach (String updateFile in UpdateFiles)
                    {
                        // Checks the downloaded files themselves, not the .txt markers, so a
                        // release counts only once every download has completed.
                        allUpdateFilesAvailable = allUpdateFilesAvailable && File.Exists(Path.Combine(fileSourcePath, updateFile));
                    }

                    if (!allUpdateFilesAvailable)
                    {
                        break;
                    }
                    else
                    {
                        this.FireEvent("Comm Services Update Available", enumQueueProcessorMessageType.NewUpgrade);
                        return;
                    }
                }
            }
            #endregion                  
        }

        /// <summary>
        /// Get the Auto Update Config URI from the Configuration file
        /// </summary>
        private void GetAutoUpdateConfig(ref string sAutoUpdateURI, ref string sAutoUpdateComponentName, ref bool isBITSDisabled)
        {
            // Load the URI from the NextMDAutoUpgrade.dat file.
            XmlDocument configFile = new XmlDocument();
            // With no resolver, external DTDs and entities referenced by the file are not fetched.
            configFile.XmlResolver = null;

            // A missing file or malformed XML throws out of the constructor. Missing tags leave
            // the caller's values unchanged: empty strings and false.
            configFile.Load(UtilityFunctions.GetExecutableFolder(true) + "NextMDAutoUpgrade.dat");

            XmlNodeList xnl = configFile.GetElementsByTagName("AutoUpdateURI");
            if (xnl.Count > 0)
                sAutoUpdateURI = xnl[0].InnerText;

            XmlNodeList xnl1 = configFile.GetElementsByTagName("AutoUpdateComponentName");
            if (xnl1.Count > 0)
                sAutoUpdateComponentName = xnl1[0].InnerText;

            XmlNodeList xmlDomListLauncherName = configFile.GetElementsByTagName("DisableBITS");
            if (xmlDomListLauncherName.Count > 0)
                isBITSDisabled = UtilityFunctions.ConvertToBool(xmlDomListLauncherName[0].InnerText);
        }

        /// <summary>
        /// Sorting version
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <returns></returns>
        private static int ReverseSortByVersion(Version x, Version y)
        {
            int result = 0;
            if (x == null && y == null) result = 0;
            else if (x == null) result = 1;
            else if (y == null) result = -1;
            else
            {
                Version workX = x;
                Version workY = y;
                result = workY.CompareTo(workX);
            }
            return result;
        }

        /// <summary>
        /// Sorting ComponentVersionInfo
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <returns></returns>
        private static int ReverseSortByVersion(ComponentVersionInfo x, ComponentVersionInfo y)
        {
            int result = 0;
            if (x == null && y == null) result = 0;
            else if (x == null) result = 1;
            else if (y == null) result = -1;
            else
            {
                // ReleaseVersion strings are parsed on every comparison; a value that is not a
                // version string throws, which aborts the sort and the current cycle.
                Version workX = new Version(x.ReleaseVersion);
                Version workY = new Version(y.ReleaseVersion);
                result = workY.CompareTo(workX);
            }
            return result;
        }

        #endregion
    }
}
