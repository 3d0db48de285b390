/*
 * Records one validation error with the element or segment token it was raised on, and rebuilds
 * the error with a full path on request; SetSegmentSettings supplies the parent and index needed
 * to load a segment that is not in memory.
 */
using Dravonix.Symphonia3.Serialization;
using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Parser
{
/// <summary>
/// A validation error recorded on input, attached to an element or a segment token.
/// </summary>
internal sealed class InputError
{
	private ValidationError error;
	private object obj;
	private IPostLoadSegmentUpdater segmentParent;
	private int segmentIndex;

	/// <summary>
	/// The message's own errors are returned as stored; any other error is copied with the
	/// element's path in front, e.g. "A/B" and "C" give "A/B/C". A token whose segment is not
	/// loaded is fetched through the serializer using the saved parent and index.
	/// </summary>
	internal ValidationError GetError(InternalElement message)
	{
		if (obj == message)
			return error;

		ValidationError e = new ValidationError(error);

		InternalElement elem=null;
		if (obj is InternalElement)
			elem = (InternalElement)obj;
		else
		{
			SegmentToken segToken = (SegmentToken)obj;
			elem = segToken.Segment;
            if (elem == null)
            {
                elem = message.Serializer.GetSegment(segToken, segmentParent, segmentIndex);
            }
		}

		string path = elem.Path;
		if ((path.Length != 0) && (e.Path.Length != 0))
			e.SetPath(path + "/" + e.Path);
		else if (path.Length != 0)
			e.SetPath(path);
		return e;
	}

    internal object Object
    {
        get
        {
            return obj;
        }
    }

	internal InputError(object obj, ValidationError error)
	{
		this.error = error;
		segmentParent = null;
		segmentIndex = -1;
		this.obj = obj;
	}

	internal void SetSegmentSettings(InternalElement parent, int index)
	{
		segmentParent = (IPostLoadSegmentUpdater)parent;
		segmentIndex = index;
	}
}
}
