namespace App.Core
{
	internal partial class JpegFormat2
	{
		/// <summary>
		/// An ICC profile chunk (APP2) met while reading: its chunk number and the index of its
		/// metadata tree, -1 once taken.
		/// </summary>
		private struct ICCTag
		{
			public int ChunkNumber;
			public int TreeIndex;
		}
	}
}
