using System;

using ImageGear.Core;

namespace ImageGear.Formats.PDF
{
/// <summary>
/// Managed wrapper over a native system encoding; creation failures are passed to the
/// exception handler, as with the property accessors.
/// </summary>
public sealed class ImGearPDFSysEncoding : ImGearPDEObject
	{
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysEncoding_GetWMode")]
	private static extern short CPDFSysEncoding_GetWMode(IntPtr pEncoding);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysEncoding_IsIdentity")]
	private static extern bool CPDFSysEncoding_IsIdentity(IntPtr pEncoding);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysEncoding_IsMultiByte")]
	private static extern bool CPDFSysEncoding_IsMultiByte(IntPtr pEncoding);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysEncoding_CreateSysEncodingFromBaseName")]
	private static extern IntPtr CPDFSysEncoding_CreateSysEncodingFromBaseName(IntPtr pBaseEncodingName, 
																			   [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)] string[] pEncodingDifference);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysEncoding_CreateSysEncodingFromCMapName")]
	private static extern IntPtr CPDFSysEncoding_CreateSysEncodingFromCMapName(IntPtr pEncodingName);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysEncoding_CreateSysEncodingFromCodePage")]
	private static extern IntPtr CPDFSysEncoding_CreateSysEncodingFromCodePage(ImGearPDFCodePages pBaseEncodingName, 
																			   short pEncodingDifference);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysEncoding_Delete")]
	private static extern void CPDFSysEncoding_Delete(IntPtr pEncoding);


	/// <summary>
	/// Find out the writing mode of a PDF system encoding.
	/// </summary>
	/// <returns>The writing mode: 0=horizontal; 1=vertical</returns>
	public short WritingMode
		{
		get
			{
			// Zero, meaning horizontal, is returned when the native call fails.
			short mode = 0;
			try
				{
				mode = CPDFSysEncoding_GetWMode(this.NativeObject);
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			return mode;
			}
		}

	/// <summary>
	/// Find out if an encoding is a built in encoding, specifically Identity-H.
	/// </summary>
	public bool IsIdentity
		{
		get
			{
			bool isIdentity = false;
			try
				{
				isIdentity = CPDFSysEncoding_IsIdentity(this.NativeObject);
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			return isIdentity;
			}
		}

	/// <summary>
	/// Returns TRUE if a system encoding uses multiple byte.
	/// </summary>
	public bool IsMultiByte
		{
		get
			{
			bool isMultiByte = false;
			try
				{
				isMultiByte = CPDFSysEncoding_IsMultiByte(this.NativeObject);
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			return isMultiByte;
			}
		}

	internal ImGearPDFSysEncoding(IntPtr nativeObject)
		{
		this.NativeObject = nativeObject;
		}

	/// <summary>
	/// Create an encoding out of a base encoding and an encoding difference array.
	/// </summary>
	/// <param name="baseEncodingName">Atom of a base encoding name.</param>
	/// <param name="encodingDifference">The differences to the base encoding.</param>
	public ImGearPDFSysEncoding(ImGearPDFAtom baseEncodingName, 
								string[] encodingDifference)
		{
		try
			{
			// The difference array goes as an array of strings; a null base name throws and is
			// passed to the exception handler.
			this.NativeObject = 
				CPDFSysEncoding_CreateSysEncodingFromBaseName(baseEncodingName.NativeObject, 
															  encodingDifference);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}
	    
	/// <summary>
	/// Create a special Identity encoding based on the encoding name.
	/// </summary>
	/// <param name="encodingName">Atom of encoding name whose last
	/// character should be "H".</param>
	public ImGearPDFSysEncoding(ImGearPDFAtom encodingName)
		{
		try
			{
			// Failures are passed to the exception handler, as with the base name constructor.
			this.NativeObject = 
				CPDFSysEncoding_CreateSysEncodingFromCMapName(encodingName.NativeObject);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}
	    
	/// <summary>
	/// Create a built-in encoding.
	/// </summary>
	/// <param name="codePage">The code page.</param>
	/// <param name="writeMode">The writing mode.</param>
	public ImGearPDFSysEncoding(ImGearPDFCodePages codePage, 
								short writeMode)
		{
		try
			{
			// Failures are passed to the exception handler, as with the other constructors.
			this.NativeObject = 
				CPDFSysEncoding_CreateSysEncodingFromCodePage(codePage, 
															  writeMode);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	internal override void ReleaseNative()
		{
		CPDFSysEncoding_Delete(this.NativeObject);
		}
	}
}
