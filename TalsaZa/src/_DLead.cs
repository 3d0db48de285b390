/*
 * Declares the managed view of a COM component's dispatch interface, with members that take image
 * settings, file names, memory handles, device contexts, region shapes and annotation handles.
 * Nothing is implemented in managed code. The runtime creates a proxy for the COM object and sends
 * every call through IDispatch, choosing the target member by its DispId alone. Arguments and
 * results travel as automation types: strings as BSTRs, object values as VARIANTs, handles and OLE
 * colours as 32-bit integers, and pictures as IPictureDisp pointers. The managed side holds no
 * state, so anything a call changes lives in the COM object and is seen by later calls on that
 * same object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace TalsaZa
{
	/// <summary>
	/// Because of ComImport and the Guid below, casting a COM object to this type makes the runtime
	/// call QueryInterface for that IID. If the object does not answer it, the cast throws
	/// InvalidCastException.
	/// </summary>
	[ComImport]
	[TypeLibType(4112)]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[Guid("00080001-B1BA-11CE-ABC6-F5B2E79D9E3F")]
	public interface _DLead
	{
		/// <summary>
		/// With InternalCall there is no managed body; the runtime supplies one that forwards the
		/// call and its arguments to the COM object.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-552)]
		void AboutBox();
		
		/// <summary>
		/// A short crosses as a 16-bit signed value, so an int argument must be narrowed first. For
		/// example, 40000 cast unchecked becomes 40000 - 65536 = -25536, while a checked cast
		/// throws OverflowException.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(240)]
		short Average(short iDim);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(241)]
		short Median(short iDim);
		
		/// <summary>
		/// Most members return short. This declaration gives that value no meaning of its own, so
		/// callers must compare it with codes the COM object defines rather than treat it as a
		/// boolean.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(242)]
		short Contrast(short iChange);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(243)]
		short Despeckle();
		
		/// <summary>
		/// Flip, like Despeckle, Grayscale, Invert and the other parameterless members, can only
		/// act on state already held by the COM object. Its effect therefore depends on which
		/// earlier calls ran on that object.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(244)]
		short Flip();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(245)]
		short Grayscale();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(246)]
		short HistoEqualize();
		
		/// <summary>
		/// An angle here is a 16-bit short, while Rotate takes its angle as a 32-bit int and
		/// AnnRotate as a float, so the same angle may need a different conversion for each.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(247)]
		short Hue(short iAngle);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(248)]
		short Intensity(short iChange);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(249)]
		short Invert();
		
		/// <summary>
		/// OLE_HANDLE values are passed as 32-bit ints. A window handle held as IntPtr must be
		/// converted with ToInt32, which throws OverflowException in a 64-bit process when the
		/// value does not fit in 32 bits.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(250)]
		short TwainAcquire([ComAliasName("StdType.OLE_HANDLE")] int hWnd);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(251)]
		short TwainSelect([ComAliasName("StdType.OLE_HANDLE")] int hWnd);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(252)]
		short Sharpen(short iChange);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(253)]
		short Saturation(short iChange);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(254)]
		short Reverse();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(255)]
		short ForceRepaint();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(256)]
		short Mosaic(short iDim);
		
		/// <summary>
		/// Selector arguments such as iType are plain shorts, not enums, so nothing in this
		/// declaration keeps an out-of-range value from reaching the COM object.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(257)]
		short SpatialFilter(short iType);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(258)]
		short BinaryFilter(short iType);
		
		/// <summary>
		/// The managed string is sent as a newly built BSTR, and bMultiPage as a VARIANT_BOOL,
		/// where true becomes -1 and false becomes 0. All five arguments are matched by position.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(259)]
		short Save([MarshalAs(UnmanagedType.BStr)] string pszName, short iFormat, short iBitsPerPixel, short iQuality, bool bMultiPage);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(260)]
		short Posterize(short iLevels);
		
		/// <summary>
		/// The returned IPictureDisp pointer is wrapped in a runtime callable wrapper. The COM
		/// object behind it stays referenced until that wrapper is released, for example with
		/// Marshal.ReleaseComObject, or collected.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(261)]
		[return: ComAliasName("StdType.IPictureDisp")]
		[return: MarshalAs(UnmanagedType.Interface)]
		StdType.IPictureDisp GetPicture();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(262)]
		short SetPicture([ComAliasName("StdType.IPictureDisp")] [MarshalAs(UnmanagedType.Interface)] StdType.IPictureDisp pPicture);
		
		/// <summary>
		/// OLE_COLOR crosses as a 32-bit unsigned value laid out as 0x00BBGGRR, so pure red is
		/// 0x000000FF (255) and pure blue is 0x00FF0000. ColorTranslator.ToOle builds this layout
		/// from a Color but returns int, which must be cast to uint.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(263)]
		short Rotate(int iAngle, bool bResize, [ComAliasName("StdType.OLE_COLOR")] uint crFill);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(264)]
		short Emboss(short iDirection, short iDepth);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(265)]
		short AddNoise(short iRange, short iChannel);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(266)]
		short IntensityDetect(short iLow, short iHigh);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(267)]
		short Fill([ComAliasName("StdType.OLE_COLOR")] uint crFill);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(268)]
		short StretchIntensity();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(269)]
		short Deskew();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(270)]
		short GammaCorrect(short iGamma);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(271)]
		short Shear(short iAngle, bool bHorizontal, [ComAliasName("StdType.OLE_COLOR")] uint crFill);
		
		/// <summary>
		/// Sizes and positions in this interface are floats, sent as 4-byte reals. A double
		/// argument is narrowed and can lose precision beyond about seven significant digits.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(272)]
		short CreateBitmap(float fWidth, float fHeight, short iBitsPerPixel);
		
		/// <summary>
		/// Every member here with fLeft, fTop, fWidth and fHeight takes them in that order as four
		/// separate floats. DrawLine instead takes two end points.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(273)]
		short Render([ComAliasName("StdType.OLE_HANDLE")] int hDC, float fLeft, float fTop, float fWidth, float fHeight);
		
		/// <summary>
		/// ReleaseBitmapDC takes no argument, so it cannot name the DC returned here; only the COM
		/// object's own state can pair them. The same holds for GetClientDC and ReleaseClientDC.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(274)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		int GetBitmapDC();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(275)]
		short ReleaseBitmapDC();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(276)]
		short Halftone(short iType, int iAngle);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(277)]
		short Size(float fWidth, float fHeight, short iFlags);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(278)]
		short Copy(short iFlags);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(279)]
		short Paste(short iFlags);
		
		/// <summary>
		/// iBitsPerPixel, iPage and iPages are shorts, so page numbers above 32767 cannot be
		/// requested through this call.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(280)]
		short Load([MarshalAs(UnmanagedType.BStr)] string pszName, short iBitsPerPixel, short iPage, short iPages);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(281)]
		short SetDIB([ComAliasName("StdType.OLE_HANDLE")] int hDIB);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(282)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		int GetDIB();
		
		/// <summary>
		/// All three handles share one int type, so swapping hBitmap and hPalette still compiles;
		/// only the argument position tells the COM object which is which.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(283)]
		short SetDDB([ComAliasName("StdType.OLE_HANDLE")] int hDC, [ComAliasName("StdType.OLE_HANDLE")] int hBitmap, [ComAliasName("StdType.OLE_HANDLE")] int hPalette);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(284)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		int GetDDB([ComAliasName("StdType.OLE_HANDLE")] int hDC);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(285)]
		short RemapIntensity(short iChannel);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(286)]
		short GetHistogram(short iChannel);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(287)]
		short ColorRes(short iBitsPerPixel, short iPalette, short iDither, short iColors);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(288)]
		short Capture([ComAliasName("StdType.OLE_HANDLE")] int hDC, float fLeft, float fTop, float fWidth, float fHeight);
		
		/// <summary>
		/// The flags here are a 32-bit int, while Copy, Paste and Underlay take theirs as a short.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(289)]
		short ColorSeparate(int iFlags);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(290)]
		short ColorMerge(int iFlags);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(291)]
		short Underlay([ComAliasName("StdType.OLE_HANDLE")] int hBitmap, short iFlags);
		
		/// <summary>
		/// Each argument is packed into a VARIANT of its declared type (float as VT_R4, int as
		/// VT_I4). Changing a declared type here changes what the COM object receives, even though
		/// C# still compiles the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(292)]
		short Combine(float fLeft, float fTop, float fWidth, float fHeight, [ComAliasName("StdType.OLE_HANDLE")] int hBitmap, float fSrcLeft, float fSrcTop, int iFlags);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(293)]
		short SetDstRect(float fLeft, float fTop, float fWidth, float fHeight);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(294)]
		short SetDstClipRect(float fLeft, float fTop, float fWidth, float fHeight);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(295)]
		short SetSrcRect(float fLeft, float fTop, float fWidth, float fHeight);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(296)]
		short SetSrcClipRect(float fLeft, float fTop, float fWidth, float fHeight);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(297)]
		short Trim(float fLeft, float fTop, float fWidth, float fHeight);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(298)]
		short HistoContrast(short iChange);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(299)]
		short GetFileInfo([MarshalAs(UnmanagedType.BStr)] string pszName, short iPage);
		
		/// <summary>
		/// The first four arguments match Save in type and order. The stamp size follows as floats
		/// and its bit depth as a short.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(300)]
		short SaveWithStamp([MarshalAs(UnmanagedType.BStr)] string pszName, short iFormat, short iBitsPerPixel, short iQuality, float fStampWidth, float fStampHeight, short iStampBits);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(301)]
		short LoadStamp([MarshalAs(UnmanagedType.BStr)] string pszName);
		
		/// <summary>
		/// Unlike the neighbouring rectangle setters, this returns void, so no status value comes
		/// back from it.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(302)]
		void SetRubberBandRect(float fLeft, float fTop, float fWidth, float fHeight);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(303)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		int GetClientDC();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(304)]
		short ReleaseClientDC();
		
		/// <summary>
		/// dbAddNew through dbClose are all void, so the caller gets no return value showing
		/// whether the record operation took place.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(305)]
		void dbAddNew();

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(306)]
		void dbDelete();

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(307)]
		void dbEdit();

		/// <summary>
		/// lRows is a 32-bit int, wider than the shorts used for counts and indexes elsewhere.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(308)]
		void dbMove(int lRows);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(309)]
		void dbMoveFirst();

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(310)]
		void dbMoveLast();

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(311)]
		void dbMoveNext();

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(312)]
		void dbMovePrev();

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(313)]
		void dbClose();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(314)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		int GetPalette([ComAliasName("StdType.OLE_HANDLE")] int hDC);
		
		/// <summary>
		/// The VARIANT_BOOL result is converted to a managed bool.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(315)]
		bool dbRequery();
		
		/// <summary>
		/// Each of the three strings is sent as a BSTR, and a null managed string becomes a null
		/// BSTR.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(316)]
		bool dbOpen([MarshalAs(UnmanagedType.BStr)] string pszConnect, [MarshalAs(UnmanagedType.BStr)] string pszSQL, [MarshalAs(UnmanagedType.BStr)] string pszField, int iOptions);
		
		/// <summary>
		/// Format, bit depth and quality are passed as in Save, but there is no file name.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(317)]
		short dbUpdate(short iFormat, short iBitsPerPixel, short iQuality);
		
		/// <summary>
		/// The returned handle has the same OLE_HANDLE alias as the parameter PrintEnd takes.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(318)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		int PrintStart();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(319)]
		void PrintEnd([ComAliasName("StdType.OLE_HANDLE")] int hDC);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(320)]
		short TwainRealize([ComAliasName("StdType.OLE_HANDLE")] int hWnd);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(321)]
		short TwainEnumSources([ComAliasName("StdType.OLE_HANDLE")] int hWnd);
		
		/// <summary>
		/// This returns nothing. The same short iType can be passed to IsSupportLocked, which
		/// returns a bool.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(322)]
		void UnlockSupport(short iType, [MarshalAs(UnmanagedType.BStr)] string pszKey);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(323)]
		bool IsSupportLocked(short iType);
		
		/// <summary>
		/// Takes the same bit-depth and page shorts as Load but no file or buffer. FeedLoad is the
		/// only member here that takes a raw data buffer.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(324)]
		short StartFeedLoad(short iBitsPerPixel, short iPage, short iPages);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(325)]
		short StopFeedLoad();
		
		/// <summary>
		/// Both ref ints are passed by reference, so any values the COM object writes into them are
		/// copied back into the caller's variables when the call returns. The caller must pass
		/// variables, not constants.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(326)]
		short SaveMemory([ComAliasName("StdType.OLE_HANDLE")] ref int phMem, short iFormat, short iBitsPerPixel, short iQuality, ref int piSize);
		
		/// <summary>
		/// hMem and iSize have the same types as the two values SaveMemory writes back, so that
		/// handle and size pair can be passed here as is.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(327)]
		short LoadMemory([ComAliasName("StdType.OLE_HANDLE")] int hMem, short iBitsPerPixel, short iPage, int iSize);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(328)]
		short GetMemoryInfo([ComAliasName("StdType.OLE_HANDLE")] int hMem, short iPage, int iSize);
		
		/// <summary>
		/// vBuffer is marshaled as a VARIANT, so a byte[] argument arrives as a SAFEARRAY of
		/// unsigned bytes. iSize is sent separately and is not taken from the array length.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(329)]
		short FeedLoad([MarshalAs(UnmanagedType.Struct)] object vBuffer, int iSize);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(330)]
		bool DeleteRgnHandle([ComAliasName("StdType.OLE_HANDLE")] int hRgn);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(331)]
		short FreeRgn();
		
		/// <summary>
		/// The area comes back as a 32-bit int, unlike the short results of the other region
		/// members.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(332)]
		int GetRgnArea();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(333)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		int GetRgnHandle();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(334)]
		bool IsPtInRgn(float fx, float fy);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(335)]
		short OffsetRgn(float fDx, float fDy);
		
		/// <summary>
		/// The SetRgn members that take a combine mode all take it as their last short argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(336)]
		short SetRgnColor([ComAliasName("StdType.OLE_COLOR")] uint crMatch, short iCombineMode);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(337)]
		short SetRgnHandle([ComAliasName("StdType.OLE_HANDLE")] int hRgn, float fDx, float fDy, short iCombineMode);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(338)]
		short SetRgnEllipse(float fLeft, float fTop, float fWidth, float fHeight, short iCombineMode);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(339)]
		short SetRgnRect(float fLeft, float fTop, float fWidth, float fHeight, short iCombineMode);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(340)]
		short SetRgnRoundRect(float fLeft, float fTop, float fWidth, float fHeight, float fWidthEllipse, float fHeightEllipse, short iCombineMode);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(341)]
		bool IsPtInFloater(float fx, float fy);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(342)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		int GetFloaterHandle();

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(343)]
		short SetFloaterDstRect(float fLeft, float fTop, float fWidth, float fHeight);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(344)]
		short SetFloaterDstClipRect(float fLeft, float fTop, float fWidth, float fHeight);
		
		/// <summary>
		/// Takes no coordinates. The only polygon-related members in this interface are the indexed
		/// PolygonX and PolygonY properties declared later.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(345)]
		short SetRgnPolygon(short iFillMode, short iCombineMode);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(346)]
		short RepaintRect(float fLeft, float fTop, float fWidth, float fHeight, bool bErase);
		
		/// <summary>
		/// Annotation objects are named by 32-bit handles; the tag stored against one is a plain
		/// int.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(347)]
		short AnnSetTag([ComAliasName("StdType.OLE_HANDLE")] int hObject, int iTag);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(348)]
		int AnnGetTag([ComAliasName("StdType.OLE_HANDLE")] int hObject);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(349)]
		short AnnGetType([ComAliasName("StdType.OLE_HANDLE")] int hObject);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(350)]
		short AnnSave([MarshalAs(UnmanagedType.BStr)] string pszFile, short iFormat, bool fSelected);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(351)]
		short AnnLoad([MarshalAs(UnmanagedType.BStr)] string pszFile);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(352)]
		short AnnCopy(short iFormat, bool fSelected, bool fEmpty);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(353)]
		short AnnPaste();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(354)]
		short AnnRealize(bool fRedactOnly);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(355)]
		short AnnFlip(bool bUseHorz, float fHorz, bool bSelected);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(356)]
		short AnnReverse(bool bUseVert, float fVert, bool bSelected);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(357)]
		short AnnRotate(bool bUseCenter, float fCenterX, float fCenterY, float fAngle, bool bSelected);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(358)]
		short AnnSetAutoText(short iItem, [MarshalAs(UnmanagedType.BStr)] string pszText);
		
		/// <summary>
		/// The marshaler copies the returned BSTR into a managed string and frees the BSTR, so the
		/// caller owns nothing unmanaged afterwards.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(359)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string AnnGetAutoText(short iItem);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(360)]
		short ColorResList(short iBitsPerPixel, short iPalette, short iDither, short iColors);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(361)]
		int GetColorCount();
		
		/// <summary>
		/// The list index and, in DeleteBitmapListItems, the count are shorts.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(362)]
		short InsertBitmapListItem(short iIndex, [ComAliasName("StdType.OLE_HANDLE")] int hBitmap);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(363)]
		short EnumDimensions([MarshalAs(UnmanagedType.BStr)] string pszFile);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(364)]
		short SetDimension(short iFormat, float fWidth, float fHeight);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(365)]
		short GetDimension(short iFormat);
		
		/// <summary>
		/// pServer is a plain int here, not aliased as OLE_HANDLE like the other handle parameters.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(366)]
		short GetServerBitmap(int pServer);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(367)]
		short SetServerBitmap(int pServer);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(368)]
		short DeleteBitmapListItems(short iIndex, short iCount);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(369)]
		short AnnLoadMemory([ComAliasName("StdType.OLE_HANDLE")] int hMem, int iSize);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(370)]
		short AnnSaveMemory([ComAliasName("StdType.OLE_HANDLE")] ref int phMem, short iFormat, bool bSelected, ref int piSize);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(371)]
		short DrawEllipse(float fLeft, float fTop, float fWidth, float fHeight);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(372)]
		short DrawRectangle(float fLeft, float fTop, float fWidth, float fHeight);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(373)]
		short DrawLine(float fX1, float fY1, float fX2, float fY2);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(374)]
		short DrawTextOut(float fx, float fy, [MarshalAs(UnmanagedType.BStr)] string pszText);
		
		/// <summary>
		/// Returns a float measurement rather than a short status; DrawTextHeight does the same.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(375)]
		float DrawTextWidth([MarshalAs(UnmanagedType.BStr)] string pszText);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(376)]
		float DrawTextHeight([MarshalAs(UnmanagedType.BStr)] string pszText);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(377)]
		short ZoomToRect(float fLeft, float fTop, float fWidth, float fHeight);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(378)]
		short Solarize(short iThreshold);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(379)]
		short AutoTrim(short iThreshold);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(380)]
		short MinFilter(short iDim);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(381)]
		short MaxFilter(short iDim);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(382)]
		short Oilify(short iDim);
		
		/// <summary>
		/// The runtime converts the VARIANT result by its type: VT_BSTR becomes string, VT_EMPTY
		/// becomes null, and a SAFEARRAY becomes a managed array. Test the type before casting.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(383)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object ReadComment([MarshalAs(UnmanagedType.BStr)] string pszFile, short iPage, short iIndex);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(384)]
		int AnnGetPointCount([ComAliasName("StdType.OLE_HANDLE")] int hObject);
		
		/// <summary>
		/// X and Y coordinates come back from separate calls, each as a VARIANT. AnnGetPointCount
		/// returns the count as an int.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(385)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object AnnGetPointX([ComAliasName("StdType.OLE_HANDLE")] int hObject);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(386)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object AnnGetPointY([ComAliasName("StdType.OLE_HANDLE")] int hObject);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(387)]
		short AnnGetSelectCount();
		
		/// <summary>
		/// The list comes back as a VARIANT, while AnnGetSelectCount returns its count as a short.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(388)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object AnnGetSelectList();
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(389)]
		short FastRotate(short iAngle);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(390)]
		short AnnMove(float dxOffset, float dyOffset, bool bSelected);
		
		/// <summary>
		/// The image argument is a 32-bit handle, not a picture object.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(391)]
		short DrawShape(short uShape, [ComAliasName("StdType.OLE_HANDLE")] int BackgroundImage);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(392)]
		short DrawText([MarshalAs(UnmanagedType.BStr)] string szText, [ComAliasName("StdType.OLE_HANDLE")] int ForegroundImage);
		
		/// <summary>
		/// SpecialName and the DispId shared with set_RemapTable make these two the get and put
		/// halves of one indexed property. The getter is invoked as a property get with iIndex as
		/// its argument, so both halves must keep the same DispId.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(394)]
		short get_RemapTable(short iIndex);

		/// <summary>
		/// p1 is the new value, sent as the put value after the index.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(394)]
		void set_RemapTable(short iIndex, short p1);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(395)]
		int get_HistogramTable(short iIndex);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(395)]
		void set_HistogramTable(short iIndex, int p1);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(396)]
		[return: ComAliasName("StdType.OLE_COLOR")]
		uint get_UserPalette(short iIndex);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(396)]
		void set_UserPalette(short iIndex, [ComAliasName("StdType.OLE_COLOR")] uint p1);

		/// <summary>
		/// Each index yields an OLE_HANDLE, and the setter below stores one.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(397)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		int get_ColorPlanes(short iIndex);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(397)]
		void set_ColorPlanes(short iIndex, [ComAliasName("StdType.OLE_HANDLE")] int p1);
		
		/// <summary>
		/// This is one of four getters in this interface without a matching setter, so the value
		/// can only be read from managed code.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(398)]
		bool get_InfoPCDRes(short iIndex);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(399)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_TwainSourceList(short iIndex);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(400)]
		float get_PolygonX(short iIndex);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(400)]
		void set_PolygonX(short iIndex, float p1);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(401)]
		float get_PolygonY(short iIndex);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(401)]
		void set_PolygonY(short iIndex, float p1);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(402)]
		[return: ComAliasName("StdType.OLE_COLOR")]
		uint get_AnimationPalette(short iIndex);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(402)]
		void set_AnimationPalette(short iIndex, [ComAliasName("StdType.OLE_COLOR")] uint p1);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(403)]
		float get_DimensionWidth(short iIndex);
		
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(404)]
		float get_DimensionHeight(short iIndex);
		
		/// <summary>
		/// The getter returns a VARIANT converted to object, so check its runtime type before use.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(405)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object get_Comment(short iIndex);

		/// <summary>
		/// The object is converted to a VARIANT by its runtime type: string becomes VT_BSTR, int
		/// becomes VT_I4 and null becomes VT_EMPTY.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(405)]
		void set_Comment(short iIndex, [MarshalAs(UnmanagedType.Struct)] object p1);
		
		/// <summary>
		/// Indexed by two floats rather than a short. For example, set_Pixel(10, 20, 0x0000FF00)
		/// writes pure green under the 0x00BBGGRR layout.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(406)]
		[return: ComAliasName("StdType.OLE_COLOR")]
		uint get_Pixel(float x, float y);

		/// <summary>
		/// The colour p2 comes last, after both coordinates.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(406)]
		void set_Pixel(float x, float y, [ComAliasName("StdType.OLE_COLOR")] uint p2);
	}
}
