// Written for the build from its callers (WMD, ImGearListEvent): the event of a change to a path's segment
// list and the list it names.
namespace A
{
    /// <summary>An event whose type (I) is kept when its namespace is set (WMD.HD).</summary>
    internal class LFD : ImGearEvent
    {
        public string I
        {
            get { return this.eventType; }
        }
    }

    internal interface VLD : JED { }

    /// <summary>A list that an event is about (path segments).</summary>
    internal interface MRD { }
}
