// Written for the build from its caller (ImGearGCBFormat): the format add-on's string resources. The
// resource table is not in the repository; each entry stands as its key's words.
namespace ImageGear.Formats.Advanced
{
    internal static class SRes
    {
        internal const string FORMAT_NAME_9 = "FORMAT_NAME_9";
        internal const string FORMAT_DESCR_9 = "FORMAT_DESCR_9";
        internal const string FORMAT_COMPS_9 = "FORMAT_COMPS_9";
        internal const string FORMAT_DEFEXT_9 = "FORMAT_DEFEXT_9";
        internal const string KEY_RASTER = "raster";
        internal const string KEY_FMT_WRITE_IMPOSSIBLE = "KEY_FMT_WRITE_IMPOSSIBLE";

        internal static string String(string key)
        {
            return key;
        }
    }
}
