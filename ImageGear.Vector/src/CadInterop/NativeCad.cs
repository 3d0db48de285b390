/*
 * Declares the platform-invoke entry points of one native CAD library and a loader object for it.
 * Every string argument is marshalled as an ANSI, null-terminated byte string. The loader shares
 * its library name with every import. CAD_write_dotnet hands back a native buffer pointer and a
 * length through its ref parameters, and CADBUF_copyto and CADBUF_destroy each take such a
 * pointer.
 */
using LibraryInfo = App.Metadata.LibraryLoader;
using System;
using System.Runtime.InteropServices;

using ImageGear.Core;
using ImageGear.Vector;

using U3D;

namespace CadInterop
{
	/// <summary>
    /// Do not use
	/// </summary>
	internal class NativeCad
	{
		/// <summary>
		/// Every import below and NativeLoader use this constant, so changing it rebinds all of
		/// them at once.
		/// </summary>
		internal const string NativeLibraryName = "igcad17nu.dll";

		[DllImport(NativeLibraryName, EntryPoint="CAD_init")]
		internal static extern void CAD_init();

		/// <summary>
		/// pVDP is passed by reference so the native side can fill the structure in place.
		/// </summary>
		[DllImport(NativeLibraryName, EntryPoint="CAD_read_dotnet", CharSet=CharSet.Ansi)]
		internal static extern int CAD_read_dotnet([MarshalAs(UnmanagedType.LPStr)] string wsFilename,
			int nPageNum,
			[MarshalAs(UnmanagedType.LPStr)] string wsFormat,
			int nFlags,
			int nFileType,
			[MarshalAs(UnmanagedType.LPStr)] string wsFileName, 
			ref IGVectDIBINFO pVDP);

		/// <summary>
		/// The array is marshalled as a pointer, which carries no length, so nBufferSize is passed
		/// beside it.
		/// </summary>
		[DllImport(NativeLibraryName, EntryPoint="CAD_read_memory_dotnet", CharSet=CharSet.Ansi)]
		internal static extern int CAD_read_memory_dotnet([MarshalAs(UnmanagedType.LPArray)] byte[] lpBuffer, int nBufferSize, int nPageNum, 
			[MarshalAs(UnmanagedType.LPStr)] string wsFormat, int nFlags, int nFileType,
			[MarshalAs(UnmanagedType.LPStr)] string wsFileName, 
			ref IGVectDIBINFO pVDP);

		[DllImport(NativeLibraryName, EntryPoint="CAD_write_dotnet", CharSet=CharSet.Ansi)]
		internal static extern int CAD_write_dotnet(IntPtr igimg, ref IntPtr pBuffer, ref int pnLength, 
			[MarshalAs(UnmanagedType.LPStr)] string wsFormat, int nFlags);

		[DllImport(NativeLibraryName, EntryPoint="CADBUF_copyto")]
		internal static extern void CADBUF_copyto(IntPtr pBuffer, [MarshalAs(UnmanagedType.LPArray)] byte[] lpBuffer);

		[DllImport(NativeLibraryName, EntryPoint="CADBUF_destroy")]
		internal static extern void CADBUF_destroy(IntPtr pBuffer);

		/// <summary>
		/// The byte count is sent as an unsigned int, unlike the signed sizes elsewhere.
		/// </summary>
		[DllImport(NativeLibraryName, EntryPoint="DWG_detect", CharSet=CharSet.Ansi)]
		internal static extern int DWG_detect(IntPtr pvFileOps, [MarshalAs(UnmanagedType.LPArray)] byte[] vBuffer, uint nBytesInBuffer);

		[DllImport(NativeLibraryName, EntryPoint="DXF_detect", CharSet=CharSet.Ansi)]
		internal static extern int DXF_detect(IntPtr pvFileOps, [MarshalAs(UnmanagedType.LPArray)] byte[] vBuffer, uint nBytesInBuffer);

		[DllImport(NativeLibraryName, EntryPoint="CAD_set_license_info", CharSet=CharSet.Ansi)]
		internal static extern int CAD_set_license_info([MarshalAs(UnmanagedType.LPStr)] string wsLic);

		[DllImport(NativeLibraryName, EntryPoint="CAD_get_error_count", CharSet=CharSet.Ansi)]
		internal static extern int CAD_get_error_count();

		/// <summary>
		/// The caller allocates pBuf and passes its size; p is passed by reference so a value can
		/// be written back.
		/// </summary>
		[DllImport(NativeLibraryName, EntryPoint="CAD_get_error", CharSet=CharSet.Ansi)]
		internal static extern int CAD_get_error(int i, ref int p, byte[] pBuf, int size);

		/// <summary>
		/// Do not use
		/// </summary>
		internal static LibraryInfo NativeLoader = new LibraryInfo(NativeLibraryName, ImGearVersion.VersionString);
	}
}
