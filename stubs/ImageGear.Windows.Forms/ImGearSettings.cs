// Stand-in for the imaging toolkit's colour-profile and colour-book settings (ImageGear.Core), which the
// toolkit's desktop assembly holds and no registry serves. Profiles start read-only until enabled.
namespace ImageGear.Core
{
    public enum ImGearColorProfileActivationMode
    {
        imgcpReadOnly = 0,
        imgcpEnabled = 1,
        // Another version's name (094): profiles that wait to be enabled by hand.
        Manual = imgcpReadOnly,
        // Another version's name (025): the same check before the profiles are enabled.
        Import = imgcpReadOnly
    }

    public static class ImGearColorProfileSettings
    {
        private static ImGearColorProfileActivationMode mode = ImGearColorProfileActivationMode.imgcpReadOnly;

        public static ImGearColorProfileActivationMode GetActivationMode()
        {
            return mode;
        }

        public static void InitializeAndEnableProfiles()
        {
            mode = ImGearColorProfileActivationMode.imgcpEnabled;
        }
    }

    public static class ImGearColorBookSettings
    {
        public static bool Initialized { get; private set; }

        public static void InitializeColorBooks()
        {
            Initialized = true;
        }
    }
}
