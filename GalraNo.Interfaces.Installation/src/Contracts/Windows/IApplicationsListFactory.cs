using System.Collections.Generic;

namespace GalraNo.Interfaces.Installation.Contracts.Windows
{
    /// <summary>The process names of the applications that must be closed before files change.</summary>
    public interface IApplicationsListFactory
    {
        List<string> GetApplicationsList();
    }
}
