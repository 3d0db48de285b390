/*
 * Installs a list of Windows services and can later uninstall only the ones it installed.
 * LoadConfiguration must run before Execute. Execute asks the list factory for the services to
 * install and grants the log-on-as-a-service right when the configuration names a user account. It
 * then installs each service in list order through the installer and records every success in
 * InstalledServices. Revert walks that record and uninstalls each entry, so it depends on Execute
 * having run first. Progress is reported through ProgressChanged as text only.
 */
using System;
using System.Collections.Generic;
using System.ServiceProcess;
using GalraNo.Interfaces.Installation.Common.Wmi;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Logging;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class InstallServiceComponent : IProcessComponent, IProgressEventHandler
    {
        #region Constructors

        public InstallServiceComponent(IRosettaServiceInstaller rosettaServiceInstaller, IServiceInstallInfoListFactory serviceListFactory)
        {
            if (rosettaServiceInstaller == null)
            {
                throw new ArgumentNullException("RosettaServiceInstaller");
            }
            if (serviceListFactory == null)
            {
                throw new ArgumentNullException("RosettaInstallInfoListFactory");
            }
            RosettaServiceInstaller = rosettaServiceInstaller;
            ServiceListFactory = serviceListFactory;
        }

        #endregion

        #region Properties

        private RosettaInstallConfiguration Configuration { get; set; }

        private IRosettaServiceInstaller RosettaServiceInstaller { get; set; }

        private IServiceInstallInfoListFactory ServiceListFactory { get; set; }

        private List<ServiceInstallInfo> ServiceList { get; set; }

        /// <summary>
        /// Holds only the services whose install did not return Failure during the latest Execute;
        /// Revert uninstalls exactly these.
        /// </summary>
        private List<ServiceInstallInfo> InstalledServices { get; set; }
        #endregion

        #region Methods

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        /// <summary>
        /// Any exception is caught and turned into a Failure result carrying the exception text, so
        /// callers only ever see OperationResult values. This includes one raised by a missing
        /// configuration or a null account name.
        /// </summary>
        public OperationResult Execute()
        {
            try
            {
                // Resets InstalledServices before installing, so a repeated Execute does not carry
                // over entries from an earlier run.
                SetServiceLists();
                if(Configuration.WindowsCredentials.AccountType == WindowsServiceAccountType.User)
                {
                    AddLogonAsAServicePrivilege(Configuration.WindowsCredentials.UserName);
                }
                
                foreach (ServiceInstallInfo serviceInfo in ServiceList)
                {
                    UpdateProgress("Installing Service: " + serviceInfo.ServiceName + "...");
                    var result= RosettaServiceInstaller.Install(serviceInfo);
                    // Stops at the first failure and returns the installer's own result; the
                    // failed service and those after it are not recorded. Example: with services
                    // A, B and C where B fails, InstalledServices holds only A, so Revert
                    // uninstalls A alone.
                    if(result.Status==OperationStatus.Failure)
                    {
                        return result;
                    }
                    InstalledServices.Add(serviceInfo);
                }
                return new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception e)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Installing Rosetta Service: " + e.ToString() };
            }
        }

        /// <summary>
        /// Strips everything up to and including the first backslash, so "DOMAIN\svcuser" becomes
        /// "svcuser". A name without a backslash is passed through as is.
        /// </summary>
        private void AddLogonAsAServicePrivilege(string username)
        {
            if(username.Contains(@"\"))
            {
                username = username.Substring(username.IndexOf(@"\") + 1);
            }
            WindowsCredentialsHelper.AddLogonAsAService(username);
        }

        /// <summary>
        /// Keeps going after a failed uninstall so every recorded service is attempted. The result
        /// is Failure if any one failed, and each error is followed by a newline in Error.
        /// </summary>
        public OperationResult Revert()
        {
            var result = new OperationResult() { Status = OperationStatus.Success, Error = string.Empty };
            foreach (ServiceInstallInfo serviceInfo in InstalledServices)
            {
                UpdateProgress("Uninstalling Service: " + serviceInfo.ServiceName + "...");
                var revertResult = UninstallService(serviceInfo);
                if (revertResult.Status == OperationStatus.Failure)
                {
                    result.Status = OperationStatus.Failure;
                    result.Error = result.Error + revertResult.Error + Environment.NewLine;
                }
            }
            return result;
        }

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        private void SetServiceLists()
        {
            InstalledServices = new List<ServiceInstallInfo>();
            ServiceList = ServiceListFactory.GetServiceInstallInfoList(Configuration);
        }

        /// <summary>
        /// Wraps the uninstall so that an exception for one service becomes a Failure result
        /// instead of ending the Revert loop.
        /// </summary>
        private OperationResult UninstallService(ServiceInstallInfo service)
        {
            try
            {
                return RosettaServiceInstaller.UnInstall(service.ServiceName);
            }
            catch (Exception e)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Uninstalling Rosetta Service: " + e.ToString() };
            }
        }

        /// <summary>
        /// Raised only when there are subscribers. PercentComplete is always -1 here, since only a
        /// text description is reported.
        /// </summary>
        protected void UpdateProgress(string description)
        {
            if (ProgressChanged != null)
            {
                ProgressChanged(this, new ProgressEventArgs { CurrentStateInfo = description, PercentComplete = -1 });
            }
        }

        #endregion
    }
}
