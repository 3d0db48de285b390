// Written for the build from its callers (ImGearJPEG2K.CreateJPXFormat): hands over the JPX format
// object, part 034's JpxFormat (ImageGear.Jpeg2KInterop, over the native JPEG 2000 library
// igjpeg2k17nu.dll). CreateJPXFormat reaches this only past the licence check.
using ImageGear.Formats;

namespace Grades
{
    internal static class EKC
    {
        internal static IImGearFormat IMB()
        {
            return ImageGear.Jpeg2KInterop.JpxFormat.Create();
        }
    }
}
