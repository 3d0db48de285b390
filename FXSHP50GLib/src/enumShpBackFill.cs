/*
 * Three int-backed constants whose first two follow the order of enumBackFill; SBF_SurroundColor
 * is 2.
 */
namespace FXSHP50GLib
{
    public enum enumShpBackFill
    {
        SBF_Screen,
        SBF_ComposedImage,
        SBF_SurroundColor
    }
}
