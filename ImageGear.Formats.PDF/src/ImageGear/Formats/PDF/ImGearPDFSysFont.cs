using System;
using System.Text;

using ImageGear.Core;

namespace ImageGear.Formats.PDF
{
/// <summary>
/// Managed wrapper over a native system font handle; every member forwards to the engine and routes
/// native errors through OnException instead of throwing directly.
/// </summary>
public sealed class ImGearPDFSysFont : ImGearPDEObject
	{
	// Delegates and fields for a list of user-specified FontEnumerate methods.
	public delegate bool ImGearPDFSysFontEnumerate(ImGearPDFSysFont systemFont, 
												   object userData);

	// Delegate and field for the developer's callback method that calls
	// the user's function(s) specified in a call to Enumerate.
	private delegate ushort NativeEnumerateCallback(IntPtr pSysFont,
												   IntPtr pClientData);
	/// <summary>
	/// Held in a static field so the delegate passed to native code stays reachable for the whole
	/// enumeration; a delegate created per call could be collected while the engine still holds its
	/// function pointer.
	/// </summary>
	private static NativeEnumerateCallback pFontEnumerateDelegate = new NativeEnumerateCallback(EnumerateDelegateHelper);
	/// <summary>
	/// Enumeration state is static, so only one Enumerate call may run at a time; a second
	/// concurrent call would replace the callback and user data seen by the first.
	/// </summary>
	private static ImGearPDFSysFontEnumerate userFontEnumerationCallback;

	private static object userDefinedUserData;

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_GetName")]
	private static extern IntPtr CPDFSysFont_GetName(IntPtr pSystemFont);

