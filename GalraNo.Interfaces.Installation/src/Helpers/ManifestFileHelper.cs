/*
 * Holds the manifest file name as a single compile-time constant.
 */
namespace GalraNo.Interfaces.Installation.Helpers
{
    public class ManifestFileHelper
    {
        public const string ManifestFileName = "RosettaManifest.txt";
    }
}
