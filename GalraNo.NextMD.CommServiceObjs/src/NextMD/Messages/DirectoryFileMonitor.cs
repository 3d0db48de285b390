using System;
using System.IO;
using System.Collections.Generic;
using GalraNo.Core.Logging;

namespace GalraNo.NextMD.Messages
{
    /// <summary>
    /// Carries the name of the new file relative to the watched folder, not its full path.
    /// </summary>
    public class IncomingFileEvtArgs : EventArgs
    {
        string m_FileName;

        public IncomingFileEvtArgs(string filename)
        {
            m_FileName = filename;
        }

        public String FileName
        {
            get { return m_FileName; }
            set { m_FileName = value; }
        }
    }

    /// <summary>
    /// Watches folders for newly created files and raises OnIncomingFile for each one. Watchers are
    /// created disabled, so they raise nothing until Enable(true) is called.
    /// </summary>
    public class DirectoryFileMonitor
    {
        protected List<FileSystemWatcher> fileWatcherList;
        public string ErrorMessage = "";

        public delegate void IncomingFile(object sender, IncomingFileEvtArgs e);
        public event IncomingFile OnIncomingFile;

        /// <summary>
        /// Pause before the event is raised, to give the writer time to finish. Zero or less skips
        /// the wait.
        /// </summary>
        public int FileReadDelay = 10; //millisecond

        public DirectoryFileMonitor()
        {
            fileWatcherList = new List<FileSystemWatcher>();
        }

        public void Enable(bool enable)
        {
            try
            {
                foreach (FileSystemWatcher fsw in fileWatcherList)
                {
                    if (fsw != null)
                    {
                        fsw.EnableRaisingEvents = enable;
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);

                //Set ShowGUI to false for these Exceptions as no GUI will be available to show the message in
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Disposes every watcher and empties the list. After this, a fresh NewFileEvent call is
        /// needed before Enable does anything.
        /// </summary>
        public void Kill()
        {
            try
            {
                foreach (FileSystemWatcher fsw in fileWatcherList)
                {
                    if (fsw != null)
                    {
                        fsw.EnableRaisingEvents = false;
                        fsw.Dispose();
                    }
                }
                fileWatcherList.Clear();
            }
            catch (Exception ex)
            {
                ErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);

                //Set ShowGUI to false for these Exceptions as no GUI will be available to show the message in
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// fileExtension is one extension or a "|"-separated pair, without dots. An empty path adds
        /// nothing and returns false.
        /// </summary>
        public bool NewFileEvent(string directoryPath, string fileExtension)
        {
            bool success = false;

            try
            {
                if (directoryPath != "")
                {
                    if (fileExtension.IndexOf("|") == -1)
                    {
                        success = AddFileWatcher(directoryPath, fileExtension);
                    }
                    else
                    {
                        // Example: for "xml|txt", the first pass takes "xml" and sets sIdx to 3.
                        // The next pass finds "|" at sIdx, takes the rest as "txt", and sets sIdx
                        // to 7, which ends the loop.
                        int sIdx = 0;
                        while (fileExtension.IndexOf("|", sIdx) > -1)
                        {
                            int eIdx = fileExtension.IndexOf("|", sIdx);
                            string fExt;
                            if (eIdx == sIdx)
                            {
                                eIdx = fileExtension.Length;
                                fExt = fileExtension.Substring(sIdx + 1, eIdx - sIdx - 1);
                            }
                            else
                            {
                                fExt = fileExtension.Substring(sIdx, eIdx - sIdx);
                            }

                            sIdx = eIdx;
                            // success reflects only the last watcher added.
                            if (fExt != "")
                                success = AddFileWatcher(directoryPath, fExt);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                success = false;
                ErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);

                //Set ShowGUI to false for these Exceptions as no GUI will be available to show the message in
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }

            return success;
        }

        protected bool AddFileWatcher(string directoryPath, string fileExt)
        {
            FileSystemWatcher fsw;
            bool retVal;

            try
            {
                fsw = new FileSystemWatcher();
                fsw.Path = directoryPath;
                fsw.NotifyFilter = NotifyFilters.FileName;
                fsw.Created += new System.IO.FileSystemEventHandler(OnNewFile);
                // For example, "xml" becomes the filter "*.xml". Only file-name changes in the
                // folder itself are watched, and subfolders are not.
                fsw.Filter = "*." + fileExt;
                fsw.IncludeSubdirectories = false;
                fsw.EnableRaisingEvents = false;
                fileWatcherList.Add(fsw);
                retVal = true;
                Logger.Info(string.Format("Import File Event Handler watching {0} for {1} files types.", directoryPath, fileExt));
            }
            catch (Exception ex)
            {
                ErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);

                //Set ShowGUI to false for these Exceptions as no GUI will be available to show the message in
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                retVal = false;
            }
            return retVal;
        }

        /// <summary>
        /// Runs on a watcher thread, so the delay and all subscriber work happen off the caller's
        /// thread.
        /// </summary>
        private void OnNewFile(object source, FileSystemEventArgs e)
        {
            try
            {
                Logger.Info(string.Format("New File Detected: {0} ", e.FullPath));
				if(FileReadDelay > 0) 
                    System.Threading.Thread.Sleep(FileReadDelay);
                // If no handler is subscribed, this throws. The catch records the error and the
                // file event is dropped.
                OnIncomingFile(this, new IncomingFileEvtArgs(e.Name));
            }
            catch (Exception ex)
            {
                ErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);

                //Set ShowGUI to false for these Exceptions as no GUI will be available to show the message in
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }
    }
}
