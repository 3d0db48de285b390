using System;
using App.Metadata;

using ImageGear.Core;
using ImageGear.Formats.PDF;

namespace FileStorage
{
/// <summary>
/// Wraps a native file handle; ReleaseHandle deletes it, so a handle passed to the pointer
/// constructor becomes owned by this object.
/// </summary>
internal class CasFile : ImGearPDFObject
    {
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
    private static extern IntPtr CASFile_Create(IntPtr p0, IntPtr p1, IGASFileModes p2);
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern void CASFile_Delete(IntPtr p0);
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern int CASFile_GetEOF(IntPtr p0);
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern void CASFile_SetPos(IntPtr p0, int p1);
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern int CASFile_Read(IntPtr p0, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)] byte[] p1, int p2);
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern int CASFile_Write(IntPtr p0, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)] byte[] p1, int p2);


	/// <summary>
	/// Create an managed object based on a pre-existing unmanaged object.
	/// </summary>
	/// <param name="pAsFile">A pre-existing unmanaged CAS object.</param>
	public CasFile(IntPtr pAsFile)
		{
		this.NativeObject = pAsFile;
		}
    
    /// <summary>
    /// Create an AS file with specified file info and access mode.
	/// </summary>
	public CasFile(CasFileSystem asFileSys, CasPathName asPathName, IGASFileModes mode)
		{
		try
			{
			// Native failures are reported through OnException and leave the handle unset.
			this.NativeObject = 
				CASFile_Create(asFileSys.NativeObject, 
							   asPathName.NativeObject, 
							   mode);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	internal override void ReleaseHandle()
		{
		try
			{
			CASFile_Delete(this.NativeObject);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	/// <summary>
	/// Get the file EOF position.
	/// </summary>
	/// <returns>The position of the end of a file.</returns>	
	public int GetLength()
		{
		int eofPos = 0;
		try
			{
			eofPos = CASFile_GetEOF(this.NativeObject);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return eofPos;
		}

	/// <summary>
	/// Set the file position.
	/// </summary>
	/// <param name="pos">Position in a file to move/write to.</param>
	public void SetPosition(int pos)
		{
		try
			{
			CASFile_SetPos(this.NativeObject, pos);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}
	    
	/// <summary>
	/// Read data from a file.
	/// </summary>
	/// <param name="readSize">Number of bytes to read.</param>
	/// <param name="pStream">The destination data stream.</param>
	public void ReadToStream(int readSize, EndianStream pStream)
		{
		// Set the buffer size to read blocks of data from 
		// a file and write them into a data stream.
		int bufferSize = 32768;
		// The buffer is allocated once; the chunk size only shrinks for the final short read.
		byte[] dataBuffer = new byte[bufferSize];
		while (readSize > 0)
			{
			if (readSize < bufferSize)
				{
				bufferSize = readSize;
				}
			int bufferedSize = 0;
			try
				{
				bufferedSize = CASFile_Read(this.NativeObject, 
											dataBuffer, 
											bufferSize);
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			// A zero or negative read ends the loop early, so the stream may end up shorter than
			// readSize.
			if (bufferedSize <= 0)
				{
				break;
				}
			pStream.Write(dataBuffer, 0, bufferedSize);
			readSize = readSize - bufferedSize;
			}

		// Set the stream position to the beginning of the stream.
		pStream.Seek(0, IGSeekOrigin.BEGIN);
		}

	/// <summary>
	/// Write entire stream to a file.
	/// </summary>
	/// <param name="pStream">The data stream to write.</param>
	/// <returns>The number of bytes written to the file.</returns>
	public int WriteFromStream(EndianStream pStream)
		{
		long orgPos = 0;
		int writeSize = 0;
		int totalSize = 0;
		try
			{
			orgPos = pStream.Position;
			pStream.Seek(0, IGSeekOrigin.END);
			// Only the data from the current position to the end is written; with position 2 in a
			// 10 byte stream, 8 bytes are written.
			totalSize = (int)(pStream.Position - orgPos);

			// Set the buffer size to read blocks of data from 
			// a data stream and write them into a file.
			int bufferSize = 65536;			
			byte[] dataBuffer = new byte[bufferSize];
			while (totalSize > 0)
				{
				if (totalSize < bufferSize)
					{
					bufferSize = totalSize;
					}
				// Seeks again each pass because the stream position is not relied on between
				// chunks; the offset is the running count of bytes written.
				pStream.Seek(orgPos + writeSize, IGSeekOrigin.BEGIN);
				// The bytes Read returns are not checked, so the full chunk size is always
				// written.
				pStream.Read(dataBuffer, 
							 0, 
							 bufferSize);
				try
					{
					// Write to the file.
					writeSize += CASFile_Write(this.NativeObject, 
											   dataBuffer, 
											   bufferSize);
					totalSize = totalSize - bufferSize;
					}
				catch (Exception e)
					{
					// Zeroing the remaining size ends the loop after a write failure; bytes
					// already written stay counted.
					totalSize = 0;
					this.OnException(e);
					}
				}
			}
		finally
			{
			// Position back
			pStream.Seek(orgPos, IGSeekOrigin.BEGIN);
			}
		return writeSize;
		}

	/// <summary>
	/// Write a data buffer into a file.
	/// </summary>
	/// <param name="dataBuffer">Data to write.</param>
	/// <returns>The number of bytes written to the file.</returns>
	public int WriteBytes(byte[] dataBuffer)
		{
		int writeSize = 0;
		try
			{
			// A null buffer throws and 0 is returned.
			writeSize = 
				CASFile_Write(this.NativeObject, 
							  dataBuffer, 
							  dataBuffer.Length);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return writeSize;
		}
	}

/// <summary>
/// Wraps the engine's default file system; its handle is deleted on release.
/// </summary>
internal class CasFileSystem : ImGearPDFObject
    {
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern IntPtr CASFileSys_Create();
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern IntPtr CASFileSys_Delete(IntPtr p0);
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern IntPtr CASFileSys_GetTempPathName(IntPtr p0, IntPtr p1);
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern void CASFileSys_ReleasePath(IntPtr p0, IntPtr p1);
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern int CASFileSys_RemoveFile(IntPtr p0, IntPtr p1);


	/// <summary>
	/// Create a default ASFile system.
	/// </summary>
	public CasFileSystem()
		{
		this.NativeObject = CASFileSys_Create();
		}
	internal override void ReleaseHandle()
		{
		try
			{
			CASFileSys_Delete(this.NativeObject);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	/// <summary>
	/// Get a temp file path name.
	/// </summary>
	/// <param name="asPathnameTemplate">Pathname template or null for
	/// the default template.</param>
	/// <returns>ASPathName.</returns>
	public CasPathName GetTempPath(CasPathName asPathnameTemplate)
		{
		IntPtr pPath = IntPtr.Zero;
		IntPtr pTemplatePath = IntPtr.Zero;
		// A null template is sent as zero so the engine uses its default template.
		if (asPathnameTemplate != null)
			{
			pTemplatePath = asPathnameTemplate.NativeObject;
			}
		try
			{
			pPath = 
				CASFileSys_GetTempPathName(this.NativeObject, 
										   pTemplatePath);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		// A wrapper is returned even on failure, holding a zero path; it deletes its handle on
		// release.
		return new CasPathName(pPath);
		}

	/// <summary>
	/// Release the AS file path.
	/// </summary>
	/// <param name="pPath">The path name.</param>
	public void ReleasePath(CasPathName pPath)
		{
		try
			{
			CASFileSys_ReleasePath(this.NativeObject, 
								   pPath.NativeObject);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	/// <summary>
	/// Remove the specified file.
	/// </summary>
	/// <param name="pPath">The path name to remove.</param>
	/// <returns>Result of the native remove call.</returns>
	public int RemoveFile(CasPathName pPath)
		{
		int result = 0;
		try
			{
			result = 
				CASFileSys_RemoveFile(this.NativeObject, 
									  pPath.NativeObject);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return result;
		}
	}

/// <summary>
/// Owns its native path handle and deletes it on release, including handles adopted through the
/// pointer constructor.
/// </summary>
internal class CasPathName : ImGearPDFObject
	{
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern void CASPathName_Delete(IntPtr p0);


	/// <summary>
	/// Create an managed object based on a pre-existing unmanaged object.
	/// </summary>
	/// <param name="pNativeASPathName">A pre-existing unmanaged CAS object.</param>
	public CasPathName(IntPtr pNativeASPathName)
		{
		this.NativeObject = pNativeASPathName;
		}

	internal override void ReleaseHandle()
		{
		try
			{
			CASPathName_Delete(this.NativeObject);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}
	}
}
