/*
 * Builds the file list used when uninstalling by pointing at the manifest text file inside the
 * configured install folder and stacking three providers on it, returning the outermost one.
 */
using System.IO;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;

namespace GalraNo.Interfaces.Installation.FileSystem.Uninstall
{
    public class UninstallFileListProviderFactory : IFileListProviderFactory
    {
        public IFileListProvider GetFileListProvider(RosettaInstallConfiguration config)
        {
            // Same file name as ManifestFileHelper.ManifestFileName; for example, InstallPath
            // C:\App gives C:\App\RosettaManifest.txt.
            string manifestPath = Path.Combine(config.InstallPath, "RosettaManifest.txt");
            FileStreamProvider manifestFileStreamProvider = new FileStreamProvider(manifestPath);
            InstallFileListProvider installFileListProvider = new InstallFileListProvider(manifestFileStreamProvider);
            // The manifest-backed list is wrapped rather than returned directly, so callers read
            // it only through ExcludeConfigFileListProvider.
            ExcludeConfigFileListProvider configFileExcludingProvider = new ExcludeConfigFileListProvider(installFileListProvider);
            return configFileExcludingProvider;
        }
    }
}
