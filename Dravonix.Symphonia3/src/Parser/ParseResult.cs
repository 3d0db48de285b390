namespace Dravonix.Symphonia3.Parser {
	/// <summary>Mostly used internally to store status of a parse</summary>
	internal sealed class ParseResult {
		/// <summary>Used internally by the symphonia parse algorithm</summary>
		internal bool bParseFailed;

		/// <summary>Used internally by the symphonia parse algorithm</summary>
		internal bool bSegmentSeparator;

		/// <summary>Used internally by the symphonia parse algorithm</summary>
		internal bool bGroupSeparator;

		/// <summary>Used internally by the symphonia parse algorithm</summary>
		internal bool bMessageSeparator;

		/// <summary>Used internally by the symphonia parse algorithm</summary>
		internal bool bGarbageFound;

		/// <summary>Used internally by the symphonia parse algorithm: the separator a read stopped at</summary>
		internal Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType separatorType;
		
		/// <summary>Constructor</summary>
		internal ParseResult() {
			// All flags start false; the parse algorithm sets them as it finds failures,
			// separators or garbage.
			this.bParseFailed        = false;
			this.bSegmentSeparator   = false;
			this.bGroupSeparator     = false;
			this.bMessageSeparator   = false;
			this.bGarbageFound       = false;
		}
	} // class ParseResult
} // namespace Dravonix.Symphonia3.Parser
