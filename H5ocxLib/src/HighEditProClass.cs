/*
 * Exposes a native COM editing control to managed code as a class whose methods have no managed
 * bodies. Each method is an extern InternalCall, so the runtime forwards the call, with its
 * arguments marshaled, to the one COM object the wrapper stands for. The type-library flags mark
 * the class as creatable and licensed, so creating it goes through COM's licensing check, and
 * ClassInterfaceType.None means no class interface is generated: clients reach members through the
 * interfaces the class implements. Every method carries a DispId that ties it to a member of the
 * control's dispatch interface. Strings cross as BSTRs, bool as VARIANT_BOOL, and results other
 * than the return value come back through ref parameters.
 */
namespace H5ocxLib{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	[ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("H5ocxLib._DHighEditEvents\0\0"), Guid("ADB3ECE0-1873-11D0-99B4-00550076453D")]
	public partial class HighEditProClass : _DHighEdit, HighEditPro, _DHighEditEvents_Event
	{
		/// <summary>
		/// The source-interface string names _DHighEditEvents as the event interface, in the
		/// null-separated list format that ends with a double null. DispId 0x25 (37) is the first
		/// id here, and each following method takes the next id. Some ids are written in decimal,
		/// so 0x27 is followed by 40 and then 0x29, and the run ends at 0x12b (299) across 263
		/// methods. An id must match the control's type information for that member, whatever the
		/// method is named. pszFileName is allocated as a BSTR for the call and freed afterwards.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x25)]
		public virtual extern bool LoadDoc([MarshalAs(UnmanagedType.BStr)] string pszFileName, short nFileFormat);
		/// <summary>
		/// PreserveSig is set on every method, so the declared return type is used as written and
		/// the bool result is handed straight back to the caller. The call has no separate status
		/// value, so callers that need the outcome must check that bool before going on. The file
		/// name and short format code have the same types as in LoadDoc and AppendDoc.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x26)]
		public virtual extern bool SaveDoc([MarshalAs(UnmanagedType.BStr)] string pszFileName, short nFileFormat);
		/// <summary>
		/// nID is a 16-bit signed value, so only -32768 to 32767 can be expressed. A null pszName
		/// is marshaled as a null BSTR, not an empty one.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x27)]
		public virtual extern bool AddFunctionPF(short nID, [MarshalAs(UnmanagedType.BStr)] string pszName);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(40)]
		public virtual extern bool ChangeFunctionPF(short nID, [MarshalAs(UnmanagedType.BStr)] string pszValue);
		/// <summary>
		/// Flags travel as one short, which gives 16 bit positions. The top bit has to be written
		/// in C# as unchecked((short)0x8000), which is -32768, because the literal 0x8000 is an int
		/// and doesn't convert implicitly. The same short flag type is used by ClearPFFlags,
		/// SetPFFlags and GetPFFlags, so one variable can feed all four.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x29)]
		public virtual extern bool AddPFFlags(short nFlags);
		/// <summary>
		/// extern together with InternalCall means the runtime supplies the body, which here is the
		/// call into the COM object. A void method gives the caller nothing to inspect, so its
		/// effect can only be seen through later queries on the same object.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2a)]
		public virtual extern void Paginate();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2b)]
		public virtual extern bool AppendDoc([MarshalAs(UnmanagedType.BStr)] string pszFileName, short nFormat);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2c)]
		public virtual extern bool CanCopy();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2d)]
		public virtual extern bool CanPaste();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2e)]
		public virtual extern bool CanUndo();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2f)]
		public virtual extern void CharInsert(short nChar);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x30)]
		public virtual extern void Clear();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x31)]
		public virtual extern bool ClearPFFlags(short nFlags);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(50)]
		public virtual extern void ClearUndoList();
		/// <summary>
		/// nRedraw is a short here, not a bool as in Redraw or ExtSetRedraw. Any 16-bit value
		/// therefore reaches the control unchanged instead of being reduced to VARIANT_BOOL's 0 or
		/// -1. DeletePF and SetRedraw take the same short.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x33)]
		public virtual extern bool CloseActivePF(short nRedraw);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x34)]
		public virtual extern bool DeletePF(short nRedraw);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x35)]
		public virtual extern void Cut();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x36)]
		public virtual extern void CursorHome();
		/// <summary>
		/// This has the same text and type arguments as InsertFunctionPF, plus an extra short
		/// nFlags between them, so both calls can be driven from the same type and text variables.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x37)]
		public virtual extern bool ExtInsertFunctionPF(short nTyp, short nFlags, [MarshalAs(UnmanagedType.BStr)] string lpszText);
		/// <summary>
		/// GetFunctionPFDataLen, GetFunctionPFNameLen, GetFunctionPFTableCount and GetFunctionPFTyp
		/// return plain shorts with no separate success flag. Any reply meaning "none" or "out of
		/// range" therefore has to be recognized from the value itself, and all results lie between
		/// -32768 and 32767.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x38)]
		public virtual extern short GetFunctionPFDataLen(short nTyp);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x39)]
		public virtual extern short GetFunctionPFNameLen(short nTyp);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3a)]
		public virtual extern short GetFunctionPFTableCount();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3b)]
		public virtual extern short GetFunctionPFTyp(short nIndex);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(60)]
		public virtual extern short GetPFDataLen();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3d)]
		public virtual extern short GetPFFlags();
		/// <summary>
		/// The width comes back as an int, but SetPFWidth and SetAllPFWidth accept only a short.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3e)]
		public virtual extern int GetPFWidth();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3f)]
		public virtual extern bool InsertFunctionPF(short nTyp, [MarshalAs(UnmanagedType.BStr)] string pszText);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x40)]
		public virtual extern bool SetPFFlags(short nFlags);
		/// <summary>
		/// A width read from GetPFWidth must be narrowed to pass here. For example, (short)40000 is
		/// -25536, because 40000 - 65536 = -25536, so values above 32767 don't survive the round
		/// trip.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x41)]
		public virtual extern bool SetPFWidth(short nWidth);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x42)]
		public virtual extern bool WriteProfile();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x43)]
		public virtual extern void InitNewDoc();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x44)]
		public virtual extern void Paste();
		/// <summary>
		/// nTextWidth is a separate short, so its value is not tied to pszText.Length by the
		/// marshaler. The string itself crosses as a BSTR that carries its own length.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x45)]
		public virtual extern bool ReplaceSel([MarshalAs(UnmanagedType.BStr)] string pszText, short nTextWidth);
		/// <summary>
		/// bShow crosses as a VARIANT_BOOL, where true is -1 and false is 0. IsHeadFootVisible
		/// returns the same type.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(70)]
		public virtual extern bool ShowHeadFoot(bool bShow);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x47)]
		public virtual extern void Preview();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x48)]
		public virtual extern void SetPercentThumb(bool bPercentThumb);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x49)]
		public virtual extern void SetUndoDepth(short nMaxDepth);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4a)]
		public virtual extern bool SetSelelectionEditable(bool bEditable);
		/// <summary>
		/// Both out values are written through ref shorts. C# requires ref arguments to be
		/// definitely assigned before the call, so callers must initialize them (for example to 0)
		/// even when only the results matter.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4b)]
		public virtual extern void GetPhysicalDim(ref short pnWidth, ref short pnHeight);
		/// <summary>
		/// The nFlags, nLevel and ref short lpnTypList trio has the same types as in NextPF,
		/// SetAllPFFlags and AddAllPFFlags, so one set of variables can drive all four calls.
		/// lpnTypList is a single ref short in the signature, and its value after the call is
		/// whatever the control leaves there.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4c)]
		public virtual extern bool ClearAllPFFlags(short nFlags, short nLevel, ref short lpnTypList);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4d)]
		public virtual extern bool CloseChild();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4e)]
		public virtual extern void Copy();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4f)]
		public virtual extern void CursorEnd();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(80)]
		public virtual extern void DisplayStatusText([MarshalAs(UnmanagedType.BStr)] string lpszText);
		/// <summary>
		/// The setting takes a VARIANT_BOOL, and IsScreenFontsEnable reads back the same type.
		/// IsScreenFont, by contrast, takes a short font index, the same index type that
		/// GetFontHandle and GetScreenFont use.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x51)]
		public virtual extern void EnableScreenFonts(bool bScreenFonts);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x52)]
		public virtual extern void EndSession(bool bParam);
		/// <summary>
		/// Three bools cross as three separate VARIANT_BOOLs in the order redraw, update,
		/// save-window. Because all three are the same type, the compiler can't catch swapped
		/// arguments.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x53)]
		public virtual extern void ExtSetRedraw(bool bRedraw, bool bUpdate, bool bSaveWindow);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x54)]
		public virtual extern void FormatDoc();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x55)]
		public virtual extern void GetChars(ref short pnLeftChar, ref short pnRightChar);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x56)]
		public virtual extern short GetContext();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x57)]
		public virtual extern void GetCursor(ref short pnCursorX, ref int lplCursorY);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x58)]
		public virtual extern short GetEOFChar();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x59)]
		public virtual extern short GetFontHandle(short nIndex, short nDevice);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(90)]
		public virtual extern short GetFontIndex();
		/// <summary>
		/// The count is an int, matching the int line number GetLineLength takes, so any line index
		/// up to the count fits without narrowing. The length GetLineLength returns is only a
		/// short.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x5b)]
		public virtual extern int GetLineCount();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x5c)]
		public virtual extern short GetLineLength(int lLine);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x5d)]
		public virtual extern void GetPage(ref short lpnTextPage, ref short lpnMaxPage);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x5e)]
		public virtual extern bool GetPictureDim(ref short lpnWidth, ref short lpnHeight);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x5f)]
		public virtual extern short GetPictureFlags();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60)]
		public virtual extern bool GetPictureOffset(ref short lpnX, ref short lpnY);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x61)]
		public virtual extern int GetPrinterCursorHeight();
		/// <summary>
		/// The value written to lplRTF is a 32-bit int, the same type PasteRTFGlobalMem accepts as
		/// lRTF, so it can be handed straight to that call. bFree there is a VARIANT_BOOL.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x62)]
		public virtual extern bool CopyRTFGlobalMem(ref int lplRTF);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x63)]
		public virtual extern bool PasteRTFGlobalMem(int lRTF, bool bFree);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(100)]
		public virtual extern void GetPrinterDim(ref short lpnWidth, ref short lpnHeight);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x65)]
		public virtual extern int GetPrinterLineHeight();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x66)]
		public virtual extern int GetPrinterLineWidth();
		/// <summary>
		/// Colors are carried as 32-bit ints in this class. GetRGB, GetColor, SetStyle, SetHEFont,
		/// GetBorder, SetBorder, the cell-shading pair and the list-font pair all use int, so one
		/// variable type serves every color argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x67)]
		public virtual extern int GetRGB(short nIndex);
		/// <summary>
		/// This returns the same short/int split as GetCursor. SetSelection takes the pair back by
		/// value, and GetSelectionStart reports the start as the same short/int pair with a bool
		/// result.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x68)]
		public virtual extern void GetSelection(ref short lpnXWidth, ref int lplYWidth);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x69)]
		public virtual extern bool GetSelectionStart(ref short lpnCursorX, ref int lplCursorY);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6a)]
		public virtual extern short GetStyle();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6b)]
		public virtual extern short GetTabCount();
		/// <summary>
		/// The tab type and tab offset come back through single ref variables. SetTabList adds a
		/// leading short count, and GetTabCount returns a short of the same type, so the count read
		/// there can be passed as nNumber.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6c)]
		public virtual extern bool GetTabList(ref short lpnTabTyp, ref int lplTabOffset);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6d)]
		public virtual extern short GetTabWidth();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(110)]
		public virtual extern short GetTyp();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x6f)]
		public virtual extern short GetUndoDepth();
		/// <summary>
		/// Three shorts come back by reference. Each is limited to the 16-bit signed range and must
		/// be assigned before the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x70)]
		public virtual extern void GetVersion(ref short lpnMajor, ref short lpnMinor, ref short lpnInternal);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x71)]
		public virtual extern void HideDropDown();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x72)]
		public virtual extern bool IsClearDelete();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x73)]
		public virtual extern bool IsFormfeed();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x74)]
		public virtual extern bool IsIgnoreEditable();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x75)]
		public virtual extern bool IsLineEditable();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x76)]
		public virtual extern bool IsModified();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x77)]
		public virtual extern bool IsPFActive();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(120)]
		public virtual extern bool IsPreview();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x79)]
		public virtual extern bool IsScreenFont(short nIndex);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x7a)]
		public virtual extern bool IsScreenFontsEnable();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x7b)]
		public virtual extern bool LoadPicture([MarshalAs(UnmanagedType.BStr)] string lpszFilename, short nFormat);
		/// <summary>
		/// NextPF returns its result as a short and, like ClearAllPFFlags, can overwrite the value
		/// in lpnTypList. Callers that reuse the variable across repeated calls see whatever the
		/// previous call left in it.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x7c)]
		public virtual extern short NextPF(short nFlags, short nLevel, ref short lpnTypList);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x7d)]
		public virtual extern void PrintDoc();
		/// <summary>
		/// The start and end pages and the page counter are shorts, limiting page numbers to 32767.
		/// The title crosses as a BSTR, and a null title becomes a null BSTR.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x7e)]
		public virtual extern bool PrintDocParamAbortDlg(short nStartPage, short nEndPage, [MarshalAs(UnmanagedType.BStr)] string lpszDocTitle, short nPageCounter);
		/// <summary>
		/// QueryUndoType takes the same short index type as HEUndo, but returns an int.
		/// SetUndoDepth and GetUndoDepth use a short depth.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x7f)]
		public virtual extern int QueryUndoType(short nIndex);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x80)]
		public virtual extern bool QuickReplace([MarshalAs(UnmanagedType.BStr)] string lpszText, short nLen);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x81)]
		public virtual extern void Redraw(bool bClear);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(130)]
		public virtual extern bool SelectWord();
		/// <summary>
		/// nMessage is a short here, so message numbers of 0x8000 and above have to be passed
		/// negative, for example 0x8000 as -32768. SendMessageEx takes a window value and wider
		/// parameters: int, short, int, int.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x83)]
		public virtual extern int SendMessage(short nMessage, short nParam, int lParam);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x84)]
		public virtual extern bool SetAllPFFlags(short nFlags, short nLevel, ref short lpnTypList);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x85)]
		public virtual extern bool SetAllPFWidth(short nWidth, ref short lpnTypList);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x86)]
		public virtual extern void SetClearDelete(bool bClearDelete);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x87)]
		public virtual extern short SetContext(short nContext);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x88)]
		public virtual extern bool SetCursor(short nXNew, int lYNew);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x89)]
		public virtual extern void SetEOFChar(short nChar);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x8a)]
		public virtual extern void SetGrayBk(bool bGrayBk);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x8b)]
		public virtual extern void SetIgnoreEditable(bool bIgnoreEditable);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(140)]
		public virtual extern bool SetInstancePrinter([MarshalAs(UnmanagedType.BStr)] string lpszPrinter);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x8d)]
		public virtual extern void SetLineEditable(bool bEditable);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x8e)]
		public virtual extern void SetModified(bool bModified);
		/// <summary>
		/// The two offsets are shorts and bUpdate is a VARIANT_BOOL. The argument order is X before
		/// Y, like GetCursor and SetCursor but unlike the ...Ext cursor methods.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x8f)]
		public virtual extern void SetOffset(short nXOffset, short nYOffset, bool bUpdate);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x90)]
		public virtual extern void SetPathName([MarshalAs(UnmanagedType.BStr)] string lpszPathName);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x91)]
		public virtual extern void SetFileName([MarshalAs(UnmanagedType.BStr)] string lpszFilename);
		/// <summary>
		/// The height, color, pitch, family and name have the same types, in the same order, as the
		/// ref outputs of GetHEFont and GetScreenFont. Values read there can be passed here
		/// unchanged, with the extra nMode short at the end.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x92)]
		public virtual extern bool SetHEFont(short nHeight, int lRgb, short nPitch, short nFamily, [MarshalAs(UnmanagedType.BStr)] string lpszName, short nMode);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x93)]
		public virtual extern void SetPageCounter(short nPageCounter);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x94)]
		public virtual extern bool SetPictureDim(short nWidth, short nHeight);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x95)]
		public virtual extern bool SetPictureFlags(short nFlags);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(150)]
		public virtual extern bool SetPictureOffset(short nX, short nY);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x97)]
		public virtual extern void SetRedraw(short nRedraw);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x98)]
		public virtual extern bool SetSelection(short nXWidth, int lYWidth);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x99)]
		public virtual extern bool SetStyle(short nAttribute, int lColor);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x9a)]
		public virtual extern bool SetTabList(short nNumber, ref short lpnTabTyp, ref int lplTabOffset);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x9b)]
		public virtual extern bool ToggleFormfeed();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x9c)]
		public virtual extern bool AddAllPFFlags(short nFlags, short nLevel, ref short lpnTypList);
		/// <summary>
		/// Both strings are in/out BSTRs. The marshaler sends the current values (a null string as
		/// a null BSTR) and, after the call, converts whatever BSTRs the control left there into
		/// new managed strings, replacing the caller's variables and freeing the native copies.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x9d)]
		public virtual extern bool CopyData([MarshalAs(UnmanagedType.BStr)] ref string pbstrFormat, [MarshalAs(UnmanagedType.BStr)] ref string pbstrText);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x9e)]
		public virtual extern bool GetHEFont(short nFont, ref short lpnHeight, ref int lplrgb, ref short lpnPitch, ref short lpnFamily, [MarshalAs(UnmanagedType.BStr)] ref string pbstrName);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x9f)]
		public virtual extern bool GetScreenFont(short nFont, ref short lpnHeight, ref int lplrgb, ref short lpnPitch, ref short lpnFamily, [MarshalAs(UnmanagedType.BStr)] ref string pbstrName);
		/// <summary>
		/// The text comes back through the ref BSTR, while the short return is a separate value.
		/// GetFunctionPFName, GetPFData, GetLine, GetPathName and GetFileName follow the same
		/// shape: a short return plus a ref string.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(160)]
		public virtual extern short GetFunctionPFData(short nTyp, [MarshalAs(UnmanagedType.BStr)] ref string pbstrBuffer);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa1)]
		public virtual extern short GetFunctionPFName(short nTyp, [MarshalAs(UnmanagedType.BStr)] ref string pbstrBuffer);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa2)]
		public virtual extern short GetPFData([MarshalAs(UnmanagedType.BStr)] ref string pbstrBuffer);
		/// <summary>
		/// nMaxLen is a separate short limit that is independent of the BSTR's own length prefix. A
		/// limit above 32767 can't be expressed.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa3)]
		public virtual extern short GetLine([MarshalAs(UnmanagedType.BStr)] ref string pbstrBuffer, short nMaxLen);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa4)]
		public virtual extern void WinIniChange(int lParam);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa5)]
		public virtual extern bool GetSelectedText([MarshalAs(UnmanagedType.BStr)] ref string pbstrBuffer);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa6)]
		public virtual extern short GetPrinterIC();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa7)]
		public virtual extern short GetPrinterDC();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa8)]
		public virtual extern void GetPhysicalMargins(ref short lpnLeft, ref short lpnTop);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa9)]
		public virtual extern void SetTabWidth(short nTabWidth);
		/// <summary>
		/// The path is read through a ref BSTR with a short return, while SetPathName takes a plain
		/// in BSTR and returns nothing. A round trip passes the string read here straight to the
		/// setter. SetFileName and GetFileName follow the same pattern.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(170)]
		public virtual extern short GetPathName([MarshalAs(UnmanagedType.BStr)] ref string pbstr);
		/// <summary>
		/// The flags and the display-error switch are shorts, not a bool, and the result is also a
		/// short. SearchContinue takes the same short display-error argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xab)]
		public virtual extern short Search(short nFlags, [MarshalAs(UnmanagedType.BStr)] string lpszText, short nDisplayError);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xac)]
		public virtual extern short GetFileName([MarshalAs(UnmanagedType.BStr)] ref string pbstr);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xad)]
		public virtual extern bool GetInstancePrinter([MarshalAs(UnmanagedType.BStr)] ref string pbstr, ref short pnDefault);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xae)]
		public virtual extern bool LoadDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xaf)]
		public virtual extern bool PictureDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb0)]
		public virtual extern bool SearchDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb1)]
		public virtual extern bool SaveDlg();
		/// <summary>
		/// ColorDlg and ReplaceDlg return a short, while the other ...Dlg methods here return a
		/// bool, TableInsertDlg returns nothing, and ExportHTMLDlg returns an int.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb2)]
		public virtual extern short ColorDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb3)]
		public virtual extern bool DocInfoDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(180)]
		public virtual extern bool AppendDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb5)]
		public virtual extern bool DeleteDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb6)]
		public virtual extern bool FontDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb7)]
		public virtual extern bool FormatDocDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb8)]
		public virtual extern bool ParagraphDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb9)]
		public virtual extern bool PrintDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xba)]
		public virtual extern bool PrintSetupDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xbb)]
		public virtual extern short ReplaceDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xbc)]
		public virtual extern bool BackColorDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xbd)]
		public virtual extern bool HEUndo(short nIndex);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(190)]
		public virtual extern bool PrintDocAbortDlg([MarshalAs(UnmanagedType.BStr)] string lpszDocTitle, short nPageCounter);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xbf)]
		public virtual extern int GetColor();
		/// <summary>
		/// PasteRTF also takes its string by ref. Even when used only as input, the caller's
		/// variable is replaced after the call by whatever BSTR the control leaves in it.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc0)]
		public virtual extern bool CopyRTF([MarshalAs(UnmanagedType.BStr)] ref string pbstrString);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc1)]
		public virtual extern short SearchContinue(short nDisplayError);
		/// <summary>
		/// Both values come back as 32-bit ints, the same types that PasteDataGlobalMem accepts.
		/// That call adds two VARIANT_BOOLs that are set separately for the format value and the
		/// text value.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc2)]
		public virtual extern bool CopyDataGlobalMem(ref int lplFormat, ref int lplText);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc3)]
		public virtual extern bool PasteDataGlobalMem(int lFormat, int lText, bool bFreeFormat, bool bFreeText);
		/// <summary>
		/// lHead and lFoot are ints, and the same pair appears in PrintDocParamHwnd and
		/// PrintDocParamHwndAbortDlg. One pair of variables can serve all three calls.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc4)]
		public virtual extern void PaginateHwnd(int lHead, int lFoot);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc5)]
		public virtual extern bool PasteRTF([MarshalAs(UnmanagedType.BStr)] ref string pbstrRTF);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc6)]
		public virtual extern bool LoadInfoDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc7)]
		public virtual extern int GetActiveHighEdit();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(200)]
		public virtual extern bool PrintDocParamHwndAbortDlg(short nStartPage, short nEndPage, int lHead, int lFoot, [MarshalAs(UnmanagedType.BStr)] string lpszDocTitle, short nPageCounter);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc9)]
		public virtual extern void PrintDocParamHwnd(short nStartPage, short nEndPage, int lHead, int lFoot);
		/// <summary>
		/// The device value is an int, and the four coordinates are shorts, so each coordinate lies
		/// between -32768 and 32767.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xca)]
		public virtual extern void PrintInsertDoc(int lHdc, short nX1, short nY1, short nX2, short nY2);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xcb)]
		public virtual extern bool IsPercentThumb();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xcc)]
		public virtual extern int GetActiveStatusBar();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xcd)]
		public virtual extern bool CanInsertHyperLink();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xce)]
		public virtual extern short InsertHyperLink();
		/// <summary>
		/// The getter returns the string through a ref BSTR and the two ints through ref ints.
		/// SetHyperLinkData takes the same three values by value, so data read for one hyperlink id
		/// can be written back or copied to another.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xcf)]
		public virtual extern bool GetHyperLinkData(short nHypID, [MarshalAs(UnmanagedType.BStr)] ref string pbstrData1, ref int plData2, ref int plData3);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd0)]
		public virtual extern bool SetHyperLinkData(short nHypID, [MarshalAs(UnmanagedType.BStr)] string lpData1, int lData2, int lData3);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd1)]
		public virtual extern bool RemoveHyperLink();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(210)]
		public virtual extern short GetHyperLinkID();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd3)]
		public virtual extern bool CanInsertBookMark();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd4)]
		public virtual extern short InsertBookMark();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd5)]
		public virtual extern bool CanRemoveBookMark();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd6)]
		public virtual extern void RemoveBookMark();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd7)]
		public virtual extern short GetBookMarkID();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd8)]
		public virtual extern bool SaveAsDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd9)]
		public virtual extern bool IsHeadFootVisible();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xda)]
		public virtual extern int GetActiveMenuBar();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xdb)]
		public virtual extern int GetActiveIconBar();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(220)]
		public virtual extern int SendMessageEx(int lWindowHandle, short nMessage, int lWParam, int lLParam);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xdd)]
		public virtual extern short GetFileFormat();
		/// <summary>
		/// The two strings are ref BSTRs, as in CopyData, so values from CopyData can be fed
		/// straight in. lFormatLength is a separate int and is not derived by the marshaler from
		/// the strings.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xde)]
		public virtual extern bool PasteData([MarshalAs(UnmanagedType.BStr)] ref string pbstrFormat, [MarshalAs(UnmanagedType.BStr)] ref string pbstrText, int lFormatLength);
		/// <summary>
		/// MoveTo takes the short flag value and an int amount. GetCharOffset returns an int of the
		/// same width as lValue.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xdf)]
		public virtual extern bool MoveTo(short nFlags, int lValue);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xe0)]
		public virtual extern int GetCharOffset();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xe1)]
		public virtual extern bool SelectAll(bool bTable);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xe2)]
		public virtual extern bool CanRemoveHyperLink();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xe3)]
		public virtual extern bool AppendTableRow();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xe4)]
		public virtual extern bool BorderDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xe5)]
		public virtual extern bool CellDimDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(230)]
		public virtual extern bool DeleteTableRow();
		/// <summary>
		/// The position selector is a short and is passed by value. The style, pen width and color
		/// come back by reference and match SetBorder's by-value parameters in type and order.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xe7)]
		public virtual extern bool GetBorder(short nBorderPos, ref short pnBorderStyle, ref short pnPenWidth, ref int plColor);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xe8)]
		public virtual extern bool GetColumnWidth(ref short pnColumnWidth);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xe9)]
		public virtual extern short GetTableCount();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xea)]
		public virtual extern bool GetCurRowHeight(ref short pnCurRowHeight);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xeb)]
		public virtual extern bool GetGap(ref short pnGap);
		/// <summary>
		/// GetRange and GetTableRange share the same four ref shorts in the order first row, last
		/// row, first column, last column, so the same locals can receive either result.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xec)]
		public virtual extern bool GetRange(ref short pnFirstRow, ref short pnLastRow, ref short pnFirstCol, ref short pnLastCol);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xed)]
		public virtual extern bool GetRowHeight(ref short pnRowHeight);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xee)]
		public virtual extern bool GetRowHeightType(ref short pnRowHeightType);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xef)]
		public virtual extern bool GetTableRange(ref short pnFirstRow, ref short pnLastRow, ref short pnFirstCol, ref short pnLastCol);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(240)]
		public virtual extern bool InsertTable(short nRows, short nCols);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xf1)]
		public virtual extern void TableInsertDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xf2)]
		public virtual extern bool InsertTableRow();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xf3)]
		public virtual extern bool IsCellActive();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xf4)]
		public virtual extern bool IsTableActive();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xf5)]
		public virtual extern bool IsTableSelected();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xf6)]
		public virtual extern bool LinkCells();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xf7)]
		public virtual extern bool SelectTableCell();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xf8)]
		public virtual extern bool SelectTableRow();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xf9)]
		public virtual extern bool SelectTable();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(250)]
		public virtual extern bool SetBorder(short nBorderPos, short nBorderStyle, short nPenWidth, int lColor);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xfb)]
		public virtual extern bool SetColumnWidth(short nWidth);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xfc)]
		public virtual extern bool SetGap(short nGap);
		/// <summary>
		/// The type comes first and the height second, while reading them back takes two calls,
		/// GetRowHeightType and GetRowHeight, each with one ref short.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xfd)]
		public virtual extern bool SetRowHeight(short nRowHeightType, short nRowHeight);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xfe)]
		public virtual extern bool SplitCells(short nCells);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xff)]
		public virtual extern bool SplitCellsDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x100)]
		public virtual extern bool SetCell3D(short nCell3D);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x101)]
		public virtual extern bool GetCell3D(ref short pnCell3D);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x102)]
		public virtual extern bool SetCellShading(short nShading, int lForeColor, int lBackColor);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x103)]
		public virtual extern bool GetCellShading(ref short pnShading, ref int plForeColor, ref int plBackColor);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(260)]
		public virtual extern bool IsSelection();
		/// <summary>
		/// Y comes before X here, the reverse of GetCursor and SetCursor, with rows as int and
		/// columns as short. Because ref arguments must match exactly, swapping a short and an int
		/// variable fails to compile. In the by-value SetCursorExt, though, a short passed where an
		/// int is expected compiles silently.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x105)]
		public virtual extern bool GetCursorExt(ref int pnYAbs, ref short pnXAbs, ref int pnCellYAbs, ref short pnCellXAbs);
		/// <summary>
		/// The eight values are a start position followed by an end position, each given as row
		/// (int), column (short), cell row (int), cell column (short). GetSelectionExt returns them
		/// in the same order.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x106)]
		public virtual extern bool SetSelectionExt(int nYStart, short nXStart, int nCellYStart, short nCellXStart, int nYEnd, short nXEnd, int nCellYEnd, short nCellXEnd);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x107)]
		public virtual extern bool GetSelectionExt(ref int pnYStart, ref short pnXStart, ref int pnCellYStart, ref short pnCellXStart, ref int pnYEnd, ref short pnXEnd, ref int pnCellYEnd, ref short pnCellXEnd);
		/// <summary>
		/// This uses the same four position values as GetCursorExt plus bSelect. Whatever that call
		/// returns can be passed straight back.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x108)]
		public virtual extern bool SetCursorExt(int nYAbs, short nXAbs, int nCellYAbs, short nCellXAbs, bool bSelect);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x109)]
		public virtual extern bool AppendTableColumn();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10a)]
		public virtual extern bool DeleteTableColumn();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10b)]
		public virtual extern bool InsertTableColumn();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10c)]
		public virtual extern bool AppendTableCell();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10d)]
		public virtual extern bool DeleteTableCell();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(270)]
		public virtual extern bool InsertTableCell();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10f)]
		public virtual extern bool HyperLinkColorDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x110)]
		public virtual extern bool BookMarkColorDlg();
		/// <summary>
		/// The bitmap is passed as a 32-bit int value.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x111)]
		public virtual extern bool InsertBitmap(int nBitmap);
		/// <summary>
		/// The file name and title are in/out BSTRs, so the caller's variables may be replaced
		/// after the call. lFlags is an int, and the result is an int, not a bool. ExportHTMLDlg
		/// has the same signature.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x112)]
		public virtual extern int ExportHTML([MarshalAs(UnmanagedType.BStr)] ref string pbstrFileName, [MarshalAs(UnmanagedType.BStr)] ref string pbstrTitle, int lFlags);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x113)]
		public virtual extern int ExportHTMLDlg([MarshalAs(UnmanagedType.BStr)] ref string pbstrFileName, [MarshalAs(UnmanagedType.BStr)] ref string pbstrTitle, int lFlags);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x114)]
		public virtual extern bool GetParagraphFormat(ref short pnLevel);
		/// <summary>
		/// The getter returns the type, the texts before and after, and the start value by
		/// reference. SetNumbering takes them in the same order by value, plus a VARIANT_BOOL that
		/// has no counterpart in the getter.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x115)]
		public virtual extern bool GetNumbering(ref short pnType, [MarshalAs(UnmanagedType.BStr)] ref string pszTextBefore, [MarshalAs(UnmanagedType.BStr)] ref string pszTextAfter, ref short pnStartAt);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x116)]
		public virtual extern bool SetNumbering(short nType, [MarshalAs(UnmanagedType.BStr)] string szTextBefore, [MarshalAs(UnmanagedType.BStr)] string szTextAfter, short nStartAt, bool bSetDefaultIndents);
		/// <summary>
		/// The getter returns the bullet as a short and the font face as a ref BSTR. SetBullets
		/// takes the same pair by value, plus a VARIANT_BOOL for default indents.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x117)]
		public virtual extern bool GetBullets(ref short pnChar, [MarshalAs(UnmanagedType.BStr)] ref string pszFontFace);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x118)]
		public virtual extern bool SetBullets(short nBullet, [MarshalAs(UnmanagedType.BStr)] string szFontFace, bool bSetDefaultIndents);
		/// <summary>
		/// The alignment and minimum distance are shorts, while both indents are ints. SetListStyle
		/// mirrors these types in the same order.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x119)]
		public virtual extern bool GetListStyle(ref short pnAlign, ref short pnMinDist, ref int pnTextIndent, ref int pnListIndent);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x11a)]
		public virtual extern bool SetListStyle(short nAlign, short nMinDist, int nTextIndent, int nListIndent);
		/// <summary>
		/// Bold, italic, underline and strikeout are shorts, not bools, so they are not normalized
		/// to 0/-1 on the way through. SetListFont takes the same seven values in the same order.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x11b)]
		public virtual extern bool GetListFont([MarshalAs(UnmanagedType.BStr)] ref string pszFace, ref short pnSize, ref int pcrColor, ref short pnBold, ref short pnItalic, ref short pnUnderline, ref short pnStrikeout);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x11c)]
		public virtual extern bool SetListFont([MarshalAs(UnmanagedType.BStr)] string szFace, short nSize, int crColor, short nBold, short nItalic, short nUnderline, short nStrikeout);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x11d)]
		public virtual extern bool GetAlignment(ref short pnAlign);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x11e)]
		public virtual extern bool SetAlignment(short nAlign);
		/// <summary>
		/// The spacing is a short and the before and after values are ints. GetIndents and
		/// SetIndents use ints for all three indents.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x11f)]
		public virtual extern bool GetSpacings(ref short pnSpacing, ref int pnSpaceBefore, ref int pnSpaceAfter);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x120)]
		public virtual extern bool SetSpacings(short nSpacing, int nSpaceBefore, int nSpaceAfter);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x121)]
		public virtual extern bool GetIndents(ref int pnLeftIndent, ref int pnRightIndent, ref int pnFirstLine);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(290)]
		public virtual extern bool SetIndents(int nLeftIndent, int nRightIndent, int nFirstLine);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x123)]
		public virtual extern bool ListDlg();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x124)]
		public virtual extern bool SymbolInsertDlg();
		/// <summary>
		/// The count comes back through a ref short, and the position, type and status each through
		/// a single ref variable. SetTabulators takes the count by value with the same three refs,
		/// so its outputs are whatever the control leaves in them.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x125)]
		public virtual extern bool GetTabulators(ref short pnTabCount, ref int pnPos, ref short pnType, ref short pnStatus);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x126)]
		public virtual extern bool SetTabulators(short nTabCount, ref int pnPos, ref short pnType, ref short pnStatus);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x127)]
		public virtual extern bool GetOrientation(ref short pnOrientation);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x128)]
		public virtual extern bool SetOrientation(short nOrientation);
		/// <summary>
		/// ref bool crosses as a pointer to a VARIANT_BOOL, and the marshaler converts the
		/// control's value back to a managed bool after the call. The result is also a bool, so
		/// there are two separate bool outcomes.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x129)]
		public virtual extern bool Get520Compatibility(ref bool pb520);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x12a)]
		public virtual extern bool Set520Compatibility(bool b520);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x12b)]
		public virtual extern bool RemoveList(bool bRemoveIndents);
		/// <summary>
		/// DispId -552 is the standard dispatch id that OLE control containers use for a control's
		/// About box. It sits outside the consecutive 37–299 run used by the other methods.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-552)]
		public virtual extern void AboutBox();
	}
}
