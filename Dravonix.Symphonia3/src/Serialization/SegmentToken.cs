using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Serialization
{
	/// <summary>
	/// Summary description for SegmentToken.
	/// </summary>
	internal sealed class SegmentToken 
	{
		private SegmentSerializer serializer;
		private SegmentImplBase segment;
		/// <summary>
		/// A value of -1 means no offset has been recorded yet.
		/// </summary>
		private long offset=-1;

		/// <summary>
		/// Saves off the given token for a child of the given parent. 
		/// </summary>
		internal SegmentToken( SegmentSerializer serializer, SegmentImplBase segment ) 
		{
			// This only holds references; nothing is serialized when the token is created.
			this.serializer = serializer;
			this.segment = segment;
		}
		internal long Offset { get { return this.offset; } set { this.offset=value; } }

		internal SegmentSerializer Serializer { get { return this.serializer; } }
		internal SegmentImplBase Segment { get { return this.segment; } set { this.segment=value; } }
	} // class SegmentToken
} // namespace Dravonix.Symphonia3.Serialization
