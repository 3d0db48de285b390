// Written for the build from its callers (ImGearJPEG2K.CreateJP2Format): hands over the JP2 format
// object, part 034's J2kFormat (ImageGear.Jpeg2KInterop, over the native JPEG 2000 library
// igjpeg2k17nu.dll). CreateJP2Format reaches this only past the licence check.
using ImageGear.Formats;

namespace Grades
{
    internal static class LKC
    {
        internal static IImGearFormat IMB()
        {
            return ImageGear.Jpeg2KInterop.J2kFormat.CreateInstance();
        }
    }
}
