// Written for the build from its callers (WMD, ImGearListEvent): the event of a change to a path's segment
// list and the list it names.
namespace A
{
    /// <summary>The event base of a path segment (WMD).</summary>
    internal class LFD : ImGearEvent { }

    internal interface VLD : JED { }

    /// <summary>A list that an event is about (path segments).</summary>
    internal interface MRD { }
}
