/*
 * Builds a service set from a discovered main service: its name is kept and the monitor and FTP
 * names are derived from it.
 */
using GalraNo.Interfaces.MRI.Contracts.Services;

namespace GalraNo.Interfaces.MRI.Helpers
{
    public class RosettaServiceHelper
    {
        /// <summary>
        /// For example, "S.Db.3.RosettaService" gives "S.Db.3.RosettaMonitorService" and
        /// "S.Db.3.RosettaFTPService".
        /// </summary>
        public static RosettaServiceSet GetRosettaEnvironmentForRosettaService(WindowsServiceSummary windowsService)
        {
            return new RosettaServiceSet()
            {
                MainServiceName = windowsService.Name,
                MonitorServiceName = RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName(windowsService.Name),
                FTPServiceName = RosettaServiceNameHelper.GetFTPServiceNameFromMainServiceName(windowsService.Name)
            };
        }
   }
}
