/*
 * Hosts the polling service as a Windows service, or as a plain process when run with
 * "/standalone". As a service, OnStart first starts the notify icon UI thread. It then compares
 * the assembly version with version.txt, and if the assembly is newer it expands the configured
 * zip packages and records the new version. Next it builds the polling service from the configured
 * file, sends upgrade events to the icon, clears its temp folder and starts polling. OnStop undoes
 * this. OnPause and OnShutdown go through OnStop, and OnContinue goes through OnStart. Zip
 * extraction creates folders first, then writes files, and skips any entry that resolves outside
 * the target folder.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.IO;
using System.IO.Compression;
using System.ServiceProcess;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

using ICSharpCode.SharpZipLib.Zip;

namespace GalraNo.GaldaRel.QueueProcessorService
{
    public class QueueProcessorService : ServiceBase
    {
        #region Constants

        /// <summary>
        /// Windows reserves control codes 128 to 255 for custom service commands. This code makes
        /// OnCustomCommand call PollNow.
        /// </summary>
        private const int CMD_POLL_NOW = 129;
        /// <summary>
        /// appSettings key that names the polling service's config file. The value is appended to
        /// the executable folder path.
        /// </summary>
        private const string CFG_CONFIG_FILE_NAME = "ServiceConfigFileName";

        public const string LOG_FILE_NAME = "QueueProcessingService";

        /// <summary>
        /// appSettings key that holds zip file names separated by '|', each relative to the
        /// executable folder.
        /// </summary>
        public const string ZIP_FILE_PACKAGES = "ZipFilePackages";
        /// <summary>
        /// File in the executable folder holding the assembly version for which packages were last
        /// expanded.
        /// </summary>
        private const string VERSION_CHECK_FILE = "version.txt";

        #endregion

        #region Data Members

        private GaldaRelApplicationLogger m_Logger;
        private NotifyIconForm m_dlgNotifyIcon;

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// Created in OnStart and set back to null by OnStop.
        /// </summary>
        GaldaRelPollingService PollingService;

        #endregion

        #region Destructor
        ~QueueProcessorService()
        {
            Logger.StopLogging();
        }
        #endregion

        public QueueProcessorService()
        {
            try {
                // initialize logging
                m_Logger = new GaldaRelApplicationLogger(LOG_FILE_NAME);
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.EnableLogging = true;

                InitializeComponent();
            }
            catch (Exception ex) {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Exactly one argument equal to "/standalone", in any letter case (for example
        /// "/STANDALONE"), selects the standalone path. Any other arguments register the process
        /// with the service control manager.
        /// </summary>
        static void Main()
        {
            if ( ( Environment.GetCommandLineArgs().Length == 2 ) &&
                  Environment.GetCommandLineArgs()[1].Equals("/standalone", StringComparison.OrdinalIgnoreCase) ) {
                Logger.Info(LOG_FILE_NAME, "Starting Queue Processor Service");

                // Start as a standalone process
                Logger.Info(LOG_FILE_NAME, "Config File : " + UtilityFunctions.GetExecutableFolder(true) + System.Configuration.ConfigurationManager.AppSettings[CFG_CONFIG_FILE_NAME]);
                // The standalone path skips the notify icon, the version check, package expansion
                // and temp cleanup.
                GaldaRelPollingService service = new GaldaRelPollingService(UtilityFunctions.GetExecutableFolder(true) + System.Configuration.ConfigurationManager.AppSettings[CFG_CONFIG_FILE_NAME]);
                Logger.Info(LOG_FILE_NAME, "Instantiated Polling Service");

                service.Start();
                Logger.Info(LOG_FILE_NAME, "Polling Service Started");

                // Requests one immediate poll, and then Main returns.
                service.PollNow();
            }
            else {
                ServiceBase[] servicesToRun;

                servicesToRun = new ServiceBase[] { new QueueProcessorService() };

                // ServiceBase.Run blocks until the service stops.
                Run(servicesToRun);
            }
        }


        /// <summary>
        /// A command such as "sc control QueueProcessorService 129" arrives here. Other codes are
        /// passed to the base class.
        /// </summary>
        protected override void OnCustomCommand(int command)
        {
            try {
                Logger.Info(LOG_FILE_NAME, string.Format("Custom Command Received : {0}", command.ToString()));
                if ( command == CMD_POLL_NOW ) {
                    // PollingService is null before OnStart and after OnStop. The exception raised
                    // in that case is caught below.
                    PollingService.PollNow();
                }
                else {
                    base.OnCustomCommand(command);
                }
            }
            catch (Exception ex) {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
            }
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.ServiceName = "QueueProcessorService";
        }
        #endregion

        #region Polling Service Thread Startup

        protected override void Dispose(bool disposing)
        {
            if ( disposing && ( components != null ) ) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Event Handlers

        /// <summary>
        /// Order matters: the icon form must exist before its handler is attached, and packages are
        /// expanded before the polling service is created.
        /// </summary>
        protected override void OnStart(string[] args)
        {
            try {
                Logger.Info(LOG_FILE_NAME, "Starting Queue Processor Service");

                // start the UI thread
                Logger.Info(LOG_FILE_NAME, "Before Notify Icon Start");
                m_dlgNotifyIcon = NotifyIconForm.StartUIThread();
                Logger.Info(LOG_FILE_NAME, "After Notify Icon Start");

                // Packages are expanded and the version is recorded only when CheckIfNewVersion
                // returns true.
                if ( CheckIfNewVersion() ) {
                    ExpandZipPackages();
                    WriteVersionCheckFile();
                }

                // Start as a service
                Logger.Info(LOG_FILE_NAME, "Config File : " + UtilityFunctions.GetExecutableFolder(true) + System.Configuration.ConfigurationManager.AppSettings[CFG_CONFIG_FILE_NAME]);
                PollingService = new GaldaRelPollingService(UtilityFunctions.GetExecutableFolder(true) + System.Configuration.ConfigurationManager.AppSettings[CFG_CONFIG_FILE_NAME]);
                // Upgrade notices from the polling service go to the notify icon form.
                PollingService.OnUpgradeAvailableEvent += new OnUpgradeAvailableEventHandler(m_dlgNotifyIcon.OnUpgradeAvailableEvent);
                // Clears leftovers from an earlier run before polling starts.
                DeleteTempFiles();
                Logger.Info(LOG_FILE_NAME, "Instantiated Polling Service");

                PollingService.Start();
                Logger.Info(LOG_FILE_NAME, "Polling Service Started");
            }
            catch (Exception ex) {
                Logger.Info(LOG_FILE_NAME, "On Start Error");
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
                // OnStop checks each member for null, so it can clean up after a start that failed
                // partway.
                OnStop();
            }
        }

        /// <summary>
        /// Returns an empty string when the file does not exist.
        /// </summary>
        private string ReadVersionCheckFile()
        {
            string sVersion = string.Empty;

            if ( File.Exists(Path.Combine(UtilityFunctions.GetExecutableFolder(), VERSION_CHECK_FILE)) ) {
                sVersion = File.ReadAllText(Path.Combine(UtilityFunctions.GetExecutableFolder(), VERSION_CHECK_FILE));
            }

            return sVersion;
        }

        private bool CheckIfNewVersion()
        {
            bool bNewVersion = true;

            try {
                string sVersionCheckReady = ReadVersionCheckFile();
                Logger.Info(LOG_FILE_NAME,"Version File Check : " + sVersionCheckReady);

                Logger.Info(LOG_FILE_NAME, string.Format("Checking Version File :  File Check - {0}, EXE - {1}",
                                                          sVersionCheckReady, UtilityFunctions.GetAssemblyVersion(this.GetType())));

                // Get out if the file doesn't exist.  No version check exists
                if ( string.IsNullOrEmpty(sVersionCheckReady) ) return true;

                System.Version appVersion     = new  Version(UtilityFunctions.GetAssemblyVersion(this.GetType()));  
                System.Version fileVersion    = new  Version(sVersionCheckReady);

                bNewVersion = appVersion.CompareTo(fileVersion) > 0;
                 
                return bNewVersion;
            }
            catch (Exception ex) {
                // An unreadable or unparsable version falls through to the initial value of true.
                ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
            }
            return bNewVersion;
        }

        /// <summary>
        /// Stores the running assembly version, so the next OnStart with the same build finds it
        /// and skips expansion.
        /// </summary>
        private void WriteVersionCheckFile()
        {
            // Delete the file if it exists
            if (File.Exists(Path.Combine(UtilityFunctions.GetExecutableFolder(), VERSION_CHECK_FILE))) {
                File.Delete(Path.Combine(UtilityFunctions.GetExecutableFolder(), VERSION_CHECK_FILE));
            }

            // Write the file with the current verison
            File.WriteAllText(Path.Combine(UtilityFunctions.GetExecutableFolder(), VERSION_CHECK_FILE), UtilityFunctions.GetAssemblyVersion(this.GetType()));
        }
        /// <summary>
        /// Clears every file and folder in this service's own subfolder of the temp path; items in
        /// use are skipped silently.
        /// </summary>
        private void DeleteTempFiles() {
            try {
                // Temp subfolder named after ServiceName. If it does not exist, GetFiles throws
                // and the outer catch ends the cleanup with nothing deleted.
                string serviceTempPath = Path.Combine(Path.GetTempPath(), this.ServiceName);
                // Delete all temporary files in the temp directory
                string[] files = Directory.GetFiles(serviceTempPath);
                // Each delete has its own catch, so a locked file does not stop the rest.
                foreach (string tempFile in files) {
                    try {
                        if (File.Exists(tempFile)) {
                            File.Delete(tempFile);
                        }
                    }
                    catch { }
                }

                // Delete all temporary directories
                string[] tempDirs = Directory.GetDirectories(serviceTempPath);
                // Each folder is deleted recursively. A failure only skips that folder.
                foreach (string tempDir in tempDirs) {
                    try {
                        Directory.Delete(tempDir, true);
                    }
                    catch { }
                }
            }
            catch { }
        }

        /// <summary>
        /// Closes the UI first, then clears temp files, stops polling and stops logging.
        /// </summary>
        protected override void OnStop()
        {
            try {
                try {
                    Logger.Info(LOG_FILE_NAME, "Stopping Queue Processor Service");

                    if ( m_dlgNotifyIcon != null ) {
                        m_dlgNotifyIcon.Close();
                        m_dlgNotifyIcon.Dispose();
                        m_dlgNotifyIcon = null;
                    }
                    
                    DeleteTempFiles();

                    if ( PollingService != null ) {
                        PollingService.Stop();
                    }

                    Logger.StopLogging();
                    Logger.Info(LOG_FILE_NAME, "End Service Stop");
                }
                catch (Exception ex) {
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
                }
            }
            finally {
                // Cleared even if stopping failed, so OnStart always builds a new polling service.
                PollingService = null;
            }
        }

        /// <summary>
        /// Pause tore everything down, so continuing runs a full OnStart, including a new icon and
        /// the version check.
        /// </summary>
        protected override void OnContinue()
        {
            try {
                Logger.Info(LOG_FILE_NAME, "Resuming Queue Processor Service");
                OnStart(null);
            }
            catch (Exception) { }
        }

        protected override void OnShutdown()
        {
            try {
                Logger.Info(LOG_FILE_NAME, "Shutting Down Queue Processor Service");
                OnStop();
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Pausing performs a full stop. OnContinue rebuilds everything.
        /// </summary>
        protected override void OnPause()
        {
            try {
                Logger.Info(LOG_FILE_NAME, "Suspending Down Queue Processor Service");
                OnStop();
            }
            catch (Exception) { }
        }
        #endregion

        /// <summary>
        /// For each package name, for example "Tools.zip|Docs.zip", it deletes the folder Tools
        /// recursively, recreates it and extracts Tools.zip into it, then does the same for Docs.
        /// </summary>
        private void ExpandZipPackages()
        {
            try {
                Logger.Info(LOG_FILE_NAME, "Expanding Auxilary Package Files");

                // First extract the packages from the configured list
                // into the directories of the same name
                string packageList = ConfigurationManager.AppSettings[ZIP_FILE_PACKAGES];
                Logger.Info(LOG_FILE_NAME, packageList);

                // If the setting is missing, packageList is null. Split then throws, the outer
                // catch handles it, and nothing is expanded.
                string[] packages = packageList.Split('|');

                // Loop through all the packages to process
                foreach ( string packageFile in packages ) {
                    // The name is appended directly to the executable folder path. A package file
                    // that does not exist is only logged.
                    if ( File.Exists(UtilityFunctions.GetExecutableFolder() + packageFile) ) {
                        Logger.Info(LOG_FILE_NAME, "Processing Package File : " + packageFile);

                        // Create a file info so I can search on it
                        FileInfo packageZipFile = new FileInfo(UtilityFunctions.GetExecutableFolder() + packageFile);
                        // Drops the extension: "Tools.zip" becomes "Tools". IndexOf finds the
                        // first occurrence of the extension text.
                        string sVersionDir = packageZipFile.Name.Remove(packageZipFile.Name.IndexOf(packageZipFile.Extension));

                        Logger.Info(LOG_FILE_NAME, "Expanding package to directory : " + sVersionDir);
                        // Attempt to delete the Rosetta Folder
                        try {
                            Logger.Info(LOG_FILE_NAME, "Trying to delete older Rosetta folder : " + sVersionDir);
                            if ( Directory.Exists(UtilityFunctions.GetExecutableFolder() + sVersionDir) ) {
                                DirectoryInfo deleteFolder = new DirectoryInfo(UtilityFunctions.GetExecutableFolder() + sVersionDir);
                                DeleteFileSystemInfo(deleteFolder);
                            }
                        }
                        catch (Exception ex) {
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
                        }

                        // Create a new destination directory if it doesn't exist
                        if ( !Directory.Exists(UtilityFunctions.GetExecutableFolder() + sVersionDir) ) {
                            Directory.CreateDirectory(UtilityFunctions.GetExecutableFolder() + sVersionDir);
                        }

                        ExtractZippedFiles(packageZipFile.FullName, UtilityFunctions.GetExecutableFolder() + sVersionDir);
                        Logger.Info(LOG_FILE_NAME, "Finished Processing Package File : " + packageFile);
                    }
                    else {
                        Logger.Info(LOG_FILE_NAME, "Package File : " + packageFile + " has already been processed");
                    }
                }
                Logger.Info(LOG_FILE_NAME, "Finished Expanding Auxilary Package FIles");
            }
            catch (Exception ex) {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
            }
        }

        /// <summary>
        /// Throws if the zip file does not exist. It makes two passes over the entries: the first
        /// creates every folder, the second writes the files into them.
        /// </summary>
        public void ExtractZippedFiles(string zipPath, string extractDir)
        {
            // CHECK TO SEE IF THE FILE EXISTS
            if ( !File.Exists(zipPath) ) {
                throw new Exception("Zip File : " + zipPath + " Does not exist!");
            }

            using ( ZipFile zf = new ZipFile(zipPath) ) {
                // First create all the directories
                // THIS IS CRITICAL FOR THE UPDATE!
                Logger.Info(LOG_FILE_NAME, "Attempting to create directories");
                foreach ( ZipEntry zfe in zf ) {
                    // Entries whose path resolves outside extractDir, such as "../x.dll", are
                    // skipped in both passes.
                    if ( !IsInsideFolder(extractDir, Path.Combine(extractDir, zfe.Name)) ) {
                        Logger.Info(LOG_FILE_NAME, "Skipping entry outside of extract directory : " + zfe.Name);
                        continue;
                    }
                    if ( zfe.IsDirectory ) {
                        Logger.Info(LOG_FILE_NAME, "Creating Directory : " + zfe.Name);
                        if ( !Directory.Exists(Path.Combine(extractDir, zfe.Name)) ) {
                            Directory.CreateDirectory(Path.Combine(extractDir, zfe.Name));
                        }
                    }
                    else {
                        Logger.Info(LOG_FILE_NAME, "Creating Directory : " + zfe.Name);
                        // Builds the parent path of a file entry one segment at a time. For
                        // "a/b/c.txt" the split gives ["a","b","c.txt"], and the loop for i = 0..1
                        // creates "a" and then "a\b". The file name itself is left out.
                        if ( zfe.Name.Contains("/") ) {
                            string[] directories = zfe.Name.Split('/');
                            string testFileName = string.Empty;
                            Logger.Info(LOG_FILE_NAME, "Test File Name for Directory : " + testFileName);

                            for ( int i = 0; i <= directories.Length - 2; i++ ) {
                                if ( i != 0 ) { // Don't add a separator too early!
                                    testFileName += Path.DirectorySeparatorChar;
                                }
                                testFileName = testFileName + directories[i];

                                if ( !IsInsideFolder(extractDir, Path.Combine(extractDir, testFileName)) ) {
                                    Logger.Info(LOG_FILE_NAME, "Skipping directory outside of extract directory : " + testFileName);
                                    // Stops at the first segment that resolves outside extractDir,
                                    // so none of the deeper segments are created.
                                    break;
                                }

                                if (!Directory.Exists(Path.Combine(extractDir, testFileName))) {
                                    Logger.Info(LOG_FILE_NAME, "Creating Directory : " + Path.Combine(extractDir, testFileName));
                                    Directory.CreateDirectory(Path.Combine(extractDir, testFileName));
                                }
                                else {
                                    Logger.Info(LOG_FILE_NAME, " Directory Already exists : " + Path.Combine(extractDir, testFileName));
                                }
                            }
                        }
                    }
                }

                // Second pass. Folders already exist from the first pass, so the files can be
                // created directly.
                foreach ( ZipEntry zfe in zf ) {
                    Logger.Info(LOG_FILE_NAME, "Expanding: " + zfe.Name);
                    if ( !IsInsideFolder(extractDir, Path.Combine(extractDir, zfe.Name)) ) {
                        Logger.Info(LOG_FILE_NAME, "Skipping entry outside of extract directory : " + zfe.Name);
                        continue;
                    }
                    if ( zfe.IsFile ) {
                        try {
                            // The entry is copied in chunks of up to 3000 bytes until Read returns
                            // 0. FileMode.Create overwrites any existing file.
                            int bytesRead = 3000;
                            byte[] data = new byte[bytesRead];

                            int i = 0, j = 0;
                            using ( BinaryReader eis = new BinaryReader(zf.GetInputStream(zfe)) ) {
                                // Write the entry to the extract location.
                                using ( FileStream fStream = new FileStream(Path.Combine(extractDir, zfe.Name), FileMode.Create, FileAccess.Write) ) {
                                    while ( (i = eis.Read(data, j, data.Length)) > 0 ) {
                                        fStream.Write(data, j, i);
                                    }
                                    j += i;
                                }
                            }
                        }
                        catch (Exception ex) {
                            // A failure on one entry is logged, and the loop moves on to the next
                            // entry.
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Both paths are resolved with GetFullPath and end in exactly one separator, so
        /// "C:\app\Tools" does not match "C:\app\ToolsX". For example, "C:\app\Tools\..\x" becomes
        /// "C:\app\x\", which does not start with "C:\app\Tools\". The comparison ignores case, and
        /// the base folder itself counts as inside.
        /// </summary>
        private static bool IsInsideFolder(string baseDir, string path)
        {
            string fullBase = Path.GetFullPath(baseDir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            string fullPath = Path.GetFullPath(path).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            return fullPath.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Deletes depth first, children before their parent. Attributes are reset to Normal first
        /// so read-only items can be removed. Each item catches its own error, so a failed child
        /// does not stop its siblings, but the non-empty parent then fails and is logged too.
        /// </summary>
        private static void DeleteFileSystemInfo(FileSystemInfo fileSystemInfo)
        {
            try {
                if (fileSystemInfo is DirectoryInfo) {
                    foreach (FileSystemInfo childInfo in ((DirectoryInfo)fileSystemInfo).GetFileSystemInfos()) {
                        DeleteFileSystemInfo(childInfo);
                    }
                }
                fileSystemInfo.Attributes = System.IO.FileAttributes.Normal;
                fileSystemInfo.Delete();
            }
            catch (Exception ex) {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
            }
        }

        #endregion
    }
}
