/*
 * Describes one target environment from its config info and derives its folder layout: the
 * environment folder on the server drive, its Components folder, the RosettaHoldingTank folder
 * inside that, and a timestamped backup folder under the holding tank. The path properties are
 * recomputed from the config on each read, while the backup path is fixed whenever SetBackUpPath
 * runs.
 */
using System;
using System.IO;

namespace RosettaNetworkUpdate
{
    public class GalraNoEnvironment
    {
        #region Data Members
        private NGConfigInfo ngConfigInfo;
        private bool local;
        private string rosettaBackUpPath = "";
        #endregion

        #region Constructors & Destructor 
        public GalraNoEnvironment(NGConfigInfo theNgConfigInfo, bool isLocal)
        {
            this.ngConfigInfo = theNgConfigInfo;
            this.local = isLocal;
            // Runs after both fields are set because the backup path is built from RosettaPath,
            // which reads the config.
            SetBackUpPath();
        }
        #endregion

        #region Accessors
        public NGConfigInfo NGConfigInfo
        {
            get
            {
                return ngConfigInfo;
            }
            set
            {
                ngConfigInfo = value;
            }
        }

        public bool Local
        {
            get
            {
                return local;
            }
            set
            {
                local = value;
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// Stamps the backup folder with the current time; assigning a new config later does not
        /// move it unless this is called again.
        /// </summary>
        public void SetBackUpPath()
        {
            string del = "AutoBackup - " + DateTime.Now.ToString() + Path.DirectorySeparatorChar;
            // Colons are dropped and slashes become dashes so the culture-formatted time fits in
            // one folder name; for example a time part 10:05:07 becomes 100507.
            del = del.Replace(":", "");
            del = del.Replace("/", "-");
            rosettaBackUpPath = DirectoryManager.FullDirectoryPath(this.RosettaPath, del);
        }
        #endregion

        #region Path Accessors
        public string EnvironmentPath
        {
            get
            {
                return DirectoryManager.FullDirectoryPath(ngConfigInfo.ServerDrive, ngConfigInfo.TargetEnvironment);
            }
        }

        public string VCFFilePath
        {
            get
            {
                return DirectoryManager.FullFilePath(EnvironmentPath, ngConfigInfo.VersionControlFile);
            } 
        }

        public string RosettaPath
        {
            get
            {
                return DirectoryManager.FullDirectoryPath(ComponentsPath, @"RosettaHoldingTank");
            }
        }

        public string RosettaBackUpPath
        {
            get
            {
                return rosettaBackUpPath;
            }
        }

        public string ComponentsPath
        {
			get
			{
				return DirectoryManager.FullDirectoryPath(this.EnvironmentPath, "Components");
			}
        }
        #endregion
    }
}
