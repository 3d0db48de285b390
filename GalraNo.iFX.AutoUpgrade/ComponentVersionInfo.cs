namespace GalraNo.iFX.AutoUpgrade
{
    /// <summary>A release of a component on the update site: its version and the folder its files are in.</summary>
    public class ComponentVersionInfo
    {
        public string ComponentName { get; set; }

        public string ReleaseVersion { get; set; }

        /// <summary>The release's folder on the update site, ending in a slash.</summary>
        public string SourcePath { get; set; }
    }
}
