/*
 * Installs updated files into one environment and reports progress as it goes. Install runs fixed
 * steps in order: permission check, moving current files to a backup folder, copying the new
 * files, adding database triggers, touching the VCF file and deleting old backup folders. It stops
 * after the first step that leaves successStatus other than Success. The backup, copy and VCF
 * steps call Rollback on failure, which moves backed-up files back. Each step sets phase and
 * raises Updated, whose handlers run on the thread that called Install.
 */
using System;
using System.Collections.Generic;
using System.IO;

using GalraNo.Core.Exceptions;
using GalraNo.Core.Env;
using GalraNo.Core.Logging;
using GalraNo.Core.NGConfiguration;
using GalraNo.Core;
using GalraNo.Core.BaseData;
using GalraNo.Data;

namespace RosettaNetworkUpdate
{
    public class EnvironmentInstaller
    {
        GalraNoEnvironment environment;
        /// <summary>
        /// Install replaces this object, and so does CheckPermissions. Later steps overwrite only
        /// its Status and InnerError, so callers read the last failure recorded.
        /// </summary>
        SuccessStatus successStatus = new SuccessStatus();
        string phase = "Initializing...";
        /// <summary>
        /// These are progress counters for the copy step. totalWork counts the files, workDone
        /// counts the files copied so far, and percentDone is their rounded ratio, sent in each
        /// update event.
        /// </summary>
        int totalWork = 0;
        int workDone = 0;
        int percentDone = 0;

        public EnvironmentInstaller(GalraNoEnvironment theEnvironment)
        {
            environment = theEnvironment;
        }

        public SuccessStatus SuccessStatus
        {
            get { return successStatus; }
        }

        public string Phase
        {
            get { return phase; }
        }

        public string Name
        {
            get { return environment.NGConfigInfo.SourceOne; }
        }

        public int PercentComplete
        {
            get { return percentDone; }
        }

        public GalraNoEnvironment Environment
        {
            get { return environment; }
        }

        /// <summary>
        /// This is the backing delegate for Updated; the explicit accessors keep it private, so
        /// only this class raises the event.
        /// </summary>
        EventHandler InstallUpdate;

        public event EventHandler Updated
        {
            add { InstallUpdate += value; }
            remove { InstallUpdate -= value; }
        }

        /// <summary>
        /// Handlers run synchronously on the calling thread, which is the worker thread when
        /// InstallationControl drives the install.
        /// </summary>
        protected virtual void OnUpdate(InstallUpdateEventArgs e)
        {
            if (InstallUpdate != null)
            { InstallUpdate(this, e); }
        }

        private void SendUpdate()
        {
            InstallUpdateEventArgs e = new InstallUpdateEventArgs(
                Environment.NGConfigInfo.SourceOne, this.Phase, this.PercentComplete);

            OnUpdate(e);
        }

        /// <summary>
        /// Status starts as Success, and each step runs only if every earlier one kept it. A
        /// failure leaves that step's Status, or ErrorRollingBack if restoring also failed, for the
        /// results view.
        /// </summary>
        public void Install()
        {
            Logger.Trace("EnvironmentInstaller.Install called.");

            successStatus = new SuccessStatus();
            successStatus.Status = Status.Success;

            environment.SetBackUpPath();

            // check to make sure permissions exist to perfrom install
            CheckPermissions();
            if (successStatus.Status != Status.Success)
            {
                Logger.Trace("EnvironmentInstaller.Install exited.");
                return;
            }

            // back up existing rosetta files
            BackUp();
            if (successStatus.Status != Status.Success)
            {
                Logger.Trace("EnvironmentInstaller.Install exited.");
                return;
            }

            // copy new version into ng server folder
            CopyNewVersion();
            if (successStatus.Status != Status.Success)
            {
                Logger.Trace("EnvironmentInstaller.Install exited.");
                return;
            }

            // install database triggers in sourceone database
            InstallDatabaseTriggers();
            if (successStatus.Status != Status.Success)
            {
                Logger.Trace("EnvironmentInstaller.Install exited.");
                return;
            }

            // update galrano.vcf file
            UpdateVCFFile();
            if (successStatus.Status != Status.Success)
            {
                Logger.Trace("EnvironmentInstaller.Install exited.");
                return;
            }

            // remove back up directory
            RemoveBackUps();
            Logger.Trace("EnvironmentInstaller.Install exited.");
        }

