/*
 * Identifies a field location by a path string, an index list and a SegmentElement.
 */
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.Definition;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.MessageComponents
{
    internal interface IFieldLocation
    {
        string			Path		    { get; }
        IntList			FieldIndexes    { get; }
        SegmentElement	Segment		    { get; }
    }
}
