/*
 * Wraps a native file system object that hands out ASPathName handles for temporary files and
 * releases or removes them. The handle is created in the constructor and deleted by
 * InternalDesoryImpl.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace ImageGear.Formats.PDF.Internal
{
	internal class ASFileSys : ImageGear.Formats.PDF.ImGearPDFObject
	{

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CASFileSys_Create();

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CASFileSys_Delete(IntPtr arg);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CASFileSys_GetTempPathName(IntPtr arg0, IntPtr arg1);

		[DllImport("igPDF20nu.dll")]
		private static extern void CASFileSys_ReleasePath(IntPtr arg0, IntPtr arg1);

		[DllImport("igPDF20nu.dll")]
		private static extern Int32 CASFileSys_RemoveFile(IntPtr arg0, IntPtr arg1);


		public ASFileSys()
		{
			// Unlike the other calls, creation has no try/catch, so a failure here reaches the
			// caller.
			peer = CASFileSys_Create();
		}

		internal override void InternalDesoryImpl()
		{
			try
			{
				IntPtr result = CASFileSys_Delete(peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		//Methods

		public ASPathName GetTempPathName(ASPathName pathName)
		{
			IntPtr resPath = IntPtr.Zero;
			IntPtr pPath = IntPtr.Zero;

			// A null pathName is passed to the native call as IntPtr.Zero.
			if (pathName != null)
				pPath = pathName.peer;

			try
			{
				resPath = CASFileSys_GetTempPathName(peer, pPath);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
			// A new ASPathName is returned even when the call failed, and in that case it wraps
			// IntPtr.Zero.
			return new ASPathName(resPath);
		}

		public void ReleasePath(ASPathName pathName)
		{
			try
			{
				CASFileSys_ReleasePath(peer, pathName.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		public Int32 RemoveFile(ASPathName pathName)
		{
			Int32 result = 0;
			try
			{
				// Returns the native result code, or 0 if the call throws and HandleException
				// returns.
				result = CASFileSys_RemoveFile(peer, pathName.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
			return result;
		}
	}
}
