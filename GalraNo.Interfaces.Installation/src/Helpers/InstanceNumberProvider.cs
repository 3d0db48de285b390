/*
 * Finds the lowest positive instance number whose generated main service name is not already taken
 * by an installed Windows service for the given server and database. Each call reloads the service
 * list first, so the result reflects the services present at that moment.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Interfaces.MRI.Contracts.Services;
using GalraNo.Interfaces.MRI.Helpers;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class InstanceNumberProvider
    {
        public InstanceNumberProvider(IWindowsServiceProvider windowsServiceProvider)
        {
            if (windowsServiceProvider == null)
            {
                throw new ArgumentNullException("WindowsServiceProvider");
            }

            WindowsServiceProvider = windowsServiceProvider;
        }

        private IWindowsServiceProvider WindowsServiceProvider { get; set; }

        private List<WindowsServiceSummary> Services { get; set; }

        public int GetNextInstanceNumber(string server, string databaseName)
        {
            LoadWindowsServices();
            return GetNextUnusedInstanceNumber(server, databaseName);
        }

        private void LoadWindowsServices()
        {
            Services = WindowsServiceProvider.GetRosettaServices().ToList();
        }

        /// <summary>
        /// Counts up from 1 and stops at the first gap, comparing names case-insensitively through
        /// ToLower. With services for 1 and 3 present it returns 2; with 1 and 2 present it returns
        /// 3.
        /// </summary>
        private int GetNextUnusedInstanceNumber(string server, string databaseName)
        {
            int counter = 0;
            while (true)
            {
                ++counter;
                string serviceName = RosettaServiceNameHelper.GetMainServiceNameFromDatabaseServerAndNumber(server, databaseName, counter);
                WindowsServiceSummary windowsServiceSummary = Services.Find(s => s.Name.ToLower() == serviceName.ToLower());
                if (windowsServiceSummary == null)
                {
                    return counter;
                }
            }
        }
    }
}
