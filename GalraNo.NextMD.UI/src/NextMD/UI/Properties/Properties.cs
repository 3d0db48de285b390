namespace GalraNo.NextMD.UI.Properties
{
    // The NextMD screens read the settings and resources that the GaldaRel half's Properties hold.

    internal static class Settings
    {
        public static GalraNo.GaldaRel.UI.Properties.Settings Default
        {
            get { return GalraNo.GaldaRel.UI.Properties.Settings.Default; }
        }
    }

    internal class Resources : GalraNo.GaldaRel.UI.Properties.Resources
    {
    }
}
