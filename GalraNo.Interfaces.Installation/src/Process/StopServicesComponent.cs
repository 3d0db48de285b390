/*
 * Stops, one after another, the Windows services that a factory names for the loaded install
 * configuration. LoadConfiguration must run before Execute, because both the name lookup and the
 * stop timeout read the stored configuration. Execute reports a status through ProgressChanged,
 * fills the service list, then tries each service in list order and returns a failure result at
 * the first one that does not stop. Any exception, including the one for an empty list, becomes a
 * failure result instead of propagating. Revert always reports success and restarts nothing.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;

namespace GalraNo.Interfaces.Installation.Process
{
    public class StopServicesComponent : IProcessComponent, IProgressEventHandler
    {
        public StopServicesComponent
            (IWindowsServiceController windowsServiceController, IServiceNameListFactory serviceNameListFactory)
        {
            if (windowsServiceController == null) throw new ArgumentNullException("WindowsServiceController");

            if (serviceNameListFactory == null) throw new ArgumentNullException("ServiceNameListFactory");

            WindowsServiceController = windowsServiceController;
            ServiceNameFactory = serviceNameListFactory;
        }

        private RosettaInstallConfiguration Configuration { get; set; }

        private IWindowsServiceController WindowsServiceController { get; set; }

        private IServiceNameListFactory ServiceNameFactory { get; set; }

        /// <summary>
        /// Replaced on every Execute call with whatever list the factory returns for the current
        /// configuration.
        /// </summary>
        private List<string> ServiceList { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                OnStatusChanged("Stopping Services...");

                // Throws when the factory returns null or no names, so the catch below returns a
                // failure result rather than a success that stopped nothing.
                SetServiceList();

                return StopAllServices();
            }
            catch (Exception ex)
            {
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = "Unexpected Error Deleting Files: " + ex
                };
            }
        }

        public OperationResult Revert()
        {
            return new OperationResult { Status = OperationStatus.Success };
        }

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// The null check lets Execute run with no listener subscribed.
        /// </summary>
        protected virtual void OnStatusChanged(string status)
        {
            if (ProgressChanged != null)
            {
                ProgressChanged(this, new ProgressEventArgs { CurrentStateInfo = status, PercentComplete = -1 });
            }
        }

        private void SetServiceList()
        {
            ServiceList = ServiceNameFactory.GetServiceNameList(Configuration);

            if (ServiceList == null || ServiceList.Count == 0)
                throw new Exception("Error Stopping Rosetta Services: Service list is empty.");
        }

        /// <summary>
        /// Returns at the first failure, so later services are never attempted. For example, with
        /// [A, B, C] where B fails, A is stopped, C is skipped, and the error text names B together
        /// with the controller's detail.
        /// </summary>
        private OperationResult StopAllServices()
        {
            foreach (string serviceName in ServiceList)
            {
                string error;
                if (!StopService(serviceName, out error))
                {
                    return new OperationResult
                    {
                        Status = OperationStatus.Failure,
                        Error = string.Format("Stopping {0} failed. Detailed error: {1}", serviceName, error)
                    };
                }
            }

            return new OperationResult { Status = OperationStatus.Success };
        }

        /// <summary>
        /// Passes the configured start/stop timeout to the controller, whose return value says
        /// whether the stop succeeded and whose out parameter carries its error detail.
        /// </summary>
        private bool StopService(string serviceName, out string error)
        {
            return WindowsServiceController.StopService(
                serviceName, Configuration.ServiceStartStopTimeout, out error);
        }
    }
}
