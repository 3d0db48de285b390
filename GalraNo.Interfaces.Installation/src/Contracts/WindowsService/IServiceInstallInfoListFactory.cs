using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.Installation.Contracts.WindowsService
{
    /// <summary>What the installer calls on ServiceInstallInfoListFactory (the members its implementations share).</summary>
    public interface IServiceInstallInfoListFactory
    {
        List<ServiceInstallInfo> GetServiceInstallInfoList(RosettaInstallConfiguration config);
    }
}