        private void CheckPermissions()
        {
            phase = "Checking Permissions";
            SendUpdate();

            PermissionManager permissionCheck = new PermissionManager(environment);
            // This replaces the whole status object, so Install continues only if the permission
            // manager itself reports Success; on failure no file has been touched yet.
            successStatus = permissionCheck.CheckAllPermissions();

        }

        private void BackUp()
        {
            phase = "Backing Up Previous Installation";
            SendUpdate();

            try
            {
                // Only the top-level files of RosettaPath are moved, not subfolders. If a move
                // fails partway, Rollback returns the files already moved.
                MoveDirectoryContents(environment.RosettaPath, environment.RosettaBackUpPath);
            }
            catch (Exception exc)
            {
                successStatus.Status = Status.ErrorBackingUp;
                successStatus.InnerError = exc.Message;
                Rollback();
            }
        }

        private void CopyNewVersion()
        {
            Logger.Trace("EnvironmentInstaller.CopyNewVersion Called.");

            phase = "Updating To New Version";
            SendUpdate();

            try
            {
                QueueManagerDependencyList dependencyList = new QueueManagerDependencyList();
               
                // An empty dependency list copies nothing and leaves percentDone unchanged.
                totalWork = dependencyList.DependencyList.Count;
                workDone = 0;


                Logger.Info("Destination to Copy= " + environment.RosettaPath);
                Logger.Info("Total Number to Copy= " + totalWork);

                foreach (QueueManagerDependency dependency in dependencyList.DependencyList)
                    {

                    Logger.Info("Installing: " + dependency.FileName);
                    // Each dependency resolves its file under the folder of the running updater as
                    // the source and under RosettaPath as the target. Copy overwrites existing
                    // files, and the first failing copy ends the loop.
                    string sourceFile = dependency.GetFullPath(DirectoryManager.CurrentPath);
                    string destinationFile = dependency.GetFullPath(environment.RosettaPath);
                    File.Copy(sourceFile, destinationFile, true);

                    UpdateWorkDone();
                }
    
            }
            catch (Exception exc)
            {
                Logger.Error("EnvironmentInstaller.CopyNewVersion threw exception: " + exc.ToString());
                Logger.Info("Rolling Back");

                // Files already copied stay in place; Rollback then moves the backed-up files over
                // same-named ones.
                successStatus.Status = Status.ErrorCopyingFiles;
                successStatus.InnerError = exc.Message;
                Rollback();
            }

            Logger.Trace("EnvironmentInstaller.CopyNewVersion Exited.");
        }

        /// <summary>
        /// This method never changes successStatus, so Install always continues past it. Each
        /// trigger runs in its own transaction, so a failing statement undoes only that trigger and
        /// the loop moves on. The outer catch absorbs connection failures. parms stays empty, so
        /// statements run with no parameters.
        /// </summary>
        private void InstallDatabaseTriggers()
        {
            phase = "Installing Database Triggers";
            SendUpdate();

            try
            {
                // get the list of trigger sql statements for rosetta network queue manager
                StaticTriggerList triggerList = new StaticTriggerList();

                // connect to the environment's sourceone database
                using (DatabaseClient dbClient = new DatabaseClient(
                    InstanceMgr.ProcessInstance,
                    environment.NGConfigInfo.SourceOne,
                    environment.NGConfigInfo.UserName,
                    environment.NGConfigInfo.Password))
                {
                    List<SmartParam> parms = new List<SmartParam>();
                    foreach (Trigger t in triggerList.Triggers)
                    {
                        try
                        {
                            dbClient.BeginSmartTransaction();

                            foreach (string sql in t.SQLStatements)
                            {
                                dbClient.ExecuteNonQuery(sql, parms.ToArray());
                            }

                            dbClient.CommitSmartTransaction();
                        }
                        catch
                        {
                            dbClient.RollbackSmartTransaction();
                        }
                    }
                }
            }
            catch
            {
                // do nothing. if theres an error writing the triggers the installer should
                // still be allowed to continue. 
            }
        }

