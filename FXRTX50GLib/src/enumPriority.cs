// enumPriority of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// PRIORITY_BelowNormal is 2, after AboveNormal, so values do not sort by priority.
    /// </summary>
    public enum enumPriority
    {
        PRIORITY_Normal,
        PRIORITY_AboveNormal,
        PRIORITY_BelowNormal
    }
}
