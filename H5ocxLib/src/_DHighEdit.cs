/*
 * Declares a COM dispatch interface so .NET code can drive an ActiveX control by casting the
 * control's COM object to _DHighEdit and calling these members. No member has a managed body. The
 * runtime turns each call into IDispatch::Invoke on the control, chosen by the member's DispId,
 * with each argument packed by its declared type: short as a 16-bit integer, int as 32-bit, bool
 * as a COM boolean, string as a BSTR. ref parameters are the only way most members hand back more
 * than one value. The interface keeps no state of its own, so any effect one call has on a later
 * one is held by the control.
 */
namespace H5ocxLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("EB61B860-1873-11D0-99B4-00550076453D")]
    public partial interface _DHighEdit
    {
        /// <summary>
        /// The DispIds run upward through the declarations, from 37 here to 0x12b (299) near the
        /// end, with AboutBox as the one negative id. Decimal and hex are mixed, so compare them by
        /// value before adding or moving a member. The control resolves the call from the number
        /// and not from where the member sits in this list. A wrong id compiles without complaint
        /// and invokes some other member.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(37), PreserveSig]
        bool LoadDoc([MarshalAs(UnmanagedType.BStr)] string pszFileName, short nFileFormat);
        /// <summary>
        /// SaveDoc has the same argument shape as LoadDoc: a path marshaled as a BSTR and a 16-bit
        /// format code. AppendDoc takes the same pair. The meaning of each format value belongs to
        /// the control, and the bool result is whatever the control reports back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(38)]
        bool SaveDoc([MarshalAs(UnmanagedType.BStr)] string pszFileName, short nFileFormat);
        /// <summary>
        /// 0x27 is 39, the next number after SaveDoc's 38. The hex spelling is only how the literal
        /// is written and has no other meaning here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x27)]
        bool AddFunctionPF(short nID, [MarshalAs(UnmanagedType.BStr)] string pszName);
        [DispId(40), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool ChangeFunctionPF(short nID, [MarshalAs(UnmanagedType.BStr)] string pszValue);
        /// <summary>
        /// nFlags is a 16-bit short, and so are the flag arguments of ClearPFFlags, SetPFFlags and
        /// the *AllPFFlags members. A C# mask built as an int must be cast down: 0x0004 fits as is,
        /// but 0x8000 needs unchecked((short)0x8000), which becomes -32768. A checked cast of that
        /// value throws OverflowException.
        /// </summary>
        [DispId(0x29), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool AddPFFlags(short nFlags);
        /// <summary>
        /// Paginate returns void, so the declaration gives the caller no success value to test.
        /// </summary>
        [PreserveSig, DispId(0x2a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Paginate();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x2b)]
        bool AppendDoc([MarshalAs(UnmanagedType.BStr)] string pszFileName, short nFormat);
        /// <summary>
        /// CanCopy, CanPaste and CanUndo take no arguments and return only a bool. Whatever
        /// condition they test is state kept by the control.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x2c)]
        bool CanCopy();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x2d)]
        bool CanPaste();
        [DispId(0x2e), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CanUndo();
        /// <summary>
        /// nChar is a short, so a character code travels as a 16-bit signed value. A UTF-16 code
        /// unit above 32767, such as 0x8000, must be cast unchecked and arrives as a negative
        /// number.
        /// </summary>
        [PreserveSig, DispId(0x2f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CharInsert(short nChar);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x30)]
        void Clear();
        [DispId(0x31), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool ClearPFFlags(short nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(50), PreserveSig]
        void ClearUndoList();
        /// <summary>
        /// The redraw switch here and in DeletePF is a short, not a bool. Redraw and ExtSetRedraw
        /// take bools and SetRedraw takes a short, so each redraw argument has to match its own
        /// member's declared type.
        /// </summary>
        [PreserveSig, DispId(0x33), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CloseActivePF(short nRedraw);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x34), PreserveSig]
        bool DeletePF(short nRedraw);
        [PreserveSig, DispId(0x35), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Cut();
        [PreserveSig, DispId(0x36), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CursorHome();
        [PreserveSig, DispId(0x37), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool ExtInsertFunctionPF(short nTyp, short nFlags, [MarshalAs(UnmanagedType.BStr)] string lpszText);
        /// <summary>
        /// The length comes back as a short, so the largest positive length this member or
        /// GetFunctionPFNameLen can report is 32767. The matching text is fetched through
        /// GetFunctionPFData and GetFunctionPFName, which write into a ref BSTR.
        /// </summary>
        [DispId(0x38), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short GetFunctionPFDataLen(short nTyp);
        [DispId(0x39), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short GetFunctionPFNameLen(short nTyp);
        /// <summary>
        /// The count and the nIndex that GetFunctionPFTyp accepts are both shorts. The base of the
        /// index is not fixed by this declaration, so enumeration code should follow the control's
        /// own numbering.
        /// </summary>
        [DispId(0x3a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short GetFunctionPFTableCount();
        [DispId(0x3b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short GetFunctionPFTyp(short nIndex);
        [DispId(60), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short GetPFDataLen();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x3d)]
        short GetPFFlags();
        /// <summary>
        /// GetPFWidth returns an int, but SetPFWidth and SetAllPFWidth accept only a short. A width
        /// read here that is above 32767 cannot be passed back unchanged without a cast that alters
        /// its value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x3e), PreserveSig]
        int GetPFWidth();
        [DispId(0x3f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool InsertFunctionPF(short nTyp, [MarshalAs(UnmanagedType.BStr)] string pszText);
        [PreserveSig, DispId(0x40), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetPFFlags(short nFlags);
        [PreserveSig, DispId(0x41), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetPFWidth(short nWidth);
        [DispId(0x42), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool WriteProfile();
        [DispId(0x43), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void InitNewDoc();
        [PreserveSig, DispId(0x44), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Paste();
        /// <summary>
        /// nTextWidth travels as a short beside the BSTR text. The string's length is not passed
        /// separately, because a BSTR carries its own length.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x45)]
        bool ReplaceSel([MarshalAs(UnmanagedType.BStr)] string pszText, short nTextWidth);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(70), PreserveSig]
        bool ShowHeadFoot(bool bShow);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x47), PreserveSig]
        void Preview();
        [DispId(0x48), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetPercentThumb(bool bPercentThumb);
        /// <summary>
        /// SetUndoDepth and GetUndoDepth use a short, so the depth range this interface can express
        /// is -32768 to 32767. QueryUndoType and HEUndo also select entries with a short nIndex.
        /// </summary>
        [PreserveSig, DispId(0x49), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetUndoDepth(short nMaxDepth);
        [PreserveSig, DispId(0x4a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetSelelectionEditable(bool bEditable);
        /// <summary>
        /// Both results come back through ref shorts. C# requires a ref argument to be definitely
        /// assigned before the call, so callers must initialize the variables, for example short w
        /// = 0, h = 0. The control's values are seen only after the call returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x4b)]
        void GetPhysicalDim(ref short pnWidth, ref short pnHeight);
        /// <summary>
        /// lpnTypList is declared as one short passed by reference, with no count argument beside
        /// it. NextPF, SetAllPFFlags, SetAllPFWidth and AddAllPFFlags declare the same single-short
        /// shape.
        /// </summary>
        [DispId(0x4c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool ClearAllPFFlags(short nFlags, short nLevel, ref short lpnTypList);
        [PreserveSig, DispId(0x4d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CloseChild();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x4e)]
        void Copy();
        [DispId(0x4f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void CursorEnd();
        /// <summary>
        /// The text is marshaled as a BSTR on the way in and nothing is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(80), PreserveSig]
        void DisplayStatusText([MarshalAs(UnmanagedType.BStr)] string lpszText);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x51)]
        void EnableScreenFonts(bool bScreenFonts);
        [PreserveSig, DispId(0x52), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EndSession(bool bParam);
        /// <summary>
        /// All three switches are separate COM booleans, in the order redraw, update, save-window.
        /// Swapping two of them still compiles, because all three have the same type.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x53)]
        void ExtSetRedraw(bool bRedraw, bool bUpdate, bool bSaveWindow);
        [DispId(0x54), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FormatDoc();
        /// <summary>
        /// Two values come back through ref shorts, left first and right second. Their order is
        /// fixed only by the parameter order, so a call with the two variables swapped compiles but
        /// reverses the results.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x55)]
        void GetChars(ref short pnLeftChar, ref short pnRightChar);
        [DispId(0x56), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetContext();
        /// <summary>
        /// The X value is a 16-bit short and Y is a 32-bit int. SetCursor, GetSelection and
        /// GetSelectionStart use the same split. An X coordinate is therefore limited to
        /// -32768..32767, while Y can go well past 32767, for example 100000.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x57), PreserveSig]
        void GetCursor(ref short pnCursorX, ref int lplCursorY);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x58)]
        short GetEOFChar();
        /// <summary>
        /// Both the index and the device selector are shorts, and the result is a short as well.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x59), PreserveSig]
        short GetFontHandle(short nIndex, short nDevice);
        [DispId(90), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetFontIndex();
        /// <summary>
        /// The line count is an int, but GetLineLength returns a short for the int line number it
        /// is given. A document can report more lines than 32767, yet each line's reported length
        /// stays within 16 bits.
        /// </summary>
        [PreserveSig, DispId(0x5b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetLineCount();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x5c)]
        short GetLineLength(int lLine);
        /// <summary>
        /// The current page and the maximum page both come back through ref shorts, so page numbers
        /// above 32767 cannot be expressed by this member.
        /// </summary>
        [PreserveSig, DispId(0x5d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPage(ref short lpnTextPage, ref short lpnMaxPage);
        /// <summary>
        /// Width and height come back through ref shorts, and the bool result is a separate value
        /// from the control. Callers should check that result before trusting the two outputs,
        /// which are otherwise left as the caller initialized them.
        /// </summary>
        [PreserveSig, DispId(0x5e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetPictureDim(ref short lpnWidth, ref short lpnHeight);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x5f)]
        short GetPictureFlags();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60)]
        bool GetPictureOffset(ref short lpnX, ref short lpnY);
        [DispId(0x61), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        int GetPrinterCursorHeight();
        /// <summary>
        /// The value arrives as a plain 32-bit int through the ref parameter. Nothing in this
        /// declaration wraps it, tracks it or releases it, so whatever it refers to is the caller's
        /// to manage as the control expects. PasteRTFGlobalMem takes a plain int in the other
        /// direction, with bFree as a separate COM boolean.
        /// </summary>
        [PreserveSig, DispId(0x62), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CopyRTFGlobalMem(ref int lplRTF);
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x63)]
        bool PasteRTFGlobalMem(int lRTF, bool bFree);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(100), PreserveSig]
        void GetPrinterDim(ref short lpnWidth, ref short lpnHeight);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x65)]
        int GetPrinterLineHeight();
        [DispId(0x66), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetPrinterLineWidth();
        /// <summary>
        /// Colors move across this interface as 32-bit ints: GetRGB, GetColor, SetStyle, SetBorder,
        /// SetCellShading and the font members all use int. Any packing of channels inside that int
        /// is defined by the control, not here.
        /// </summary>
        [PreserveSig, DispId(0x67), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetRGB(short nIndex);
        /// <summary>
        /// The selection extent uses the same short/int split as the cursor: a 16-bit X width and a
        /// 32-bit Y width.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x68)]
        void GetSelection(ref short lpnXWidth, ref int lplYWidth);
        [DispId(0x69), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetSelectionStart(ref short lpnCursorX, ref int lplCursorY);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6a), PreserveSig]
        short GetStyle();
        /// <summary>
        /// The tab count is a short. GetTabList and SetTabList declare the tab type as one ref
        /// short and the offset as one ref int, with no array types in the signature.
        /// </summary>
        [DispId(0x6b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short GetTabCount();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x6c)]
        bool GetTabList(ref short lpnTabTyp, ref int lplTabOffset);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x6d)]
        short GetTabWidth();
        [DispId(110), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetTyp();
        [PreserveSig, DispId(0x6f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetUndoDepth();
        /// <summary>
        /// Three shorts come back by reference in the order major, minor, internal. The method
        /// returns void, so these outputs are the only result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x70), PreserveSig]
        void GetVersion(ref short lpnMajor, ref short lpnMinor, ref short lpnInternal);
        [PreserveSig, DispId(0x71), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void HideDropDown();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x72)]
        bool IsClearDelete();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x73)]
        bool IsFormfeed();
        [DispId(0x74), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool IsIgnoreEditable();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x75)]
        bool IsLineEditable();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x76), PreserveSig]
        bool IsModified();
        /// <summary>
        /// Like the other Is* members, IsPFActive takes no input and returns a COM boolean
        /// converted to a C# bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x77), PreserveSig]
        bool IsPFActive();
        [PreserveSig, DispId(120), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsPreview();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x79), PreserveSig]
        bool IsScreenFont(short nIndex);
        [PreserveSig, DispId(0x7a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsScreenFontsEnable();
        /// <summary>
        /// The filename is a BSTR and the format is a short, the same pattern used by LoadDoc and
        /// AppendDoc.
        /// </summary>
        [DispId(0x7b), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool LoadPicture([MarshalAs(UnmanagedType.BStr)] string lpszFilename, short nFormat);
        /// <summary>
        /// Returns a short and takes flags, a level and a single-short type list by reference.
        /// AddAllPFFlags, SetAllPFFlags and ClearAllPFFlags use the same three-argument shape.
        /// </summary>
        [DispId(0x7c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short NextPF(short nFlags, short nLevel, ref short lpnTypList);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7d), PreserveSig]
        void PrintDoc();
        /// <summary>
        /// The page range is given by two shorts, then the document title as a BSTR, then a short
        /// page counter. PrintDocAbortDlg takes only the title and the counter, and
        /// PrintDocParamHwndAbortDlg inserts two ints between the range and the title.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x7e)]
        bool PrintDocParamAbortDlg(short nStartPage, short nEndPage, [MarshalAs(UnmanagedType.BStr)] string lpszDocTitle, short nPageCounter);
        [DispId(0x7f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        int QueryUndoType(short nIndex);
        [PreserveSig, DispId(0x80), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool QuickReplace([MarshalAs(UnmanagedType.BStr)] string lpszText, short nLen);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x81), PreserveSig]
        void Redraw(bool bClear);
        [PreserveSig, DispId(130), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SelectWord();
        /// <summary>
        /// nMessage and nParam are shorts and only the last argument is an int. A message number
        /// above 32767 cannot be passed without an unchecked cast that changes its sign.
        /// SendMessageEx widens the window and both parameters to int but keeps the message a
        /// short.
        /// </summary>
        [PreserveSig, DispId(0x83), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SendMessage(short nMessage, short nParam, int lParam);
        [DispId(0x84), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetAllPFFlags(short nFlags, short nLevel, ref short lpnTypList);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x85)]
        bool SetAllPFWidth(short nWidth, ref short lpnTypList);
        [PreserveSig, DispId(0x86), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetClearDelete(bool bClearDelete);
        /// <summary>
        /// SetContext returns a short alongside the new value it is given. GetContext reads a short
        /// with no argument.
        /// </summary>
        [DispId(0x87), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetContext(short nContext);
        /// <summary>
        /// The new position is a short X followed by an int Y, which matches the order GetCursor
        /// fills. The Ext variants below use a different order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x88), PreserveSig]
        bool SetCursor(short nXNew, int lYNew);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x89)]
        void SetEOFChar(short nChar);
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x8a)]
        void SetGrayBk(bool bGrayBk);
        [DispId(0x8b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void SetIgnoreEditable(bool bIgnoreEditable);
        /// <summary>
        /// The printer name is sent as a BSTR. GetInstancePrinter returns it through a ref BSTR
        /// together with a ref short, so reading and writing use different parameter shapes.
        /// </summary>
        [PreserveSig, DispId(140), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetInstancePrinter([MarshalAs(UnmanagedType.BStr)] string lpszPrinter);
        [PreserveSig, DispId(0x8d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetLineEditable(bool bEditable);
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x8e)]
        void SetModified(bool bModified);
        [PreserveSig, DispId(0x8f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetOffset(short nXOffset, short nYOffset, bool bUpdate);
        /// <summary>
        /// SetPathName and SetFileName accept a BSTR by value. GetPathName and GetFileName return a
        /// short and write the text into a ref BSTR, so callers keep the short result and the
        /// string separately.
        /// </summary>
        [DispId(0x90), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetPathName([MarshalAs(UnmanagedType.BStr)] string lpszPathName);
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x91)]
        void SetFileName([MarshalAs(UnmanagedType.BStr)] string lpszFilename);
        /// <summary>
        /// The argument order is height, color, pitch, family, face name, mode. GetHEFont and
        /// GetScreenFont return the first five in that order through ref parameters, after a short
        /// font selector. Only this setter takes a mode.
        /// </summary>
        [DispId(0x92), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetHEFont(short nHeight, int lRgb, short nPitch, short nFamily, [MarshalAs(UnmanagedType.BStr)] string lpszName, short nMode);
        [PreserveSig, DispId(0x93), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetPageCounter(short nPageCounter);
        [DispId(0x94), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetPictureDim(short nWidth, short nHeight);
        [PreserveSig, DispId(0x95), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetPictureFlags(short nFlags);
        [DispId(150), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool SetPictureOffset(short nX, short nY);
        [DispId(0x97), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetRedraw(short nRedraw);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x98), PreserveSig]
        bool SetSelection(short nXWidth, int lYWidth);
        [DispId(0x99), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool SetStyle(short nAttribute, int lColor);
        /// <summary>
        /// nNumber is passed together with one ref short and one ref int. Nothing in the
        /// declaration ties nNumber to how many values those two references make available.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x9a)]
        bool SetTabList(short nNumber, ref short lpnTabTyp, ref int lplTabOffset);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x9b)]
        bool ToggleFormfeed();
        [PreserveSig, DispId(0x9c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool AddAllPFFlags(short nFlags, short nLevel, ref short lpnTypList);
        /// <summary>
        /// Both the format and the text are ref BSTRs, so the control can write a string into each.
        /// Their initial values travel in too, so callers usually start them as empty strings or
        /// null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x9d)]
        bool CopyData([MarshalAs(UnmanagedType.BStr)] ref string pbstrFormat, [MarshalAs(UnmanagedType.BStr)] ref string pbstrText);
        /// <summary>
        /// Seven values move by reference: five numeric outputs and the face name as a BSTR, after
        /// the short font index. All of them need initialized variables at the call site.
        /// </summary>
        [PreserveSig, DispId(0x9e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetHEFont(short nFont, ref short lpnHeight, ref int lplrgb, ref short lpnPitch, ref short lpnFamily, [MarshalAs(UnmanagedType.BStr)] ref string pbstrName);
        [DispId(0x9f), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetScreenFont(short nFont, ref short lpnHeight, ref int lplrgb, ref short lpnPitch, ref short lpnFamily, [MarshalAs(UnmanagedType.BStr)] ref string pbstrName);
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(160)]
        short GetFunctionPFData(short nTyp, [MarshalAs(UnmanagedType.BStr)] ref string pbstrBuffer);
        [DispId(0xa1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short GetFunctionPFName(short nTyp, [MarshalAs(UnmanagedType.BStr)] ref string pbstrBuffer);
        [PreserveSig, DispId(0xa2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetPFData([MarshalAs(UnmanagedType.BStr)] ref string pbstrBuffer);
        /// <summary>
        /// nMaxLen is a short, so one call can ask for at most 32767 characters. The short result
        /// sits beside the text that the control writes into pbstrBuffer.
        /// </summary>
        [DispId(0xa3), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetLine([MarshalAs(UnmanagedType.BStr)] ref string pbstrBuffer, short nMaxLen);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xa4), PreserveSig]
        void WinIniChange(int lParam);
        [DispId(0xa5), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetSelectedText([MarshalAs(UnmanagedType.BStr)] ref string pbstrBuffer);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xa6)]
        short GetPrinterIC();
        [DispId(0xa7), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetPrinterDC();
        [PreserveSig, DispId(0xa8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPhysicalMargins(ref short lpnLeft, ref short lpnTop);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xa9)]
        void SetTabWidth(short nTabWidth);
        [DispId(170), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short GetPathName([MarshalAs(UnmanagedType.BStr)] ref string pbstr);
        /// <summary>
        /// Search takes the flags, the text and a short nDisplayError and returns a short.
        /// SearchContinue repeats only the nDisplayError argument, so any search text and flags it
        /// uses are held by the control from an earlier call.
        /// </summary>
        [PreserveSig, DispId(0xab), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short Search(short nFlags, [MarshalAs(UnmanagedType.BStr)] string lpszText, short nDisplayError);
        [DispId(0xac), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short GetFileName([MarshalAs(UnmanagedType.BStr)] ref string pbstr);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xad)]
        bool GetInstancePrinter([MarshalAs(UnmanagedType.BStr)] ref string pbstr, ref short pnDefault);
        /// <summary>
        /// The *Dlg members take no arguments. Most return bool, but ColorDlg and ReplaceDlg return
        /// short, so their results must be read as numbers rather than tested as true or false.
        /// </summary>
        [PreserveSig, DispId(0xae), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool LoadDlg();
        [DispId(0xaf), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool PictureDlg();
        [DispId(0xb0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool SearchDlg();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xb1)]
        bool SaveDlg();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xb2)]
        short ColorDlg();
        [DispId(0xb3), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DocInfoDlg();
        [PreserveSig, DispId(180), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool AppendDlg();
        [DispId(0xb5), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DeleteDlg();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xb6)]
        bool FontDlg();
        [PreserveSig, DispId(0xb7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool FormatDocDlg();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xb8)]
        bool ParagraphDlg();
        [DispId(0xb9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool PrintDlg();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xba), PreserveSig]
        bool PrintSetupDlg();
        [DispId(0xbb), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short ReplaceDlg();
        [PreserveSig, DispId(0xbc), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool BackColorDlg();
        /// <summary>
        /// The undo entry is chosen by a short index. QueryUndoType uses the same kind of index but
        /// returns an int.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xbd)]
        bool HEUndo(short nIndex);
        [DispId(190), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool PrintDocAbortDlg([MarshalAs(UnmanagedType.BStr)] string lpszDocTitle, short nPageCounter);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xbf)]
        int GetColor();
        /// <summary>
        /// The RTF text comes back through a ref BSTR. PasteRTF also takes its input as a ref BSTR,
        /// not by value.
        /// </summary>
        [DispId(0xc0), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CopyRTF([MarshalAs(UnmanagedType.BStr)] ref string pbstrString);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xc1)]
        short SearchContinue(short nDisplayError);
        /// <summary>
        /// Both outputs are plain ints passed by reference. PasteDataGlobalMem takes two ints back
        /// in, plus two COM booleans, in the order format, text, free-format, free-text.
        /// </summary>
        [DispId(0xc2), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CopyDataGlobalMem(ref int lplFormat, ref int lplText);
        [DispId(0xc3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool PasteDataGlobalMem(int lFormat, int lText, bool bFreeFormat, bool bFreeText);
        /// <summary>
        /// lHead and lFoot are 32-bit ints. The same pair appears, in the same order, in
        /// PrintDocParamHwnd and PrintDocParamHwndAbortDlg.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xc4)]
        void PaginateHwnd(int lHead, int lFoot);
        [PreserveSig, DispId(0xc5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool PasteRTF([MarshalAs(UnmanagedType.BStr)] ref string pbstrRTF);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xc6), PreserveSig]
        bool LoadInfoDlg();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xc7)]
        int GetActiveHighEdit();
        [DispId(200), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool PrintDocParamHwndAbortDlg(short nStartPage, short nEndPage, int lHead, int lFoot, [MarshalAs(UnmanagedType.BStr)] string lpszDocTitle, short nPageCounter);
        [DispId(0xc9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void PrintDocParamHwnd(short nStartPage, short nEndPage, int lHead, int lFoot);
        /// <summary>
        /// The int comes first, followed by four shorts in the order X1, Y1, X2, Y2. Each
        /// coordinate is therefore limited to -32768..32767.
        /// </summary>
        [DispId(0xca), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void PrintInsertDoc(int lHdc, short nX1, short nY1, short nX2, short nY2);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xcb)]
        bool IsPercentThumb();
        [PreserveSig, DispId(0xcc), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetActiveStatusBar();
        [DispId(0xcd), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CanInsertHyperLink();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xce), PreserveSig]
        short InsertHyperLink();
        /// <summary>
        /// The getter writes one BSTR and two ints by reference. SetHyperLinkData takes the same
        /// three values by value, in the same order after the short id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xcf), PreserveSig]
        bool GetHyperLinkData(short nHypID, [MarshalAs(UnmanagedType.BStr)] ref string pbstrData1, ref int plData2, ref int plData3);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xd0), PreserveSig]
        bool SetHyperLinkData(short nHypID, [MarshalAs(UnmanagedType.BStr)] string lpData1, int lData2, int lData3);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xd1), PreserveSig]
        bool RemoveHyperLink();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xd2)]
        short GetHyperLinkID();
        [DispId(0xd3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool CanInsertBookMark();
        /// <summary>
        /// InsertBookMark and InsertHyperLink return a short rather than a bool, and GetBookMarkID
        /// and GetHyperLinkID also return shorts. Ids move through this interface as 16-bit values.
        /// </summary>
        [DispId(0xd4), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short InsertBookMark();
        [PreserveSig, DispId(0xd5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CanRemoveBookMark();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xd6)]
        void RemoveBookMark();
        [DispId(0xd7), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetBookMarkID();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xd8)]
        bool SaveAsDlg();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xd9)]
        bool IsHeadFootVisible();
        [DispId(0xda), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetActiveMenuBar();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xdb)]
        int GetActiveIconBar();
        /// <summary>
        /// The window value is a 32-bit int, the message a short, and both parameters ints. The
        /// result is an int.
        /// </summary>
        [DispId(220), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        int SendMessageEx(int lWindowHandle, short nMessage, int lWParam, int lLParam);
        [DispId(0xdd), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short GetFileFormat();
        /// <summary>
        /// The format and text are passed as ref BSTRs even though they are inputs here, plus an
        /// int length. Callers must supply variables, not literals, because C# cannot pass a
        /// literal by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xde), PreserveSig]
        bool PasteData([MarshalAs(UnmanagedType.BStr)] ref string pbstrFormat, [MarshalAs(UnmanagedType.BStr)] ref string pbstrText, int lFormatLength);
        /// <summary>
        /// MoveTo pairs a short flag value with a 32-bit int target, and GetCharOffset reports a
        /// position as an int.
        /// </summary>
        [DispId(0xdf), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool MoveTo(short nFlags, int lValue);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xe0), PreserveSig]
        int GetCharOffset();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xe1)]
        bool SelectAll(bool bTable);
        [DispId(0xe2), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CanRemoveHyperLink();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xe3)]
        bool AppendTableRow();
        [DispId(0xe4), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool BorderDlg();
        [DispId(0xe5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool CellDimDlg();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(230)]
        bool DeleteTableRow();
        /// <summary>
        /// The border position selects what is read. Style and pen width come back as shorts and
        /// the color as an int, which matches the argument order SetBorder takes.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xe7)]
        bool GetBorder(short nBorderPos, ref short pnBorderStyle, ref short pnPenWidth, ref int plColor);
        [PreserveSig, DispId(0xe8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetColumnWidth(ref short pnColumnWidth);
        [DispId(0xe9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short GetTableCount();
        [DispId(0xea), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetCurRowHeight(ref short pnCurRowHeight);
        [DispId(0xeb), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool GetGap(ref short pnGap);
        /// <summary>
        /// GetRange and GetTableRange have the same four ref shorts in the order first row, last
        /// row, first column, last column. Row and column numbers are limited to 16 bits.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xec)]
        bool GetRange(ref short pnFirstRow, ref short pnLastRow, ref short pnFirstCol, ref short pnLastCol);
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xed)]
        bool GetRowHeight(ref short pnRowHeight);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xee), PreserveSig]
        bool GetRowHeightType(ref short pnRowHeightType);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xef)]
        bool GetTableRange(ref short pnFirstRow, ref short pnLastRow, ref short pnFirstCol, ref short pnLastCol);
        /// <summary>
        /// Row and column counts are shorts, so one call cannot ask for more than 32767 of either.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(240)]
        bool InsertTable(short nRows, short nCols);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xf1)]
        void TableInsertDlg();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xf2)]
        bool InsertTableRow();
        [DispId(0xf3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool IsCellActive();
        [PreserveSig, DispId(0xf4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsTableActive();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xf5)]
        bool IsTableSelected();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xf6)]
        bool LinkCells();
        [DispId(0xf7), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SelectTableCell();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xf8)]
        bool SelectTableRow();
        [PreserveSig, DispId(0xf9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SelectTable();
        [DispId(250), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool SetBorder(short nBorderPos, short nBorderStyle, short nPenWidth, int lColor);
        [DispId(0xfb), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool SetColumnWidth(short nWidth);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0xfc)]
        bool SetGap(short nGap);
        /// <summary>
        /// Type and height are set together, but they are read back through two members,
        /// GetRowHeightType and GetRowHeight, each with one ref short.
        /// </summary>
        [DispId(0xfd), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool SetRowHeight(short nRowHeightType, short nRowHeight);
        [DispId(0xfe), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SplitCells(short nCells);
        [PreserveSig, DispId(0xff), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SplitCellsDlg();
        [DispId(0x100), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetCell3D(short nCell3D);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x101)]
        bool GetCell3D(ref short pnCell3D);
        [DispId(0x102), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool SetCellShading(short nShading, int lForeColor, int lBackColor);
        [PreserveSig, DispId(0x103), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetCellShading(ref short pnShading, ref int plForeColor, ref int plBackColor);
        [DispId(260), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool IsSelection();
        /// <summary>
        /// The Ext cursor members put Y before X: int Y, short X, int cell Y, short cell X.
        /// GetCursor and SetCursor put X first. Getting this order wrong only fails at run time,
        /// because in each pair the types differ and a swap does not compile without casts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x105)]
        bool GetCursorExt(ref int pnYAbs, ref short pnXAbs, ref int pnCellYAbs, ref short pnCellXAbs);
        /// <summary>
        /// Eight values: a start position (Y, X, cell Y, cell X) followed by an end position in the
        /// same order. GetSelectionExt returns the same eight by reference.
        /// </summary>
        [PreserveSig, DispId(0x106), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetSelectionExt(int nYStart, short nXStart, int nCellYStart, short nCellXStart, int nYEnd, short nXEnd, int nCellYEnd, short nCellXEnd);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x107), PreserveSig]
        bool GetSelectionExt(ref int pnYStart, ref short pnXStart, ref int pnCellYStart, ref short pnCellXStart, ref int pnYEnd, ref short pnXEnd, ref int pnCellYEnd, ref short pnCellXEnd);
        /// <summary>
        /// Takes the same four position values as SetSelectionExt's start, plus a COM boolean.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x108)]
        bool SetCursorExt(int nYAbs, short nXAbs, int nCellYAbs, short nCellXAbs, bool bSelect);
        [DispId(0x109), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool AppendTableColumn();
        [PreserveSig, DispId(0x10a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DeleteTableColumn();
        [DispId(0x10b), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool InsertTableColumn();
        [PreserveSig, DispId(0x10c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool AppendTableCell();
        [PreserveSig, DispId(0x10d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DeleteTableCell();
        [PreserveSig, DispId(270), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool InsertTableCell();
        [DispId(0x10f), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool HyperLinkColorDlg();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x110), PreserveSig]
        bool BookMarkColorDlg();
        [DispId(0x111), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool InsertBitmap(int nBitmap);
        /// <summary>
        /// Both strings are ref BSTRs and the flags are an int, and the result is an int rather
        /// than a bool. ExportHTMLDlg has the same signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x112)]
        int ExportHTML([MarshalAs(UnmanagedType.BStr)] ref string pbstrFileName, [MarshalAs(UnmanagedType.BStr)] ref string pbstrTitle, int lFlags);
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x113)]
        int ExportHTMLDlg([MarshalAs(UnmanagedType.BStr)] ref string pbstrFileName, [MarshalAs(UnmanagedType.BStr)] ref string pbstrTitle, int lFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x114), PreserveSig]
        bool GetParagraphFormat(ref short pnLevel);
        [DispId(0x115), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool GetNumbering(ref short pnType, [MarshalAs(UnmanagedType.BStr)] ref string pszTextBefore, [MarshalAs(UnmanagedType.BStr)] ref string pszTextAfter, ref short pnStartAt);
        /// <summary>
        /// Takes by value what GetNumbering returns by reference: a short type, text before, text
        /// after, a short start value. It adds a COM boolean at the end.
        /// </summary>
        [DispId(0x116), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool SetNumbering(short nType, [MarshalAs(UnmanagedType.BStr)] string szTextBefore, [MarshalAs(UnmanagedType.BStr)] string szTextAfter, short nStartAt, bool bSetDefaultIndents);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x117)]
        bool GetBullets(ref short pnChar, [MarshalAs(UnmanagedType.BStr)] ref string pszFontFace);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(280), PreserveSig]
        bool SetBullets(short nBullet, [MarshalAs(UnmanagedType.BStr)] string szFontFace, bool bSetDefaultIndents);
        [DispId(0x119), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetListStyle(ref short pnAlign, ref short pnMinDist, ref int pnTextIndent, ref int pnListIndent);
        /// <summary>
        /// Alignment and minimum distance are shorts, while the two indents are ints. GetListStyle
        /// returns all four by reference in the same order.
        /// </summary>
        [DispId(0x11a), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetListStyle(short nAlign, short nMinDist, int nTextIndent, int nListIndent);
        [DispId(0x11b), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetListFont([MarshalAs(UnmanagedType.BStr)] ref string pszFace, ref short pnSize, ref int pcrColor, ref short pnBold, ref short pnItalic, ref short pnUnderline, ref short pnStrikeout);
        /// <summary>
        /// Bold, italic, underline and strikeout are shorts, not bools. The font size is a short
        /// and the color is an int.
        /// </summary>
        [PreserveSig, DispId(0x11c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetListFont([MarshalAs(UnmanagedType.BStr)] string szFace, short nSize, int crColor, short nBold, short nItalic, short nUnderline, short nStrikeout);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x11d), PreserveSig]
        bool GetAlignment(ref short pnAlign);
        [DispId(0x11e), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetAlignment(short nAlign);
        /// <summary>
        /// Spacing is a short, but space-before and space-after are ints. SetSpacings takes the
        /// same three in the same order.
        /// </summary>
        [DispId(0x11f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool GetSpacings(ref short pnSpacing, ref int pnSpaceBefore, ref int pnSpaceAfter);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x120), PreserveSig]
        bool SetSpacings(short nSpacing, int nSpaceBefore, int nSpaceAfter);
        [DispId(0x121), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool GetIndents(ref int pnLeftIndent, ref int pnRightIndent, ref int pnFirstLine);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(290), PreserveSig]
        bool SetIndents(int nLeftIndent, int nRightIndent, int nFirstLine);
        [DispId(0x123), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool ListDlg();
        [PreserveSig, DispId(0x124), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SymbolInsertDlg();
        /// <summary>
        /// Count, position, type and status are each a single value by reference, and SetTabulators
        /// takes the count by value followed by the same three references. The signature has no
        /// array type for several tab stops.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x125), PreserveSig]
        bool GetTabulators(ref short pnTabCount, ref int pnPos, ref short pnType, ref short pnStatus);
        [DispId(0x126), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool SetTabulators(short nTabCount, ref int pnPos, ref short pnType, ref short pnStatus);
        [DispId(0x127), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetOrientation(ref short pnOrientation);
        [DispId(0x128), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool SetOrientation(short nOrientation);
        /// <summary>
        /// The flag comes back through a ref bool, separate from the bool the method returns, so a
        /// caller has two results to check.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x129)]
        bool Get520Compatibility(ref bool pb520);
        [DispId(0x12a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool Set520Compatibility(bool b520);
        [DispId(0x12b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        bool RemoveList(bool bRemoveIndents);
        /// <summary>
        /// -552 is the standard OLE dispatch id DISPID_ABOUTBOX. It is not part of the sequence
        /// that the other members follow.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-552)]
        void AboutBox();
    }
}
