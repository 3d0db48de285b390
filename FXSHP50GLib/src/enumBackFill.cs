/*
 * Two int-backed constants: BFILL_Screen is 0 and BFILL_ComposedImage is 1.
 */
namespace FXSHP50GLib
{
    public enum enumBackFill
    {
        BFILL_Screen,
        BFILL_ComposedImage
    }
}
