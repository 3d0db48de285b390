/*
 * Page rotations whose values are the angles in degrees: 0, 90, 180 and 270.
 */
namespace ImageGear.Formats.PDF.Internal
{
    internal enum PageRotation
    {
        Rotate0,
        Rotate90 = 90,
        Rotate180 = 180,
        Rotate270 = 270
    }
}
