/*
 * Contract for listing installed Windows services as summaries of name, directory and file
 * version.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.MRI.Contracts.Services
{
    public interface IWindowsServiceProvider
    {
        IEnumerable<WindowsServiceSummary> GetRosettaServices();
    }
}
