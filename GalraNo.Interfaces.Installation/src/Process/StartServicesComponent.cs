/*
 * Starts the Windows services an installation needs and can stop them again. Execute reports
 * progress, asks the factory for the service names for the loaded configuration, stores them in
 * ServiceList, and starts them one at a time through the service controller with the configured
 * timeout. Revert stops every name in that same stored list, so it depends on Execute having run
 * first. LoadConfiguration must come before both.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;

namespace GalraNo.Interfaces.Installation.Process
{
    public class StartServicesComponent : IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        public StartServicesComponent(IWindowsServiceController windowsServiceController, IServiceNameListFactory serviceNameListFactory)
        {
            if (windowsServiceController == null)
            {
                throw new ArgumentNullException("WindowsServiceController");
            }
            if (serviceNameListFactory == null)
            {
                throw new ArgumentNullException("ServiceNameListFactory");
            }

            this.WindowsServiceController = windowsServiceController;
            this.ServiceNameFactory = serviceNameListFactory;
        }

        private RosettaInstallConfiguration Configuration { get; set; }
        private IWindowsServiceController WindowsServiceController { get; set; }
        private IServiceNameListFactory ServiceNameFactory { get; set; }
        /// <summary>
        /// ServiceList is set by Execute and reused by Revert, so the services Revert stops are the
        /// ones Execute looked up.
        /// </summary>
        private List<string> ServiceList { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            this.Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                OnStatusChanged("Starting Services...");
                SetServiceList();
                // StartServices returns its own Failure result when a service fails to start. Only
                // exceptions reach the catch below.
                return StartServices();
            }
            catch (Exception ex)
            {
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = "Unexpected Error Starting Services: " + ex
                };
            }
        }

        public OperationResult Revert()
        {
            // Unlike Execute, this call has no try/catch, so an exception from the controller
            // reaches the caller instead of becoming a Failure result.
            return StopServices();
        }

        // ReSharper disable once InconsistentNaming
        protected virtual void OnStatusChanged(string status)
        {
            if (ProgressChanged != null)
            {
                ProgressChanged(this, new ProgressEventArgs {CurrentStateInfo = status, PercentComplete = -1});
            }
        }

        private void SetServiceList()
        {
            ServiceList = ServiceNameFactory.GetServiceNameList(Configuration);

            // A null or empty list is treated as an error, not a no-op. Execute turns the
            // exception into a Failure result, with this message nested inside its error text.
            if (ServiceList == null || ServiceList.Count == 0)
            {
                throw new Exception("Error Starting Rosetta Services: Service list is empty.");
            }
        }

        private OperationResult StartServices()
        {
            foreach (var name in ServiceList)
            {
                // Starting stops at the first service that returns false. For example, with
                // services A, B and C where B fails, A is left running, C is never tried, and the
                // error reads "Starting B failed."
                if (StartService(name)) continue;
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = string.Format("Starting {0} failed.", name)
                };
            }
            return new OperationResult
            {
                Status = OperationStatus.Success
            };
        }

        private OperationResult StopServices()
        {
            bool anyFailed = false;
            // Every service is attempted even after a failure. The result only says whether any
            // stop failed and carries no error text.
            foreach (var name in ServiceList)
            {
                if (!StopService(name))
                {
                    anyFailed = true;
                }
            }

            return new OperationResult
            {
                Status = anyFailed ? OperationStatus.Failure : OperationStatus.Success
            };
        }

        private bool StartService(string serviceName)
        {
            return WindowsServiceController.StartService(serviceName, Configuration.ServiceStartStopTimeout);
        }

        private bool StopService(string serviceName)
        {
            return WindowsServiceController.StopService(serviceName, Configuration.ServiceStartStopTimeout);
        }
    }
}
