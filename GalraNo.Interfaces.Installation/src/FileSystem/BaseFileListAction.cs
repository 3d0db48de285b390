namespace GalraNo.Interfaces.Installation.FileSystem
{
    using System;
    using System.Collections.Generic;
    using System.Text;

    using GalraNo.Interfaces.Installation.Contracts;
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;

    /// <summary>
    /// Represents a base class for classes which take an action on
    /// a list of files.
    /// </summary>
    public abstract class BaseFileListAction : IProgressEventHandler
    {
        /// <summary>
        /// Setups the file system manager, file list provider,  and filepaths for all the needed files.
        /// </summary>
        /// <param name="fileSystem">The file system manager to use.</param>
        /// <param name="fileListProvider">The file list provider to use.</param>
        /// <param name="sourceDirectory">The source directory to get the files from.</param>
        public BaseFileListAction(
            IFileSystemManager fileSystem,
            IFileListProvider fileListProvider,
            string sourceDirectory)
        {
            if (fileSystem == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            if (fileListProvider == null)
            {
                throw new ArgumentNullException("FileListProvider");
            }

            if (sourceDirectory == null)
            {
                throw new ArgumentNullException("SourceDirectory");
            }

            this.FileSystemManager = fileSystem;
            this.FileListProvider = fileListProvider;
            this.SourceDirectory = sourceDirectory;
        }

        /// <summary>
        /// A list of all the files that have been acted on so far.
        /// </summary>
        protected List<string> CompletedFiles { get; set; }

        /// <summary>
        /// Gets the file list.
        /// </summary>
        /// <value>A list of a files currently in the file list.</value>
        public List<string> FileList { get; protected set; }

        /// <summary>
        /// A list of files with errors
        /// </summary>
        protected List<string> ErrorList { get; set; }

        /// <summary>
        /// The event that is fired when progress has been made.
        /// </summary>
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// Gets the File System Manager used for this instance.
        /// </summary>
        public IFileSystemManager FileSystemManager { get; protected set; }

        /// <summary>
        /// Gets the File List Provider used for this instance.
        /// </summary>
        public IFileListProvider FileListProvider { get; protected set; }

        /// <summary>
        /// Gets the SourceDirectory for this instance.
        /// </summary>
        public string SourceDirectory { get; protected set; }

        /// <summary>
        /// Executes this instance.
        /// </summary>
        /// <returns>The file list action result.</returns>
        public FileListActionResult Execute()
        {
            // Execute never throws to the caller: every failure, including a null list or a
            // missing directory, comes back as a Failure result carrying whatever CompletedFiles
            // held at that point.
            FileListActionResult result;

            try
            {
                // The lists must be set before CheckPaths and the loop, because the catch block
                // and the progress math both read CompletedFiles and FileList.
                this.SetFileLists();
                this.CheckPaths();

                // A file is added to CompletedFiles even when TakeAction only recorded an error in
                // ErrorList, so the completed list can include files that failed.
                foreach (string fileName in this.FileList)
                {
                    this.TakeAction(fileName);
                
                    this.CompletedFiles.Add(fileName);
                
                    this.UpdateWorkDone();
                }

                // An empty FileList skips the loop and gives Success with an empty CompletedFiles
                // and no progress event.
                if (ErrorList.Count == 0)
                {
                    result = new FileListActionResult
                    {
                        Status = OperationStatus.Success,
                        CompletedFiles = this.CompletedFiles
                    };
                }
                else
                {
                    result = new FileListActionResult
                                 {
                                     Status = OperationStatus.Failure,
                                     CompletedFiles = this.CompletedFiles,
                                     Error = this.BuildErrorString(),
                                 };                    
                }
            }
            catch (Exception ex)
            {
                // CompletedFiles can be null here if SetFileLists was overridden and threw before
                // creating it.
                result = new FileListActionResult
                {
                    Status = OperationStatus.Failure,
                    Error = ex.ToString(),
                    CompletedFiles = this.CompletedFiles
                };
            }

            return result;
        }        

        /// <summary>
        /// Setups the file lists which will be used for all the files copied, moved, or deleted.
        /// </summary>
        protected virtual void SetFileLists()
        {
            // These lists are rebuilt on every Execute, so running the same instance twice does
            // not carry results over from the first run.
            this.CompletedFiles = new List<string>();

            this.ErrorList = new List<string>();

            // The provider's list is used as it is returned, so SimpleFileListProvider hands out
            // its own list instance.
            this.FileList = this.FileListProvider.GetFileList();

            if (this.FileList == null)
            {
                throw new Exception("Error Using File List: list is null");
            }
        }

        /// <summary>
        /// Checks the paths to make sure they all exist.
        /// </summary>
        protected virtual void CheckPaths()
        {
            if (!this.FileSystemManager.DirectoryExists(this.SourceDirectory))
            {
                throw new Exception("Source Path (" + this.SourceDirectory + ") does not exist.");
            }
        }

        /// <summary>
        /// The action to perform on a single file.
        /// </summary>
        /// <param name="fileName">The full path to the filename.</param>
        protected virtual void TakeAction(string fileName)
        {
        }

        /// <summary>
        /// Updates counters and raises events to reflect the work done thus far.
        /// </summary>
        protected virtual void UpdateWorkDone()
        {
            // This is raised once per file after it is added to CompletedFiles, so the last event
            // reports 100.
            this.OnProgressChange(new ProgressEventArgs()
            {
                CurrentStateInfo = string.Empty,
                PercentComplete = this.CalculatePercentComplete(),
            });
        }

        /// <summary>
        /// Handles raising the ProgressChanged event.
        /// </summary>
        /// <param name="args">The progress event arguments</param>
        protected virtual void OnProgressChange(ProgressEventArgs args)
        {
            if (this.ProgressChanged != null)
            {
                this.ProgressChanged(this, args);
            }
        }

        /// <summary>
        /// Calculates the percent complete.
        /// </summary>
        /// <returns>A percent value from 0 to 100.</returns>
        protected virtual int CalculatePercentComplete()
        {
            int result;

            // FileList.Count is only reached once at least one file is done, so the division never
            // divides by an empty list.
            if (CompletedFiles.Count > 0)
            {
                // Worked example: 1 of 3 files gives 33.33, which rounds to 33, and 2 of 3 gives
                // 66.67, which rounds to 67. Convert.ToInt32 rounds half to even, so 12.5 becomes
                // 12.
                double calculation = Convert.ToDouble(CompletedFiles.Count) / Convert.ToDouble(this.FileList.Count);
                calculation *= 100;
                result = Convert.ToInt32(calculation);
            }
            else
            {
                result = 0;
            }

            return result;
        }

        /// <summary>
        /// Builds a string of errors based on the error list.
        /// </summary>
        /// <returns>A string containing the errors found.</returns>
        protected virtual string BuildErrorString()
        {
            StringBuilder errorBuilder = new StringBuilder();

            foreach (string e in this.ErrorList)
            {
                // Each error ends with a newline, including the last one.
                errorBuilder.Append(e).Append(Environment.NewLine);
            }

            return errorBuilder.ToString();
        }
    }
}
