/*
 * Plain record of a block's offset, size, index and level; Tag starts at -1, the others at 0.
 */
namespace ArtRendering {
	internal class BlockLocation
	{
		public int Offset;
		public int Size;
		public int Index;
		public int Level;
		public long Tag;

		public BlockLocation() {
			this.Offset = 0;
			this.Size = 0;
			this.Index = 0;
			this.Level = 0;
			Tag = -1;
		}
    }
}
