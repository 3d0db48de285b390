// Written for the build from its callers (ImGearJPEG2K.CreateJP2Format): hands over the JP2 format
// object. That object is part 034's J2kFormat (ImageGear.Jpeg2KInterop, over the native JPEG 2000
// library igjpeg2k17nu.dll), written against another version of the core and not built yet; until it
// is joined, no format is handed over. CreateJP2Format reaches this only past the licence check.
using ImageGear.Core;
using ImageGear.Formats;

namespace Grades
{
    internal static class LKC
    {
        internal static IImGearFormat IMB()
        {
            ImGearException.ThrowError(ImGearErrorCodes.CANT_LOAD_LIBRARY, "JP2 format (part 034) is not joined.");
            return null;
        }
    }
}
