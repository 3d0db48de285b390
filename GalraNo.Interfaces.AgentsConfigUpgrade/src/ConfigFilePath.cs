/*
 * Keeps one shared, lazily created path holder whose FilePath starts as RosettaMgr.Exe.Config in
 * the executable's folder. The upgrade manager's constructor overwrites it with the path it was
 * given.
 */
using System.Windows.Forms;
using System.IO;

namespace GalraNo.Interfaces.AgentsConfigUpgrade
{
    public class ConfigFilePath
    {
        public static readonly string ConfigFileName = "RosettaMgr.Exe.Config";
        private static ConfigFilePath instance = null;
        private static readonly object instanceLock = new object();

        private ConfigFilePath()
        {
            FilePath = Path.Combine(Application.StartupPath, ConfigFileName);
        }

        public static ConfigFilePath Instance
        {
            get
            {
                // The outer test skips the lock once the instance exists. The inner test stops a
                // second thread that waited on the lock from building another instance.
                if (instance == null)
                {
                    lock(instanceLock)
                    {
                        if (instance == null)
                        {
                            instance = new ConfigFilePath();
                        }
                    }
                }
                return instance;
            }
        }

        public string FilePath { get; set; }  
    }
}
