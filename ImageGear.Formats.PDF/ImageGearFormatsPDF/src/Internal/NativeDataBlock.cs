/*
 * A value type that groups two native pointers and an int size; its fields are laid out in the
 * order declared.
 */
namespace ImageGear.Formats.PDF.Internal
{
	internal struct NativeDataBlock
    {
		public System.IntPtr Pointer;
		public System.IntPtr Context;
		public int Size;
		private short padding;
    }
}
