/*
 * Picks the environment whose main service runs from a given directory. Installed services are
 * listed once, on the first call, and cached. Each call then takes the first service whose
 * directory matches the path, ignoring case, and derives the set from its name.
 */
using GalraNo.Interfaces.MRI.Contracts.Services;
using GalraNo.Interfaces.MRI.Helpers;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Interfaces.MRI.Services
{
    public class PathRosettaServiceSetProvider : IRosettaServiceSetProvider
    {
        public PathRosettaServiceSetProvider(IWindowsServiceProvider serviceProvider, string path)
        {
            if (serviceProvider == null)
            {
                throw new ArgumentNullException("WindowsServiceProvider");
            }
            if (path == null)
            {
                throw new ArgumentNullException("Path");
            }

            WindowsServiceProvider = serviceProvider;
            Path = path;

            // Null marks the service list as not loaded yet.
            RosettaServiceSummaries = null;
        }

        /// <summary>
        /// Replacing this after the first call has no effect, because the list is already cached.
        /// </summary>
        public IWindowsServiceProvider WindowsServiceProvider { get; set; }

        public string Path { get; private set; }

        private List<WindowsServiceSummary> RosettaServiceSummaries { get; set; }

        public RosettaServiceSet GetRosettaServiceSet()
        {
            LoadRosettaServiceSummaries();

            // The directory match is exact apart from case, so a trailing separator on only one
            // side prevents a match.
            var matchingService = RosettaServiceSummaries.Select(s => s).Where(s => s.Path.Equals(Path, StringComparison.OrdinalIgnoreCase)).FirstOrDefault();

            return RosettaServiceHelper.GetRosettaEnvironmentForRosettaService(matchingService);
        }

        private void LoadRosettaServiceSummaries()
        {
            if (RosettaServiceSummaries == null)
            {
                RosettaServiceSummaries = WindowsServiceProvider.GetRosettaServices().ToList();
            }
        }
    }
}
