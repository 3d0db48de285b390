/*
 * Shuts down running applications before installation continues. Execute reports progress, gets
 * the application names from the factory, and asks the process manager to stop all processes with
 * each name, in list order. Any exception, including the one raised for a null list, is caught and
 * returned as a Failure result. Revert does nothing and reports success, so stopped applications
 * are not restarted.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.Windows;

namespace GalraNo.Interfaces.Installation.Process
{
    public class StopApplicationsComponent : IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        private  RosettaInstallConfiguration Configuration { get; set; }
        private  IApplicationsListFactory ApplicationsListFactory { get; set; }
        /// <summary>
        /// ApplicationsList is replaced on each Execute call with the factory's latest list.
        /// </summary>
        private List<string> ApplicationsList { get; set; }
        private IWindowsProcessManager WindowsProcessManager { get; set; }

        public StopApplicationsComponent(IApplicationsListFactory applicationsListFactory, IWindowsProcessManager windowsProcessManager)
        {
            if (applicationsListFactory == null)
            {
                throw new ArgumentNullException("ApplicationsListFactory");
            }

            if (windowsProcessManager == null)
            {
                throw new ArgumentNullException("WindowsProcessManager");
            }

            ApplicationsListFactory = applicationsListFactory;
            WindowsProcessManager = windowsProcessManager;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                OnStatusChanged("Stopping Rosetta Applications...");
                SetApplicationsList();
                StopAllApplications();
                return new OperationResult()
                {
                    Status = OperationStatus.Success
                };
            }
            catch (Exception ex)
            {
                return new OperationResult()
                {
                    Status = OperationStatus.Failure,
                    Error = "Unexpected Error Stopping Applications: " + ex
                };
            }
        }

        /// <summary>
        /// Revert does not undo anything, so applications stopped by Execute stay stopped.
        /// </summary>
        public OperationResult Revert()
        {
            return new OperationResult()
            {
                Status = OperationStatus.Success
            };
        }

        // ReSharper disable once InconsistentNaming
        protected virtual void OnStatusChanged(string status)
        {
            if (ProgressChanged != null)
            {
                // PercentComplete is always -1, and subscribers receive only the status text.
                ProgressChanged(this, new ProgressEventArgs { CurrentStateInfo = status, PercentComplete = -1 });
            }
        }

        private void SetApplicationsList()
        {
            var applicationsList = ApplicationsListFactory.GetApplicationsList();
            // Only null is rejected. An empty list is accepted, and Execute then succeeds without
            // stopping anything.
            if (applicationsList == null)
            {
                throw new Exception("Application list is null.");
            }
            ApplicationsList = applicationsList;
        }

        private void StopAllApplications()
        {
            foreach (var name in ApplicationsList)
            {
                // The process manager is called once per name. An exception from any call ends the
                // loop after earlier names have already been handled, and Execute reports it as a
                // Failure.
                WindowsProcessManager.StopAllProcessesWithName(name);
            }
        }
    }
}
