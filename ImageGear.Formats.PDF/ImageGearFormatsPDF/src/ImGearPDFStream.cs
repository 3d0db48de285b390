/*
 * Wraps a native stream that reads from a device file, a byte array or a managed reader delegate,
 * or writes through a managed writer delegate. For the delegate forms, the constructor stores the
 * managed delegate and user data in fields. It then wraps private instance methods in native
 * delegates, also kept in fields, and registers them with the native stream. Native code calls
 * back into those methods, which copy bytes between native memory and managed arrays and hand the
 * stored user data to the managed delegate. Read, Write and Flush forward to the native stream,
 * and cleanup closes and then deletes it.
 */
using System;
using System.Runtime.InteropServices;
using ImageGear.Core;
using A;

namespace ImageGear.Formats.PDF {
	public class ImGearPDFStream : ImGearPDFObject
	{
        #region Declarations

		public delegate int ImGearPDFStreamWriter(
			byte[] buffer,
			object userData);
		public delegate int ImGearPDFStreamReader(
			byte[] buffer,
			object userData);
		public delegate void ImGearPDFStreamCleanUp(
			object userData);

		/// <summary>
		/// Keeping the native delegates in fields keeps them reachable for the object's lifetime,
		/// so they are not collected while native code holds function pointers to them.
		/// </summary>
		private NativeReadProc mReaderCallback;
		private ImGearPDFStreamReader mManagedReader;
		private NativeWriteProc mWriterCallback;
		private ImGearPDFStreamWriter mManagedWriter;
		private NativeCleanUpProc mCleanUpCallback;
		private ImGearPDFStreamCleanUp mManagedCleanUp;
		/// <summary>
		/// The client pointer given to native code is always IntPtr.Zero, so user data reaches the
		/// callbacks only through this field.
		/// </summary>
		private object mUserData;

        #endregion

        #region Dll Declarations

		[DllImport("igPDF20nu.dll", EntryPoint="CASStream_Create")]
		private static extern IntPtr IgPDFCASStream_Create(
			);

		[DllImport("igPDF20nu.dll", EntryPoint="CASStream_OpenFileForRead")]
		private static extern void IgPDFCASStream_OpenFileForRead(
			IntPtr pMe, 
			IntPtr pDevGraph,
			UInt16 foption);

		[DllImport("igPDF20nu.dll", EntryPoint="CASStream_OpenMemForRead")]
		private static extern void IgPDFCASStream_OpenMemForRead(
			IntPtr pMe, 
			byte[] pData, 
			Int32 DataLen);

		[DllImport("igPDF20nu.dll", EntryPoint="CASStream_RegisterWriteProc")]
		private static extern void IgPDFCASStream_RegisterWriteProc(
			IntPtr pMe, 
			[MarshalAs(UnmanagedType.FunctionPtr)]NativeWriteProc pWriteProc, 
			[MarshalAs(UnmanagedType.FunctionPtr)]NativeCleanUpProc pCleanupProc, 
			IntPtr pClientData); 

		[DllImport("igPDF20nu.dll", EntryPoint="CASStream_RegisterReadProc")]
		private static extern void IgPDFCASStream_RegisterReadProc(
			IntPtr pMe, 
			[MarshalAs(UnmanagedType.FunctionPtr)]NativeReadProc pReadProc, 
			IntPtr pClientData); 

		[DllImport("igPDF20nu.dll", EntryPoint="CASStream_Close")]
		private static extern void IgPDFCASStream_Close(
			IntPtr pMe);

		[DllImport("igPDF20nu.dll", EntryPoint="CASStream_Delete")]
		private static extern void IgPDFCASStream_Delete(
			IntPtr pMe);

		[DllImport("igPDF20nu.dll", EntryPoint="CASStream_Read")]
		private static extern int IgPDFCASStream_Read(
			IntPtr pI, 
			byte[] pData, 
			int Count, 
			int Size);

		[DllImport("igPDF20nu.dll", EntryPoint="CASStream_Write")]
		private static extern int IgPDFCASStream_Write(
			IntPtr pI, 
			byte[] pData , 
			int Count, 
			int Size);

		[DllImport("igPDF20nu.dll", EntryPoint="CASStream_Flush")]
		private static extern int IgPDFCASStream_Flush(
			IntPtr pI);
        #endregion

        #region Reverse CallBack Declarations

		/// <summary>
		/// Native buffer, its length in bytes, and client data; the returned int is whatever the
		/// managed delegate returns.
		/// </summary>
		internal delegate int NativeWriteProc(
			System.IntPtr pData, 
			int DataLen, 
			System.IntPtr pClientData);

		internal delegate int NativeReadProc(
			IntPtr pData, 
			int DataLen, 
			IntPtr pClientData);
		
		internal delegate void NativeCleanUpProc(
			System.IntPtr pClientData);
        #endregion

        #region Constructor