	/// <summary>
	/// The three overloads share one native entry point and differ only in which out parameter is
	/// passed by reference, so each property asks for exactly one of registry, ordering or
	/// supplement and passes zero for the rest.
	/// </summary>
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_GetCIDSystemInfo")]
	private static extern void CPDFSysFont_GetCIDSystemInfo(IntPtr pSystemFont, 
															ref IntPtr pRegistry, 
															IntPtr pOrdering, 
															IntPtr Supplement);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_GetCIDSystemInfo")]
	private static extern void CPDFSysFont_GetCIDSystemInfo(IntPtr pSystemFont, 
															IntPtr sRegistry, 
															ref IntPtr pOrdering, 
															IntPtr Supplement);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_GetCIDSystemInfo")]
	private static extern void CPDFSysFont_GetCIDSystemInfo(IntPtr pSystemFont, 
															IntPtr sRegistry, 
															IntPtr Ordering, 
															ref int Supplement);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_Delete")]
	private static extern void CPDFSysFont_Delete(IntPtr pSysFont);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_EnumerateSysFont")]
	private static extern void CPDFSysFont_EnumerateSysFont([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)]NativeEnumerateCallback fontEnumerateCallback, 
															IntPtr pClientData);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_FindSysFont")]
	private static extern IntPtr CPDFSysFont_FindSysFont([System.Runtime.InteropServices.InAttribute()] ImGearPDEFontAttrs pFontAttrs, 
														 ImGearPDESysFontMatchFlags dwOptions);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_FindSysFontForPDEFont")]
	private static extern IntPtr CPDFSysFont_FindSysFontForPDEFont(IntPtr pFont, 
																   ImGearPDESysFontMatchFlags dwOptions);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_GetAttrs")]
	private static extern void CPDFSysFont_GetAttrs(IntPtr pSysFont, 
													[System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.OutAttribute()] ImGearPDEFontAttrs pFontAttrs);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_GetInfo")]
	private static extern void CPDFSysFont_GetInfo(IntPtr pSysFont, 
												   [System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.OutAttribute()] ImGearPDEFontInfo pFontInfo);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_GetCreateFlags")]
	private static extern ImGearPDEFontCreateFlags CPDFSysFont_GetCreateFlags(IntPtr pSysFont, 
																			  IntPtr pSystemEncoding);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_GetWidths")]
	private static extern void CPDFSysFont_GetWidths(IntPtr pSysFont, 
													 [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)] short[] pWidths);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "CPDFSysFont_GetWidthsEx")]
	private static extern void CPDFSysFont_GetWidthsEx(IntPtr pSysFont, 
													   [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)] short[] pWidths, 
													   [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)] int[] pDesignVector);


	/// <summary>
	/// The name of the system font.
	/// </summary>
	public ImGearPDFAtom Name
		{
		get
			{
			ImGearPDFAtom atom = null;
			try
				{
				// The returned pointer is wrapped directly as an atom handle; ImGearPDFAtom owns
				// no native memory, so nothing is freed here.
				atom = new ImGearPDFAtom(CPDFSysFont_GetName(this.NativeObject));
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			return atom;
			}
		}
		    
	/// <summary>
	/// The character collection's registry, e.g. Adobe.
	/// </summary>
	public ImGearPDFAtom CIDRegistry
		{
		get
			{
			ImGearPDFAtom atom = null;
			try
				{
				// The parameterless atom starts with the null atom value (-1); if the native call
				// does not write the registry, the atom stays null rather than zero.
				atom = new ImGearPDFAtom();
				CPDFSysFont_GetCIDSystemInfo(this.NativeObject, 
											 ref atom.m_handle, 
											 IntPtr.Zero, 
											 IntPtr.Zero);
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			return atom;
			}
		}

	/// <summary>
	/// The character collection's ordering, e.g. Japan1.
	/// </summary>
	public ImGearPDFAtom CIDOrdering
		{
		get
			{
			ImGearPDFAtom atom = null;
			try
				{
				atom = new ImGearPDFAtom();
				CPDFSysFont_GetCIDSystemInfo(this.NativeObject, 
											 IntPtr.Zero, 
											 ref atom.m_handle, 
											 IntPtr.Zero);
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			return atom;
			}
		}

	/// <summary>
	/// The character collection's supplement number.
	/// </summary>
	public int CIDSupplement
		{
		get
			{
			// Left at zero when the native call fails, so zero can mean either supplement 0 or an
			// error reported through OnException.
			int supp = 0;
			try
				{
				CPDFSysFont_GetCIDSystemInfo(this.NativeObject, 
											 IntPtr.Zero, 
											 IntPtr.Zero, 
											 ref supp);
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			return supp;
			}
		}

	internal ImGearPDFSysFont(IntPtr nativeObject)
		{
		this.NativeObject = nativeObject;
		}
	
	internal override void ReleaseNative()
		{
		CPDFSysFont_Delete(this.NativeObject);
		}

	/// <summary>
	/// Runs on the native enumeration thread for each font; the wrapper it builds is handed to the
	/// user callback and its result is converted to the engine's boolean so the engine can stop
	/// enumerating when the callback returns false.
	/// </summary>
	private static ushort EnumerateDelegateHelper(IntPtr pSysFont, 
												  IntPtr pClientData)
		{
		bool result = false;
		ImGearPDFSysFont systemFont = 
			new ImGearPDFSysFont(pSysFont);
		// No null check: Enumerate must be given a non-null callback, otherwise this throws inside
		// the native callback.
		result = userFontEnumerationCallback(systemFont, userDefinedUserData);
		return ImGearPDF.BoolToUShort(result);
		}
	
	/// <summary>
	/// Enumerate all the usable system fonts.
	/// </summary>
	/// <param name="fontEnumerationCallback">Callback method provided
	/// by the developer to enumerate the font list.</param>
	/// <param name="userData">A client data defined by the developer
	/// to pass to the callback function.</param>
	public static void Enumerate(ImGearPDFSysFontEnumerate fontEnumerationCallback, 
								 object userData)
		{
		try
			{
			userFontEnumerationCallback = fontEnumerationCallback;
			userDefinedUserData = userData;
		
			// Client data is passed as zero because the managed user data travels through the
			// static field instead of through the native pointer.
			CPDFSysFont_EnumerateSysFont(pFontEnumerateDelegate, IntPtr.Zero);

			// Cleared so the user callback and data are not kept alive after enumeration; if the
			// native call throws, these lines are skipped and the static references stay set.
			userFontEnumerationCallback = null;
			userDefinedUserData = null;
			}
		catch (Exception)
			{
			}
		}

	/// <summary>
	/// Find a system font which matches the font attributes.
	/// </summary>
	/// <param name="attributes">The font attributes.</param>
	/// <param name="options">The match flags.</param>
	/// <returns>Matching system font.</returns>
	public static ImGearPDFSysFont FindSysFont(ImGearPDEFontAttrs attributes, 
											   ImGearPDESysFontMatchFlags options)
		{
		ImGearPDFSysFont systemFont = null;
		try
			{
			// A failed match returns a zero handle, which gives null rather than a wrapper.
			IntPtr pSysFont = CPDFSysFont_FindSysFont(attributes, 
													  options);
			if (pSysFont != IntPtr.Zero)
				{
				systemFont = new ImGearPDFSysFont(pSysFont);
				}
			}
		catch (Exception)
			{
			}
		return systemFont;
		}

	/// <summary>
	/// Find a least common system font to a PDEFont to subset or reencode.
	/// </summary>
	/// <param name="font">The PDEFont we want to match.</param>
	/// <param name="options">Match option flags
	/// (ImGearPDESysFontMatchFlags).</param>
	/// <returns>The found system font.</returns>
	public static ImGearPDFSysFont FindSysFont(ImGearPDEFont font, 
											   ImGearPDESysFontMatchFlags options)
		{
		ImGearPDFSysFont systemFont = null;
		try
			{
			// As with the attribute overload, no match gives null; a null font throws here and
			// returns null.
			IntPtr pSysFont = CPDFSysFont_FindSysFontForPDEFont(font.NativeObject, options);
			if (pSysFont != IntPtr.Zero)
				{
				systemFont = new ImGearPDFSysFont(pSysFont);
				}
			}
		catch (Exception)
			{
			}
		return systemFont;
		}

	/// <summary>
	/// Get the attributes of a system font.
	/// </summary>
	public ImGearPDEFontAttrs GetAttributes()
		{
		// The attribute object is marshalled in and out, so the native call fills this instance;
		// on failure its defaults are returned.
		ImGearPDEFontAttrs attrs = new ImGearPDEFontAttrs();
		try
			{
			CPDFSysFont_GetAttrs(this.NativeObject, 
								 attrs);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return attrs;
		}

	/// <summary>
	/// Get the font info of a system font.
	/// </summary>
	public ImGearPDEFontInfo GetInfo()
		{
		ImGearPDEFontInfo info = new ImGearPDEFontInfo();
		try
			{
			CPDFSysFont_GetInfo(this.NativeObject, 
								info);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return info;
		}

	/// <summary>
	/// Report what font create flag should we select for a encoding given 
	/// the underlying system font capability. For example, all TrueType system
	/// support only one Microsoft encoding.
	/// </summary>
	/// <param name="systemEncoding">Encoding to use for a new PDEFont.</param>
	/// <returns>One of the ImGearPDEFontCreateFlags enumeration
	/// members.</returns>
	public ImGearPDEFontCreateFlags GetCreateFlags(ImGearPDFSysEncoding systemEncoding)
		{
		// Returned unchanged when the native call fails, so an error reads as creation not
		// allowed.
		ImGearPDEFontCreateFlags result = ImGearPDEFontCreateFlags.
										  CREATE_NOT_ALLOWED;
		try
			{
			result = CPDFSysFont_GetCreateFlags(this.NativeObject, 
												systemEncoding.NativeObject);
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return result;
		}

	/// <summary>
	/// Get the unicode to double byte widths for known "two byte" encodings.
	/// </summary>
	/// <param name="designVector">An array of 
	/// snapshot/multiple master font instance values on input.
	/// First 4 number of designVector must be 100*width, 100*weight, 
	/// value square for Ital axis and value square for Opsz axis.</param>
	public short[] GetWidths(int[] designVector)
		{
		// Fixed at 256 entries, one per single byte code; the native calls write into this buffer
		// and must not write more than that.
		short[] widths = new short[256];
		try
			{
			// A null design vector uses the plain width call; otherwise the vector goes to the
			// extended call for multiple master instances.
			if (designVector == null)
				{
				CPDFSysFont_GetWidths(this.NativeObject, 
									  widths);
				}
			else
				{
				CPDFSysFont_GetWidthsEx(this.NativeObject, 
										widths, 
										designVector);
				}
			}
		catch (Exception e)
			{
			this.OnException(e);
			}
		return widths;
		}
	}
}
