using System;
using System.Collections.Generic;
using System.IO;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Windows;

namespace GalraNo.Interfaces.Installation.Windows
{
    /// <summary>
    /// One desktop shortcut each for the management console and the network update program, named
    /// "server.database.instance - RMC.lnk" and "... - RNU.lnk".
    /// </summary>
    public class DefaultShortcutInfoListProvider : IShortcutInfoListProvider
    {
        private const string ManagementConsoleExe = "RosettaManagementConsole.exe";
        private const string NetworkUpdateExe = "RosettaNetworkUpdate.exe";

        public DefaultShortcutInfoListProvider(ISpecialFolderProvider specialFolderProvider)
        {
            if (specialFolderProvider == null)
            {
                throw new ArgumentNullException("SpecialFolderProvider");
            }

            SpecialFolderProvider = specialFolderProvider;
        }

        private ISpecialFolderProvider SpecialFolderProvider { get; set; }

        public List<ShortcutInfo> GetShortcutInfoList(RosettaInstallConfiguration configuration)
        {
            string desktopPath = SpecialFolderProvider.GetDesktopPathForCurrentUser();
            string prefix = configuration.DatabaseConnection.Server + "." + configuration.DatabaseConnection.Database + "." +
                            configuration.InstanceNumber;

            return new List<ShortcutInfo>
                   {
                       new ShortcutInfo
                       {
                           ExecutablePath = Path.Combine(configuration.InstallPath, ManagementConsoleExe),
                           ShortcutFilePath = Path.Combine(desktopPath, prefix + " - RMC.lnk")
                       },
                       new ShortcutInfo
                       {
                           ExecutablePath = Path.Combine(configuration.InstallPath, NetworkUpdateExe),
                           ShortcutFilePath = Path.Combine(desktopPath, prefix + " - RNU.lnk")
                       }
                   };
        }
    }
}
