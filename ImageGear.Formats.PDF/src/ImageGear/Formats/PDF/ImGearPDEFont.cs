using System;

using ImageGear.Core;

namespace ImageGear.Formats.PDF
{
/// <summary>
/// Managed wrapper over a native PDE font; the creating constructors turn native failures into an
/// OPERATION_NOT_PERMITTED error, while the other members report through OnException.
/// </summary>
public sealed class ImGearPDEFont : ImGearPDEObject
	{
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_GetCreateNeedFlags")]
	private static extern ImGearPDEFontCreateNeedFlags CPDEFont_GetCreateNeedFlags(IntPtr pFont);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_IsEmbedded")]
	private static extern bool CPDEFont_IsEmbedded(IntPtr pFont);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_IsMultiByte")]
	private static extern bool CPDEFont_IsMultiByte(IntPtr pFont);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_CreatePDEFont")]
	private static extern IntPtr CPDEFont_CreatePDEFont([System.Runtime.InteropServices.InAttribute()] ImGearPDEFontAttrs pFontAttributes, 
														int firstCharacterIndex, 
														int lastCharacterIndex, 
														[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)] short[] pWidths, 
														[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)] string[] pGlyphNames, 
														IntPtr dBaseEncodingName, 
														IntPtr pFontStream, 
														int length, 
														int encryptedPartLength, 
														int remainingPartLength);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_CreatePDEFontFromSysFont")]
	private static extern IntPtr CPDEFont_CreatePDEFontFromSysFont(IntPtr pSysFont, 
																   ImGearPDEFontCreateFlags options, 
																   IntPtr dwSnapshotName, 
																   [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)] int[] pDesignVector);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_CreatePDEFontFromSysFontAndEncoding")]
	private static extern IntPtr CPDEFont_CreatePDEFontFromSysFontAndEncoding(IntPtr pSysFont, 
																			  IntPtr pSysEncoding, 
																			  IntPtr dBaseFontName, 
																			  ImGearPDEFontCreateFlags options);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_CreatePDEFontFromSysFontWithParams")]
	private static extern IntPtr CPDEFont_CreatePDEFontFromSysFontWithParams(IntPtr pSysFont, [System.Runtime.InteropServices.InAttribute()] FileStorage.NativeSysFontParams p);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_Delete")]
	private static extern void CPDEFont_Delete(IntPtr pFont);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_GetAttrs")]
	private static extern void CPDEFont_GetAttrs(IntPtr pFont, 
												 [System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.OutAttribute()] ImGearPDEFontAttrs pFontAttrs);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_GetSysEncoding")]
	private static extern IntPtr CPDEFont_GetSysEncoding(IntPtr pFont);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_GetSysFont")]
	private static extern IntPtr CPDEFont_GetSysFont(IntPtr pFont);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_SetSysEncoding")]
	private static extern void CPDEFont_SetSysEncoding(IntPtr pFont, 
													   IntPtr pSysEncoding);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_SetSysFont")]
	private static extern void CPDEFont_SetSysFont(IntPtr pFont, 
												   IntPtr pSysFont);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_GetOneByteEncoding")]
	private static extern bool CPDEFont_GetOneByteEncoding(IntPtr pFont, int[] pEncoding);
	
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_GetWidths")]
	private static extern void CPDEFont_GetWidths(IntPtr pFont, 
												  short[] pWidths);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_CreateToUnicodeNow")]
	private static extern void CPDEFont_CreateToUnicodeNow(IntPtr pFont, 
														   IntPtr pCosDoc);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_CreateWidthsNow")]
	private static extern void CPDEFont_CreateWidthsNow(IntPtr pFont, 
														IntPtr pCosDoc);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_EmbedNow")]
	private static extern void CPDEFont_EmbedNow(IntPtr pFont, 
												 IntPtr pCosDoc);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_EmbedNowDontSubset")]
	private static extern void CPDEFont_EmbedNowDontSubset(IntPtr pFont, 
														   IntPtr pCosDoc);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_GetCodeByteCount")]
	private static extern int CPDEFont_GetCodeByteCount(IntPtr pFont, 
														[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)] string sInText, 
														int length);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_GetWidthsNow")]
	private static extern void CPDEFont_GetWidthsNow(IntPtr pFont, 
													 IntPtr pCosDoc);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_SubsetNow")]
	private static extern void CPDEFont_SubsetNow(IntPtr pFont, 
												  IntPtr pCosDoc);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDEFont_SumWidths")]
	private static extern int CPDEFont_SumWidths(IntPtr pFont, 
												 [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)] string sInText, 
												 int length);

	/// <summary>
	/// Get the missing control flags of a PDEFont.
	/// </summary>
	/// <returns>One of the ImGearPDEFontCreateNeedFlags
	/// enumeration members.</returns>
	public ImGearPDEFontCreateNeedFlags CreateNeedFlags
		{
		get
			{
			// Zero, meaning no flags, is returned when the native call fails.
			ImGearPDEFontCreateNeedFlags flags = 
				(ImGearPDEFontCreateNeedFlags)0;
			try
				{
				flags = CPDEFont_GetCreateNeedFlags(this.NativeObject);
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			return flags;
			}
		}

	/// <summary>
	/// Test whether a PDEFont is embedded in the PDF file.
	/// </summary>
	/// <returns>Boolean that indicates whether a font
	/// is embedded in the PDF file.</returns>
	public bool IsEmbedded
		{
		get
			{
			bool isEmbedded = false;
			try
				{
				isEmbedded = CPDEFont_IsEmbedded(this.NativeObject);
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			return isEmbedded;
			}
		}

	/// <summary>
	/// Check whether a PDEFont uses a multiple byte encoding.
	/// </summary>
	/// <returns>Boolean that indicates whether a font uses
	/// a multiple byte encoding.</returns>
	public bool IsMultibyte
		{
		get
			{
			bool isMultibyte = false;
			try
				{
				isMultibyte = CPDEFont_IsMultiByte(this.NativeObject);
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			return isMultibyte;
			}
		}

	internal ImGearPDEFont(IntPtr nativeObject)
		{
		this.NativeObject = nativeObject;
		}

	/// <summary>
	/// Create a PDFOnly PDEFont with standard type1 widths.
	/// </summary>
	public ImGearPDEFont(ImGearPDEFontAttrs attributes, 
						 int firstCharacterIndex, 
						 int lastCharacterIndex, 
						 short[] widths, string[] glyphNames, 
						 ImGearPDFAtom encodingBaseName, 
						 ImGearPDFStream fontStream, 
						 int length, 
						 int encryptedPartLength, 
						 int remainingPartLength)
		{
		try
			{
			// A missing base encoding name becomes the null atom (-1) so the engine always gets an
			// atom value instead of a zero pointer.
			if (encodingBaseName == null)
				{
				encodingBaseName = new ImGearPDFAtom();
				}
			this.NativeObject = 
				CPDEFont_CreatePDEFont(attributes, 
									   firstCharacterIndex, 
									   lastCharacterIndex, 
									   widths, 
									   glyphNames, 
									   encodingBaseName.NativeObject, 
									   fontStream != null ?
									   fontStream.NativeObject : IntPtr.Zero, 
									   length, 
									   encryptedPartLength, 
									   remainingPartLength);
			}
		catch (Exception)
			{
			// Any native exception is replaced by this error, so the original exception detail is
			// not passed on.
			ImGearException.ThrowError(ImGearErrorCodes.OPERATION_NOT_PERMITTED, 
									   "Can't create font from specified attributes.");
			}
		}

	/// <summary>
	/// Create a PDEFont from system font using default encoding.
	/// </summary>
	public ImGearPDEFont(ImGearPDFSysFont systemFont, 
						 ImGearPDEFontCreateFlags options, 
						 ImGearPDFAtom snapshotName, 
						 int[] designVector)
		{
		try
			{
			// A missing snapshot name becomes the null atom, as with the base encoding name above.
			if (snapshotName == null)
				{
				snapshotName = new ImGearPDFAtom();
				}
			this.NativeObject = 
				CPDEFont_CreatePDEFontFromSysFont(systemFont.NativeObject, 
												  options, 
												  snapshotName.NativeObject, 
												  designVector);
			}
		catch (Exception)
			{
			ImGearException.ThrowError(ImGearErrorCodes.OPERATION_NOT_PERMITTED, 
									   "Can't create font from specified system font.");
			}
		}

	/// <summary>
	/// Create a PDEFont from a system font and a user-specified encoding.
	/// </summary>
	public ImGearPDEFont(ImGearPDFSysFont systemFont, 
						 ImGearPDFSysEncoding systemEncoding, 
						 ImGearPDFAtom baseFontName, 
						 ImGearPDEFontCreateFlags options)
		{
		try
			{
			// A missing base font name becomes the null atom before the call.
			if (baseFontName == null)
				{
				baseFontName = new ImGearPDFAtom();
				}
			this.NativeObject = 
				CPDEFont_CreatePDEFontFromSysFontAndEncoding(systemFont.NativeObject, 
															 systemEncoding.NativeObject, 
															 baseFontName.NativeObject, 
															 options);
			}
		catch (Exception)
			{
			ImGearException.ThrowError(ImGearErrorCodes.OPERATION_NOT_PERMITTED, 
									   "Can't create font from specified system font and encoding.");
			}
		}

	/// <summary>
	/// Create a PDEFont from system font with aditional parameters.
	/// </summary>
	public ImGearPDEFont(ImGearPDFSysFont systemFont, 
						 ImGearPDEFontCreateFromSysFontParams parameters)
		{
		try
			{
			// Parameters are passed through their marshalled native form; a null systemFont or
			// parameters throws and ends in the error below.
			this.NativeObject = 
				CPDEFont_CreatePDEFontFromSysFontWithParams(systemFont.NativeObject, 
															parameters.NativeObject);
			}
		catch (Exception)
			{
			ImGearException.ThrowError(ImGearErrorCodes.OPERATION_NOT_PERMITTED, 
									   "Can't create font from specified parameters.");
			}
		}

	internal override void ReleaseNative()
		{
		CPDEFont_Delete(this.NativeObject);
		}

	/// <summary>
	/// Get the attributes of a PDEFont.
	/// </summary>
	public ImGearPDEFontAttrs GetAttributes()
		{
		ImGearPDEFontAttrs attributes = new ImGearPDEFontAttrs();
		try
			{
			CPDEFont_GetAttrs(this.NativeObject, 
							  attributes);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return attributes;
		}

	/// <summary>
	/// Get the system encoding used to create the PDEFont.
	/// </summary>
	/// <returns>The encoding.</returns>
	public ImGearPDFSysEncoding GetSysEncoding()
		{
		ImGearPDFSysEncoding encoding = null;
		try
			{
			// Wrapped with no zero check, so a font without a system encoding gives a wrapper
			// around a zero handle.
			encoding = 
				new ImGearPDFSysEncoding(CPDEFont_GetSysEncoding(this.NativeObject));
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return encoding;
		}

	/// <summary>
	/// Get the system font associated to the PDEFont.
	/// </summary>
	/// <returns>The associated system font.</returns>
	public ImGearPDFSysFont GetSysFont()
		{
		ImGearPDFSysFont systemFont = null;
		try
			{
			// Wrapped with no zero check, as with GetSysEncoding.
			systemFont = 
				new ImGearPDFSysFont(CPDEFont_GetSysFont(this.NativeObject));
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return systemFont;
		}

	/// <summary>
	/// Set the system encoding of a PDEFont, overwriting the default.
	/// </summary>
	public void SetSysEncoding(ImGearPDFSysEncoding systemEncoding)
		{
		try
			{
			CPDEFont_SetSysEncoding(this.NativeObject, 
									systemEncoding.NativeObject);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	/// <summary>
	/// Set the system font of the PDEFont, overwriting the default.
	/// </summary>
	/// <param name="systemFont">System font.</param>
	public void SetSysFont(ImGearPDFSysFont systemFont)
		{
		try
			{
			CPDEFont_SetSysFont(this.NativeObject, 
								systemFont.NativeObject);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	/// <summary>
	/// Returns the 256 glyph name atoms of a single byte encoding, or null when the engine reports
	/// none for this font.
	/// </summary>
	public ImGearPDFAtom[] GetOneByteEncoding()
		{
		ImGearPDFAtom[] encoding = null;
		try
			{
			// Atom handles come back as 32-bit integers, one per code 0 to 255.
			int[] aIntEncoding = new int[256];

			// Get the encoding from the PDEFont.
			if (CPDEFont_GetOneByteEncoding(this.NativeObject, 
											aIntEncoding))
				{
				encoding = new ImGearPDFAtom[256];

				// Loop through the array and write the names as IntPtr 
				// values to the managed object.
				for (int i=0; i<256; i++)
					{
					// Each integer is widened to a pointer and wrapped as an atom; atoms own
					// nothing, so no native memory is freed here.
					encoding[i] = new ImGearPDFAtom((IntPtr)aIntEncoding[i]);
					}
				}
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return encoding;
		}

	/// <summary>
	/// Get the PDFOnly PDEFont with standard type1 width or
	/// the computed width of a system font.
	/// </summary>
	public short[] GetWidths()
		{
		// Fixed at 256 entries, one per single byte code; the native call fills this buffer.
		short[] widths = new short[256];
		try
			{
			CPDEFont_GetWidths(this.NativeObject, 
							   widths);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return widths;
		}

	/// <summary>
	/// Create an used nonsymbolicOrSymbolicSubsetCMap as a ToUnicode CMap.
	/// </summary>
	/// <param name="document">Contains a subsetted font which has been
	/// embedded in the PDF file.</param>
	public void CreateToUnicodeNow(ImGearPDFDocument document)
		{
		try
			{
			// Works on the document's Cos level object, so the document must be open and the font
			// already subset and embedded in it.
			CPDEFont_CreateToUnicodeNow(this.NativeObject, 
										document.PDFDoc.CosDoc);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	/// <summary>
	/// Creates an Widths array from a system font.
	/// </summary>
	public void CreateWidthsNow(ImGearPDFDocument document)
		{
		try
			{
			CPDEFont_CreateWidthsNow(this.NativeObject, 
									 document.PDFDoc.CosDoc);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	/// <summary>
	/// Embed a PDEFont into a PDF document.
	/// </summary>
	public void EmbedNow(ImGearPDFDocument document)
		{
		try
			{
			CPDEFont_EmbedNow(this.NativeObject, 
							  document.PDFDoc.CosDoc);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	/// <summary>
	/// Embed a PDEFont into a PDF document.
	/// </summary>
	public void EmbedNowDontSubset(ImGearPDFDocument document)
		{
		try
			{
			CPDEFont_EmbedNowDontSubset(this.NativeObject, 
										document.PDFDoc.CosDoc);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	/// <summary>
	/// Convert text string into character code(s).
	/// </summary>
	/// <param name="text">Text string to convert.</param>
	public int GetCodeByteCount(string text)
		{
		int count = 0;
		try
			{
			// The managed string is marshalled as ANSI and the length passed is its byte count;
			// a null text throws and returns 0.
			count = CPDEFont_GetCodeByteCount(this.NativeObject, 
											  text, 
											  System.Text.Encoding.Default.GetByteCount(text));
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return count;
		}

	/// <summary>
	/// Update the width of PDEFont.
	/// </summary>
	public void GetWidthsNow(ImGearPDFDocument document)
		{
		try
			{
			CPDEFont_GetWidthsNow(this.NativeObject, 
								  document.PDFDoc.CosDoc);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	/// <summary>
	/// Composes a subset font file from non-white space character.
	/// </summary>
	public void SubsetNow(ImGearPDFDocument document)
		{
		try
			{
			CPDEFont_SubsetNow(this.NativeObject, 
							   document.PDFDoc.CosDoc);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		}

	/// <summary>
	/// Sum all the widths from CID in text.
	/// </summary>
	/// <param name="text">Text string to use in sum.</param>
	public int SumWidths(string text)
		{
		int widths = 0;
		try
			{
			// Marshalled the same way as GetCodeByteCount; a null text throws and returns 0.
			widths = CPDEFont_SumWidths(this.NativeObject, 
										text, 
										System.Text.Encoding.Default.GetByteCount(text));
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return widths;
		}
	}
}