		internal ImGearPDFStream(IntPtr pI) : base()
		{
			mpCAS = pI;
		}

		internal ImGearPDFStream(ImGearPDF.DevGraph DevGraph, UInt16 option) : base()
		{
			try{
				mpCAS = IgPDFCASStream_Create();
				IgPDFCASStream_OpenFileForRead(mpCAS, 
											   DevGraph.m_pCas, 
											   option);
			}catch(Exception e){
				CPB(e);
			}
		}

		/// <summary>
		/// A null array throws on Length inside the try, so the exception goes to CPB after mpCAS
		/// already holds the created stream.
		/// </summary>
		public ImGearPDFStream(byte[] byteArray) : base(){
			try{
				mpCAS = IgPDFCASStream_Create();
				IgPDFCASStream_OpenMemForRead(mpCAS, byteArray, byteArray.Length);
			}catch(Exception e){
				CPB(e);
			}
		}

		public ImGearPDFStream(
			ImGearPDFStreamWriter writerCallback, 
			ImGearPDFStreamCleanUp cleanupCallback, 
			object userData) : base(){
			try{
				// The delegates and managed state are set before registration, so any callback
				// from native code finds them in place.
				mWriterCallback = new NativeWriteProc(NativeWriterCallback);
				mCleanUpCallback = new NativeCleanUpProc(NativeCleanUpCallback);

				mManagedWriter = writerCallback;
				mManagedCleanUp = cleanupCallback;
				mUserData = userData;

				mpCAS = IgPDFCASStream_Create();
				IgPDFCASStream_RegisterWriteProc(mpCAS, 
												 mWriterCallback, 
												 mCleanUpCallback, 
												 IntPtr.Zero);
			}catch(Exception e){
				CPB(e);
			}
		}
		
		public ImGearPDFStream(
			ImGearPDFStreamReader readerCallback, 
			object userData) : base(){
			try{
				mReaderCallback = new NativeReadProc(NativeReaderCallback);
				mManagedReader = readerCallback;
				mUserData = userData;

				mpCAS = IgPDFCASStream_Create();
				IgPDFCASStream_RegisterReadProc(mpCAS, 
												mReaderCallback,
												IntPtr.Zero);
			}catch(Exception e){
				CPB(e);
			}
		}
        #endregion

        #region Native Callbacks

		private void NativeCleanUpCallback(
			IntPtr pClientData
			){
			// The cleanup delegate is optional; when it is null, nothing runs.
			if(mManagedCleanUp != null)
				mManagedCleanUp(mUserData);
		}

		private int NativeWriterCallback(
			IntPtr pData, 
			int DataLen, 
			IntPtr pClientData 
			){
			// Copies DataLen bytes out of native memory into a fresh array. For example, 512 bytes
			// become a 512-byte array for the writer.
			byte[] data = new byte[DataLen];
			System.Runtime.InteropServices.Marshal.Copy(pData, data, 0, DataLen);
			return mManagedWriter(data, mUserData);
		}

		private int NativeReaderCallback(
			IntPtr pData, 
			int DataLen, 
			IntPtr pClientData
			){
			// The reader fills a fresh DataLen-sized array, and the whole array is copied back to
			// pData. Bytes the reader leaves untouched arrive as zeros, and the reader's return
			// value goes back to native code.
			byte[] data = new byte[DataLen];			
			int result = mManagedReader(data, mUserData);
			System.Runtime.InteropServices.Marshal.Copy(data, 0, pData, DataLen);
			return result;
		}
        #endregion

        #region Implementation of ImGearPDFObject

		internal override void Internal_CleanUpPDF(
			)
		{
			// Close comes before Delete, so the stream is shut while its handle is still valid.
			IgPDFCASStream_Close(mpCAS);
			IgPDFCASStream_Delete(mpCAS);
		}
        #endregion

        #region Public interface

		public byte[] Read(
			int itemCount,
			int itemSize
			)
		{
			// The buffer holds itemCount times itemSize bytes; for example, 4 items of 8 bytes
			// give 32. It is returned even when the native read throws and CPB handles the
			// exception.
			byte[] byteArray = new byte[itemCount * itemSize];
			try{
				int returnValue = IgPDFCASStream_Read(mpCAS, byteArray, itemCount, itemSize);
			}catch(Exception e){
				CPB(e);
			}
			return byteArray;
		}

		public void Write(
			byte[] buffer,
			int itemCount,
			int itemSize
			){
			try{
				int returnValue = IgPDFCASStream_Write(mpCAS, buffer, itemCount, itemSize);
			}catch(Exception e){
				CPB(e);
			}
		}

		public int Flush(
			){
			int result = 0;
			try{
				// The result is the native flush result, or 0 when an exception was caught.
				result = IgPDFCASStream_Flush(mpCAS);
			}catch(Exception e){
				CPB(e);
			}
			return result;
		}
        #endregion
	}
}
