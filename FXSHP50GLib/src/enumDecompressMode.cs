/*
 * Two int-backed constants: DCOM_QualityMoreImportant is 0 and DCOM_SpeedMoreImportant is 1.
 */
namespace FXSHP50GLib
{
    public enum enumDecompressMode
    {
        DCOM_QualityMoreImportant,
        DCOM_SpeedMoreImportant
    }
}
