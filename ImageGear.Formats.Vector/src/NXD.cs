/*
 * Declares the entry points of the native DWF library. Reading goes CreateReader, then GetPageType
 * or GetPageCount, then ReadRasterPage or ReadVectorPage, then DestroyReader. Writing goes
 * CreateWriter, then WriteContent, which returns the output size, then FlushInternalBuffer in
 * chunks, then DestroyWriter. Failures are kept in a library-wide error list, read with
 * GetErrorCount and GetError and reset with ClearErrors. Nothing here locks, so callers serialize
 * access themselves.
 */
using System.Runtime.InteropServices;

namespace A
{
	internal class NXD
	{
		internal static US B = new US(JZD.B(35020), JZD.B(2048));

	//===========================================================

		internal const string LibraryName = "igdwf20nu.dll";

		/// <summary>
		/// Returns nonzero when the header bytes are recognized; PXD passes the first 12 bytes of
		/// the stream.
		/// </summary>
		[DllImport(LibraryName, EntryPoint = "DWFDetect")]
		internal static extern int Detect([MarshalAs(UnmanagedType.LPArray)] byte[] header, int length);

		/// <summary>
		/// Receives the whole file in memory. The returned handle stays valid until DestroyReader.
		/// </summary>
		[DllImport(LibraryName, EntryPoint = "DWFCreateReader")]
		internal static extern System.IntPtr CreateReader([MarshalAs(UnmanagedType.LPArray)] byte[] content, int length, int bufferSize);

		[DllImport(LibraryName, EntryPoint = "DWFDestroyReader")]
		internal static extern void DestroyReader(System.IntPtr reader);

		[DllImport(LibraryName, EntryPoint = "DWFGetPageCount")]
		internal static extern int GetPageCount(System.IntPtr reader);

		/// <summary>
		/// A pageType of 0 means a raster page, and subType then gives the byte length of its
		/// embedded image. Any other pageType is read as a vector page.
		/// </summary>
		[DllImport(LibraryName, EntryPoint = "DWFGetPageType")]
		internal static extern void GetPageType(System.IntPtr reader, int pageIndex, ref int pageType, ref int subType);

		[DllImport(LibraryName, EntryPoint = "DWFReadRasterPage")]
		internal static extern void ReadRasterPage(System.IntPtr reader, int pageIndex,
			[MarshalAs(UnmanagedType.LPArray)]
			byte[] data, int length);

		[DllImport(LibraryName, EntryPoint = "DWFReadVectorPage")]
		internal static extern void ReadVectorPage(System.IntPtr reader, int pageIndex, ref System.IntPtr page, ref int width, ref int height);

		/// <summary>
		/// vectorPage is zero when raster bytes are given instead. format is the numeric code PXD
		/// derives from ConvertMode.
		/// </summary>
		[DllImport(LibraryName, EntryPoint = "DWFCreateWriter")]
		internal static extern System.IntPtr CreateWriter(System.IntPtr vectorPage, int width, int height, int format,
			[MarshalAs(UnmanagedType.LPArray)]
			byte[] rasterData, int rasterLength);

		[DllImport(LibraryName, EntryPoint = "DWFDestroyWriter")]
		internal static extern System.IntPtr DestroyWriter(System.IntPtr writer);

		[DllImport(LibraryName, EntryPoint = "DWFWriteContent")]
		internal static extern int WriteContent(System.IntPtr writer);

		/// <summary>
		/// Copies count bytes, starting at offset in the writer's output, into the start of buffer.
		/// </summary>
		[DllImport(LibraryName, EntryPoint = "DWFFlushInternalBuffer")]
		internal static extern void FlushInternalBuffer(System.IntPtr writer,
			[MarshalAs(UnmanagedType.LPArray)]
			byte[] buffer, int offset, int count);

		[DllImport(LibraryName, EntryPoint = "DWFGetErrorCount")]
		internal static extern int GetErrorCount();

		/// <summary>
		/// index ranges from 0 to GetErrorCount() - 1. PXD passes one less than its buffer size as
		/// length.
		/// </summary>
		[DllImport(LibraryName, EntryPoint = "DWFGetError")]
		internal static extern int GetError(int index, ref int errorNumber, 
			[MarshalAs(UnmanagedType.LPArray)]
			byte[] message, int length);

		[DllImport(LibraryName, EntryPoint = "DWFClearErrors")]
		internal static extern void ClearErrors();
	}
}
