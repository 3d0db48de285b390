/*
 * One queued parse item: a segment with its wire text, separators, parser position and result,
 * plus a start-segment flag. The parameterless constructor leaves every field at its default
 * except for a fresh ParseResult.
 */
using Dravonix.Symphonia3.MessageComponents;


namespace Dravonix.Symphonia3.Parser
{
	internal sealed class QueueEntry
	{
		internal bool startsegment;
		internal bool separatorOwner;
		internal SeparatorList separators;
		internal SegmentElement segment;

		internal string wire;
		internal int count;
		internal int messageSet;
		internal ParserPosition pos;
		internal ParseResult res;
		internal QueueEntry(bool startsegment, SeparatorList separators, SegmentImplBase segment, string wire, ParserPosition pos, ParseResult res)
		{
			this.startsegment = startsegment;
			this.separators = separators;
			this.segment = segment;
			this.wire = wire;
			this.pos = pos;
			this.res = res;
		}
		internal QueueEntry()
		{
			this.res = new ParseResult();
        }
	}
}
