/*
 * P/Invoke entry points into the native CAD library: reading a drawing from a file name or an
 * in-memory byte array into a CMD info structure, writing a source buffer out to a native buffer,
 * copying and freeing that buffer, testing header bytes for DWG or DXF, and fetching error
 * messages. In the shown callers, Init and then SetLicenseInfo run before a provider is created,
 * and every Write is followed by BufferCopyTo and then BufferDestroy.
 */
using System;
using System.Runtime.InteropServices;


namespace A
{
	/// <summary>
	/// Entry points of the native CAD format library.
	/// </summary>
	internal class ImGearCADNative
	{
		/// <summary>
		/// Every DllImport below resolves against this one file name, so changing it changes the
		/// module that all calls load.
		/// </summary>
		internal const string CADLibaryDynamicLib = "igcad20nu.dll";

		public ImGearCADNative()
		{
		}

		[DllImport(CADLibaryDynamicLib, EntryPoint="CAD_init")] 
		internal static extern void Init();

		[DllImport(CADLibaryDynamicLib, EntryPoint="CAD_read_dotnet")] 
		internal static extern int Read([MarshalAs (UnmanagedType.LPStr)] string fileName, int colorSpace, [MarshalAs (UnmanagedType.LPStr)] string output,
			int autoDetect, int flags, [MarshalAs (UnmanagedType.LPStr)] string dwgVersion, ref CMD info);

		[DllImport(CADLibaryDynamicLib, EntryPoint="CAD_read_memory_dotnet")] 
		internal static extern int ReadMemory([MarshalAs (UnmanagedType.LPArray)] byte[] data, int length, int colorSpace, [MarshalAs (UnmanagedType.LPStr)] string output,
			int autoDetect, int flags, [MarshalAs (UnmanagedType.LPStr)] string dwgVersion, ref CMD info);

		/// <summary>
		/// The DWG provider passes format 0 and the DXF provider passes 1; dest receives a native
		/// buffer and length its byte count, which sizes the array given to BufferCopyTo.
		/// </summary>
		[DllImport(CADLibaryDynamicLib, EntryPoint="CAD_write_dotnet")] 
		internal static extern int Write(IntPtr source, ref IntPtr dest, ref int length, [MarshalAs (UnmanagedType.LPStr)] string licence, int format);

		[DllImport(CADLibaryDynamicLib, EntryPoint="CADBUF_copyto")] 
		internal static extern void BufferCopyTo(IntPtr buffer, byte[] dest);

		[DllImport(CADLibaryDynamicLib, EntryPoint="CADBUF_destroy")] 
		internal static extern void BufferDestroy(IntPtr buffer);

		/// <summary>
		/// A nonzero result means the header matched; the providers pass a zero context and a
		/// 256-byte header.
		/// </summary>
		[DllImport(CADLibaryDynamicLib, EntryPoint="DWG_detect")] 
		internal static extern int DwgDetect(IntPtr context, [MarshalAs (UnmanagedType.LPArray)] byte[] header, uint length);

		[DllImport(CADLibaryDynamicLib, EntryPoint="DXF_detect")] 
		internal static extern int DxfDetect(IntPtr context, [MarshalAs (UnmanagedType.LPArray)] byte[] header, uint length);

		[DllImport(CADLibaryDynamicLib, EntryPoint="CAD_set_license_info")] 
		internal static extern int SetLicenseInfo([MarshalAs (UnmanagedType.LPStr)] string info);
		
		[DllImport(CADLibaryDynamicLib, EntryPoint="CAD_get_error_count")] 
		internal static extern int GetErrorCount();

		/// <summary>
		/// Callers pass GetErrorCount() - 1 to read the most recent message into message, whose
		/// capacity is size.
		/// </summary>
		[DllImport(CADLibaryDynamicLib, EntryPoint="CAD_get_error")] 
		internal static extern int GetError(int index, ref int length, byte[] message, int size);
		
		/// <summary>
		/// CreateDWGProvider and CreateDXFProvider call D on this with the library path before
		/// Init.
		/// </summary>
		internal static US Library = new US(JZD.B(2021), JZD.B(2048));
	}
}
