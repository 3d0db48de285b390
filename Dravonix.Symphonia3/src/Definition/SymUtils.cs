using System.IO;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>Static symphonia definition utility class</summary>
	internal sealed class SymUtils
	{

		#region Methods

		#region load path

		// Field masks
		private const byte RELATIVE_TO_MSG = 0x01;
		private const byte WILDCARDS_PRESENT = 0x02;

		/// <summary>Loads an FSM path node from a data stream</summary>
		/// <param name="stream">An open input stream</param>
		/// <returns>A Path object</returns>
		internal static Path loadPath(DefinitionStream stream)
		{
			// The flag byte comes before the path string, so the two reads must stay in this order
			// to match the stream layout.
			byte fieldBitsByte = stream.ReadByte();
			string sPath = stream.ReadString();

			// Bit 0x01 marks a path relative to the message and bit 0x02 marks wildcards; other
			// bits are ignored, so 0x03 gives a relative path with wildcards.
			if ((fieldBitsByte & RELATIVE_TO_MSG) > 0x0)
			{
				return new Path(sPath, true, (fieldBitsByte & WILDCARDS_PRESENT) > 0x0);
			}
			else
			{
				return new Path(sPath, false, (fieldBitsByte & WILDCARDS_PRESENT) > 0x0);
			}
			
		}
		#endregion

		#endregion

		#region constructor

		public SymUtils(){}

		#endregion

		#region internal class Path

		/// <summary>A simple path object for an FSM node</summary>
		internal sealed class Path
		{
			internal string path;
			internal bool relativeToMsg;
			internal bool hasWildcards;

			internal Path(
				string sPath,
				bool bRelativeToMsg,
				bool bHasWildcards)
			{

				path = sPath;
				relativeToMsg = bRelativeToMsg;
				hasWildcards = bHasWildcards;
			}

			/// <summary>
			/// Leaves the path null, so callers must set it before use.
			/// </summary>
			internal Path()
			{
				path = null;
				relativeToMsg = false;
				hasWildcards = false;
			}
		}
		#endregion



	}
}
