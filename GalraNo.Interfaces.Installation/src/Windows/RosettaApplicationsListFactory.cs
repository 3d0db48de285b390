using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Windows;

namespace GalraNo.Interfaces.Installation.Windows
{
    /// <summary>
    /// The applications installed with the engine that hold its files open: the management
    /// console and the network update program.
    /// </summary>
    public class RosettaApplicationsListFactory : IApplicationsListFactory
    {
        public const string RosettaClientProcess = "RosettaManagementConsole";
        public const string RosettaNetworkUpdateProcess = "RosettaNetworkUpdate";

        public List<string> GetApplicationsList()
        {
            return new List<string> { RosettaClientProcess, RosettaNetworkUpdateProcess };
        }
    }
}
