/*
 * Uninstalls the Windows services named for the current configuration. After LoadConfiguration,
 * Execute reports a single progress message, asks the name-list factory for the service names and
 * calls the installer's UnInstall for each. Failures reported by the installer are collected into
 * one result instead of stopping the loop. Any exception ends the run and becomes a Failure
 * result. Revert reports success without reinstalling anything.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;

namespace GalraNo.Interfaces.Installation.Process.Uninstall
{
    public class UninstallServiceComponent : IProcessComponent, IProgressEventHandler
    {
        #region Constructors

        public UninstallServiceComponent(IServiceNameListFactory serviceNameFactory,
                                         IRosettaServiceInstaller rosettaServiceInstaller)
        {
            if (serviceNameFactory == null)
            {
                throw new ArgumentNullException("ServiceNameListFactory");
            }
            if (rosettaServiceInstaller == null)
            {
                throw new ArgumentNullException("RosettaServiceInstaller");
            }
            ServiceNameFactory = serviceNameFactory;
            RosettaServiceInstaller = rosettaServiceInstaller;
        }

        #endregion

        #region Properties

        private IServiceNameListFactory ServiceNameFactory { get; set; }

        private IRosettaServiceInstaller RosettaServiceInstaller { get; set; }

        private RosettaInstallConfiguration Configuration { get; set; }

        private List<string> ServiceList { get; set; }
        #endregion
        #region Methods

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                OnStatusChanged("Uninstalling Services...");
                SetServiceList();
                return UninstallServices();
            }
            catch (Exception e)
            {
                return new OperationResult
                           {
                               Status = OperationStatus.Failure,
                               Error = "General Windows Service Error: " + e.ToString()
                           };
            }
        }

        public OperationResult Revert()
        {
            return new OperationResult { Status = OperationStatus.Success };
        }

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// A null list is treated as an error by throwing, and Execute's catch turns it into a
        /// Failure. An empty list is allowed and yields Success.
        /// </summary>
        private void SetServiceList()
        {
            ServiceList = ServiceNameFactory.GetServiceNameList(Configuration);
            if (ServiceList == null)
            {
                throw new Exception("Error Uninstalling Rosetta Services: Service list is null");
            }
        }

        /// <summary>
        /// Every name is attempted even after a failure. Each failure sets Status to Failure and
        /// appends "Error Uninstalling Windows Service: " plus the installer's error directly after
        /// any earlier text, with no separator. An exception from UnInstall is not caught here, so
        /// it skips the remaining names and reaches Execute's catch.
        /// </summary>
        private OperationResult UninstallServices()
        {
            var result = new OperationResult { Status = OperationStatus.Success, Error = string.Empty };
            foreach (var serviceName in ServiceList)
            {
                var uninstallResult = RosettaServiceInstaller.UnInstall(serviceName);
                if (uninstallResult.Status == OperationStatus.Failure)
                {
                    result.Status = OperationStatus.Failure;
                    result.Error = result.Error + "Error Uninstalling Windows Service: " + uninstallResult.Error;
                }
            }
            return result;
        }

        /// <summary>
        /// Being virtual, it can be overridden by a subclass. As written, it raises only when there
        /// are subscribers, always with PercentComplete -1.
        /// </summary>
        protected virtual void OnStatusChanged(string status)
        {
            if (ProgressChanged != null)
            {
                ProgressChanged(this, new ProgressEventArgs { CurrentStateInfo = status, PercentComplete = -1 });
            }
        }

        #endregion
    }
}