        /// <summary>
        /// This is called once per copied file: it recomputes percentDone and raises an update.
        /// </summary>
        private void UpdateWorkDone()
        {
            workDone++;
            CalculatePercentDone();
            SendUpdate();
        }

        /// <summary>
        /// The guard avoids dividing by zero. Example: 3 of 8 files gives 37.5, which
        /// Convert.ToInt32 rounds half to even as 38, while 1 of 8 gives 12.5 and becomes 12. The
        /// last file gives exactly 100.
        /// </summary>
        private void CalculatePercentDone()
        {
            if (totalWork <= 0)
            {
                percentDone = 0;
                return;
            }

            double percent = Convert.ToDouble(workDone) / Convert.ToDouble(totalWork);
            percent = percent * 100;

            percentDone = Convert.ToInt32(percent);
        }

        private void UpdateVCFFile()
        {
            phase = "Refreshing VCF";
            SendUpdate();

            try
            {
                // update the date and time of the galrano.vcf file to 
                // notify the service to update its list of TIFF Gateway mappings
                File.SetLastWriteTime(environment.VCFFilePath, DateTime.Now);
            }
            catch (FileNotFoundException fnfe)
            {
                // This clause must come before the general Exception clause, so a missing file and
                // an unwritable one get different statuses. Both undo the install through
                // Rollback.
                successStatus.Status = Status.VCFFileNotFound;
                successStatus.InnerError = fnfe.Message;

                Rollback();
            }
            catch (Exception exc)
            {
                successStatus.Status = Status.VCFFileNotWritable;
                successStatus.InnerError = exc.Message;

                Rollback();
            }
        }

        /// <summary>
        /// Moves every top-level backup file back into RosettaPath, replacing same-named files; new
        /// files with no backed-up counterpart remain. If this fails, ErrorRollingBack and its
        /// message replace the failing step's status.
        /// </summary>
        private void Rollback()
        {
            Logger.Trace("EnvironmentInstaller.Rollback called");

            phase = "Rolling Back";
            SendUpdate();

            try
            {
                MoveDirectoryContents(environment.RosettaBackUpPath, environment.RosettaPath);
            }
            catch (Exception exc)
            {
                Logger.Error("EnvironmentInstaller.Rollback threw exception: " + exc.ToString());

                successStatus.Status = Status.ErrorRollingBack;
                successStatus.InnerError = exc.Message;
            }

            Logger.Trace("EnvironmentInstaller.Rollback exited");
        }

        /// <summary>
        /// Deletes, with their contents, the subfolders of RosettaPath whose names start with
        /// "AutoBackup - ". Each failure is ignored and the next folder is tried, so this step
        /// never changes the result.
        /// </summary>
        private void RemoveBackUps()
        {
            phase = "Removing Back Up";
            SendUpdate();

            try
            {
                // get all the previous back up directories
                List<string> backUpDirectories =
                    new List<string>(Directory.GetDirectories(
                    environment.RosettaPath, "AutoBackup - *"));

                // loop through the back up directories and delete them
                foreach (string backUp in backUpDirectories)
                {
                    try
                    {
                        Directory.Delete(backUp, true);
                    }
                    catch { }
                }
            }
            catch { }
        }
        /// <summary>
        /// Only top-level files move. The source folder must exist, and an IO error goes to the
        /// caller, with files moved so far staying moved.
        /// </summary>
        private void MoveDirectoryContents(string sourcePath, string destinationPath)
        {
            // get all the files from the source directory
            List<string> sourceFiles = new List<string>(Directory.GetFiles(sourcePath));

            // loop through each file and move it to the destination directory
            foreach (string sourceFile in sourceFiles)
            {
                // get the file name
                string fileName = Path.GetFileName(sourceFile);

                // generate destination path
                string destinationFile = DirectoryManager.FullFilePath(destinationPath, fileName);

                // if the file already exists in the destination, delete it
                if(File.Exists(destinationFile))
                {
                    // File.Move throws when the destination exists, so the existing file is
                    // deleted first.
                    File.Delete(destinationFile);
                }

                // move the source file into the destination directory
                File.Move(sourceFile, destinationFile);
            }
        }
    }
}
