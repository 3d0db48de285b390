namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// The SegmentType enumeration defines the type of segment.  Used to pass information about the
	/// segment type from the parser to the IMVSegment definition.
	/// </summary>
	public enum SegmentType
	{
		/// <summary>
		/// The value passes the segment's kind from the parser into the IMVSegment definition.
		/// </summary>
		Normal							= 0,
		FieldPresenceIndicator			= 1,
		NameValuePair					= 2
	}
}
