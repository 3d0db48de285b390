using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.Installation.Contracts.WindowsService
{
    /// <summary>The names of the services of one installation.</summary>
    public interface IServiceNameListFactory
    {
        List<string> GetServiceNameList(RosettaInstallConfiguration configuration);
    }
}
