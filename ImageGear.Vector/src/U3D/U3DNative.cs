/*
 * Declares the P/Invoke entry points of the native U3D library. They start and stop it, register
 * managed callbacks for texture data, and read a page from bytes into a DIB info structure. They
 * also write a vector DIB to a native buffer, copy or destroy such a buffer, detect the format,
 * set license data and read errors. NativeLoader names the same library with the product version,
 * and CreateU3DFormat uses it to load the library from a chosen directory before calling Init.
 */
using LibraryInfo = App.Metadata.LibraryLoader;
using System;
using System.Runtime.InteropServices;
using ImageGear.Core;
using ImageGear.Vector;

namespace U3D
{
	internal class U3DNative
	{
		internal const string LibraryName = "igu3d17nu.dll";

		public U3DNative()
		{
		}

		#region IGU3D Delegates

		/// <summary>
		/// The native side keeps only a function pointer, so the caller must keep a managed
		/// reference to each registered delegate for as long as the library may call it.
		/// </summary>
		internal delegate void SetBufSizeCallback(uint nSize);
		internal delegate void AddTexDataCallback(byte nDataItem);
		internal delegate uint ParseTexCallback([MarshalAs(UnmanagedType.LPArray)] ref byte[] lpOutBuffer);
		internal delegate uint EncodeTexCallback(uint width, uint height, uint format, [MarshalAs(UnmanagedType.LPArray)] ref byte[] lpOutBuffer);

		#endregion

		#region IGU3DUtil declarations

		[DllImport("igu3d17nu.dll", EntryPoint="U3D_init")]
		internal static extern void Init();

		[DllImport("igu3d17nu.dll", EntryPoint="U3D_deinit")]
		internal static extern void Deinit();

		[DllImport("igu3d17nu.dll", EntryPoint="U3D_register_setbufsize_proc")]
		internal static extern void RegisterSetBufSizeProc(
			[MarshalAs(UnmanagedType.FunctionPtr)]
			SetBufSizeCallback pCallback);
		
		[DllImport("igu3d17nu.dll", EntryPoint="U3D_register_addtexdata_proc")]
		internal static extern void RegisterAddTexDataProc(
			[MarshalAs(UnmanagedType.FunctionPtr)]
			AddTexDataCallback pCallback);

		[DllImport("igu3d17nu.dll", EntryPoint="U3D_register_parsetex_proc")]
		internal static extern void RegisterParseTexProc(
			[MarshalAs(UnmanagedType.FunctionPtr)]
			ParseTexCallback pCallback);

		[DllImport("igu3d17nu.dll", EntryPoint="U3D_register_encodetex_proc")]
		internal static extern void RegisterEncodeTexProc(
			[MarshalAs(UnmanagedType.FunctionPtr)]
			EncodeTexCallback pCallback);

		/// <summary>
		/// pageIndex selects the page, and dibInfo is passed by reference so the native call can
		/// update it.
		/// </summary>
		[DllImport("igu3d17nu.dll", EntryPoint="U3D_read_memory_dotnet")]
		internal static extern int ReadMemory(
			[MarshalAs(UnmanagedType.LPArray)]
			byte[] bufferOut,
			int pageIndex,
			int nUResolution,
			int nVResolution,
			float normalAmplitude,
			ref IGVectDIBINFO dibInfo);

		/// <summary>
		/// maxSize, the buffer handle and the byte count are all plain integers or pointers;
		/// bufferOut refers to native memory, which BufCopyTo and BufDestroy act on.
		/// </summary>
		[DllImport("igu3d17nu.dll", EntryPoint="U3D_write_dotnet")]
		internal static extern int WriteMemory(
			IntPtr vectorDIB,
			int maxSize,
			ref IntPtr bufferOut,
			ref int totalBytesOut);

		[DllImport("igu3d17nu.dll", EntryPoint="U3DBUF_copyto")]
		internal static extern void BufCopyTo(
			IntPtr buffer,
			byte[] bytesOutBuf,
			int sizeOutBuf);

		[DllImport("igu3d17nu.dll", EntryPoint="U3DBUF_destroy")]
		internal static extern void BufDestroy(IntPtr buffer);

		[DllImport("igu3d17nu.dll", EntryPoint="U3D_detect")]
		internal static extern int Detect(IntPtr dpci, [MarshalAs(UnmanagedType.LPArray)] byte[] buffer, uint bufferLength);

		/// <summary>
		/// The license text is marshaled as a null-terminated ANSI string.
		/// </summary>
		[DllImport("igu3d17nu.dll", EntryPoint="U3D_set_license_info")]
		internal static extern int SetLicenseInfo([MarshalAs(UnmanagedType.LPStr)] string licenseInfo);

		#endregion

		#region IGLib declarations

		[DllImport("igu3d17nu.dll", EntryPoint="U3D_get_error_count")]
		internal static extern int GetErrorCount();

		/// <summary>
		/// code comes back by reference, and numParams is an array of paramCount bytes that the
		/// caller allocates.
		/// </summary>
		[DllImport("igu3d17nu.dll", EntryPoint="U3D_get_error")]
		internal static extern int GetError(int index,
			ref int code,
			byte[] numParams,
			int paramCount);

		#endregion

		/// <summary>
		/// This is a static field, so one loader is created when the type is first used, and every
		/// format creation shares it.
		/// </summary>
		internal static LibraryInfo NativeLoader = new LibraryInfo("igu3d17nu.dll", ImGearVersion.VersionString);
	}
}
