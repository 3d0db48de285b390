/*
 * Collects environments keyed by their SourceOne value, loading them from numbered local config
 * files and from config directories. Each candidate file is parsed into NGConfigInfo, and only
 * valid configs become environments. On a duplicate key the first entry is kept unless the
 * newcomer is local, so loading local files first lets them win over directory entries.
 */
using System.Collections.Generic;
using System.IO;

namespace RosettaNetworkUpdate
{
    public class GalraNoEnvironmentList
    {
        #region Data Members
        private Dictionary<string, GalraNoEnvironment> environmentList = new Dictionary<string, GalraNoEnvironment>();
        #endregion

        #region Constructors & Destructor
        public GalraNoEnvironmentList()
        {
        }
        #endregion

        #region Indexers
        /// <summary>
        /// Returns null for an unknown name instead of throwing.
        /// </summary>
        public GalraNoEnvironment this[string name]
        {
            get
            {
                if (environmentList.ContainsKey(name))
                {
                    return environmentList[name];
                }

                return null;
            }
        }
        #endregion 

        #region Methods
        public void InitializeLocalList()
        {
            string localConfigDir = DirectoryManager.LocalConfigDirectory;

            // Probes only the fixed names ngconfig01.txt through ngconfig14.txt, since the counter
            // runs 1 to 14 and is padded to two digits.
            for(int i = 1; i < 15; i++)
            {
                string fileName = string.Format("ngconfig{0:00}", i);
                string configFile = DirectoryManager.FullFilePath(localConfigDir, fileName + ".txt");

                if(File.Exists(configFile))
                {
                    AddConfigFile(configFile, true);
                }
            }
        }

        public void AddConfigDirectory(string path)
        {
            if (Directory.Exists(path))
            {
                List<string> fileList = new List<string>(Directory.GetFiles(path));

                foreach (string file in fileList)
                {
                    string fileName = Path.GetFileNameWithoutExtension(file);
                    // Matches the name prefix case-insensitively; the .txt check in AddConfigFile
                    // then drops matching files with other extensions.
                    if (fileName.ToLower().StartsWith("ngconfig"))
                    {
                        AddConfigFile(file, false);
                    }
                }
            }
        }
        #endregion

        #region Helper Methods
        private void AddConfigFile(string configFilePath, bool isLocal)
        {
            if (File.Exists(configFilePath) && configFilePath.ToLower().EndsWith(".txt"))
            {
                NGConfigInfo configInfo = new NGConfigInfo(configFilePath);

                if (configInfo.IsValidNGConfig)
                {
                    GalraNoEnvironment galraNoEnvironment = new GalraNoEnvironment(configInfo, isLocal);

                    Add(galraNoEnvironment);
                }
            }
        }
        #endregion

        #region Accessors
        public List<GalraNoEnvironment> List
        {
            get
            {
                // Returns a fresh copy of the values, so changing the returned list does not
                // change this collection.
                return new List<GalraNoEnvironment>(environmentList.Values);
            }
            set
            {
                // Re-adds through Add so the setter applies the same null and duplicate rules.
                environmentList.Clear();

                foreach (GalraNoEnvironment environment in value)
                {
                    Add(environment);
                }
            }
        }
        #endregion

        #region Mutators
        public void Add(GalraNoEnvironment newEnvironment)
        {
            if (newEnvironment == null)
            {
                return;
            } 

            // If directory loading finds a key already loaded from a local file, the non-local
            // newcomer is dropped; a local newcomer would replace the existing entry.
            if (!this.environmentList.ContainsKey(newEnvironment.NGConfigInfo.SourceOne))
            {
                this.environmentList.Add(newEnvironment.NGConfigInfo.SourceOne, newEnvironment);
            }
            else
            {
                if (newEnvironment.Local)
                {
                    this.environmentList[newEnvironment.NGConfigInfo.SourceOne] = newEnvironment;
                }
            }
        }

        public void Clear()
        {
            environmentList.Clear();
        }
        #endregion
    }
}
