// Stand-in for the imaging toolkit's common-formats registration (ImageGear.Formats.ImGearCommonFormats),
// whose codecs (part 187) are not built. Initialize adds no codec: the formats 121 itself reads stay as
// they are, so the insurance screens (060) start their card viewer without the extra filters.
namespace ImageGear.Formats
{
    public static class ImGearCommonFormats
    {
        public static void Initialize()
        {
        }
    }
}
