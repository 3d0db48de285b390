/*
 * Four int-backed constants, from DI_None at 0 through DI_Pegasus at 3.
 */
namespace FXSHP50GLib
{
    public enum enumDitheredFXImage
    {
        DI_None,
        DI_FloydSteinberg,
        DI_Ordered,
        DI_Pegasus
    }
}
