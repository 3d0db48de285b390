using System.ComponentModel;
using System.Reflection;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.AgentsConfigUpgrade.Contracts;

namespace GalraNo.Interfaces.AgentsConfigUpgrade
{
    /// <summary>
    /// This class is the main class. It inherits from BaseAgentsConfigUpgradeMgr and hands it the path of the
    /// configuration file together with this assembly, which holds the upgrade units.
    /// </summary>
    public class AgentsConfigUpgradeMgr : BaseAgentsConfigUpgradeMgr
    {
        /// <summary>
        /// This constructor only saves the file path, and calls the parent constructor
        /// </summary>
        public AgentsConfigUpgradeMgr(string agentsConfigPath, BackgroundWorker backgroundWorker) : base(agentsConfigPath, Assembly.GetAssembly(typeof(AgentsConfigUpgradeMgr)),backgroundWorker)
        {
            // The singleton's path is overwritten here so code that reads ConfigFilePath sees the
            // file being upgraded rather than the default beside the executable.
            ConfigFilePath.Instance.FilePath = agentsConfigPath;
        }

        /// <summary>
        /// This constructor sets the DSN Connection Info, and calls the constructor above
        /// </summary>
        public AgentsConfigUpgradeMgr(string agentsConfigPath, BackgroundWorker backgroundWorker, DSNConnectionInfo dsnConnectionInfo)
            : this(agentsConfigPath,backgroundWorker)
        {
            // Replaces the singleton's default DSNConnectionInfo, so SelectedDatabase.IsSet
            // reports true once this DSN is non-empty.
            SelectedDatabase.Instance.DatabaseInfo = dsnConnectionInfo;
        }
    }
}
