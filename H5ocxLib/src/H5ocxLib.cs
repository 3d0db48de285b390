#pragma warning disable 1591

namespace H5ocxLib
{
    using System;
    using System.Runtime.InteropServices;


    /// <summary>
    /// ComImport with this Guid ties the interface to an existing COM event interface rather than
    /// defining a new one, so the Guid must stay equal to the control's event interface identifier.
    /// Because the interface is IDispatch-based, events are matched by DispId, not by the order of
    /// the methods. Renaming, reordering or adding methods has no effect on matching. Changing a
    /// DispId or a parameter type can stop an event from reaching its method.
    /// </summary>
    [ComImport()]
    [Guid("F6F98E00-1873-11D0-99B4-00550076453D")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DHighEditEvents
    {

        #region Methods

        /// <summary>
        /// Align, Spacing and Style take their value by value, so anything the receiver does with
        /// it never goes back to the control.
        /// </summary>
        [DispId(1)]
        void Align(short nAlign);

        [DispId(2)]
        void Spacing(short nSpacing);

        [DispId(3)]
        void Style(short nStyle);

        /// <summary>
        /// Each error event passes its flag by reference, so the receiver can overwrite it and the
        /// control reads the new value once the event returns. If the receiver leaves it untouched,
        /// the control gets back the value it sent.
        /// </summary>
        [DispId(4)]
        void ErrorBlockMark(ref short pnShowBox);

        [DispId(5)]
        void ErrorFont(ref short pnShowBox);

        [DispId(6)]
        void ErrorHEFile(ref short pnShowBox);

        [DispId(7)]
        void ErrorLoad(ref short pnShowBox);

        [DispId(8)]
        void ErrorMemory(ref short pnShowBox);

        [DispId(9)]
        void ErrorPrinter(ref short pnShowBox);

        [DispId(10)]
        void ErrorRTFFile(ref short pnShowBox);

        [DispId(11)]
        void ErrorSave(ref short pnShowBox);

        [DispId(12)]
        void ErrorStart(ref short pnShowBox);

        [DispId(13)]
        void ErrorTmpClose(ref short pnShowBox);

        [DispId(14)]
        void ErrorTmpOpen(ref short pnShowBox);

        [DispId(15)]
        void ErrorSearch(ref short pnShowBox);

        [DispId(16)]
        void ErrorNotFound(ref short pnShowBox);

        /// <summary>
        /// The parameter is named differently from the other error events, but it has the same ref
        /// short type and by-reference behaviour.
        /// </summary>
        [DispId(17)]
        void ErrorTmpSpace(ref short pnSearchBox);

        [DispId(18)]
        void ErrorWriteAccess(ref short pnShowBox);

        [DispId(19)]
        void LowMemory(ref short pnShowBox);

        [DispId(20)]
        void WrongFileVersion(ref short pnShowBox);

        /// <summary>
        /// InitNew and PictureSelect take no arguments and have nothing to return to the control.
        /// </summary>
        [DispId(21)]
        void InitNew();

        [DispId(22)]
        void PictureSelect();

        [DispId(23)]
        void FieldInsert(ref short pnFieldTyp);

        [DispId(24)]
        void Font(ref short pnFont);

        [DispId(25)]
        void FontSize(ref short pnFontSize);

        [DispId(26)]
        void FileExists(ref short pnNoReplace);

        [DispId(27)]
        void FieldSelect(ref short pnFieldTyp);

        [DispId(28)]
        void FieldEnd(ref short pnFieldTyp);

        [DispId(29)]
        void HScroll(short nScrollDistance);

        [DispId(30)]
        void VScroll(short nScrollDistance);

        [DispId(31)]
        void QueryCloseChild(ref short pnCloseWindow);

        [DispId(32)]
        void DisplayFlags(bool bDisplay);

        [DispId(33)]
        void FieldModify(short nFieldTyp);

        /// <summary>
        /// Char combines a by-reference short the receiver may change with a key code passed by
        /// value as a 32-bit int.
        /// </summary>
        [DispId(34)]
        void Char(ref short pnNoChar, int lKeyCode);

        /// <summary>
        /// The key events pass the key code and the shift state as separate 32-bit ints, and only
        /// the leading short is by reference.
        /// </summary>
        [DispId(35)]
        void HEMKeyDown(ref short pnNoKey, int lKeyCode, int lShift);

        [DispId(36)]
        void HEMSysKeyDown(ref short pnNoSysKeyDown, int lKeyCode, int lShift);

        [DispId(37)]
        void HEMSysKeyUp(ref short pnNoSysKey, int lKeyCode, int lShift);

        /// <summary>
        /// DispId -601 is the standard OLE dispatch identifier for a double click, so this event
        /// keeps the stock identifier instead of one from the control's own numbered range.
        /// </summary>
        [DispId(-601)]
        void DblClick();

        /// <summary>
        /// DispId -600 is the standard OLE dispatch identifier for a click.
        /// </summary>
        [DispId(-600)]
        void Click();

        /// <summary>
        /// The mouse events pass all four values by value, so the receiver cannot send anything
        /// back through them.
        /// </summary>
        [DispId(38)]
        void ButtonDown(int lXPos, int lYPos, int lKeyCode, int lShift);

        [DispId(39)]
        void HEMMouseMove(int lXPos, int lYPos, int lKeyCode, int lShift);

        [DispId(40)]
        void ButtonUp(int lXPos, int lYPos, int lKeyCode, int lShift);

        [DispId(41)]
        void HEMKeyUp(ref short pnNoKey, int lKeyCode, int lShift);

        /// <summary>
        /// The print events pass five values by value and end with one by-reference short the
        /// receiver may set for the control to read after the call. The first value is declared as
        /// a 32-bit int.
        /// </summary>
        [DispId(42)]
        void PrintFoot(int lDCPrinter, short nX1, short nY1, short nX2, short nY2, ref short pnNoInternalPrint);

        [DispId(43)]
        void PrintHead(int lDCPrinter, short nX1, short nY1, short nX2, short nY2, ref short pnNoInternalPrint);

        [DispId(44)]
        void HyperLinkClicked(short nHypID);

        /// <summary>
        /// MenuBarCommand passes the command identifier by value and a short by reference that the
        /// receiver may change before returning.
        /// </summary>
        [DispId(45)]
        void MenuBarCommand(int lCommandID, ref short pnDefault);

        /// <summary>
        /// InitPage passes two page numbers by value and one short by reference that the receiver
        /// may adjust.
        /// </summary>
        [DispId(46)]
        void InitPage(short nCurrentPage, short nPages, ref short pnAdjust);

        /// <summary>
        /// Modify is the last event here and takes no arguments.
        /// </summary>
        [DispId(47)]
        void Modify();

        #endregion
    }

    #region EventHandlers

    /// <summary>
    /// ComVisible(false) keeps these delegates out of anything exported to COM, so they exist only
    /// for .NET code. Each delegate has the same parameter list as the interface method with the
    /// matching name, ref modifiers included. That lets an interface method pass its arguments
    /// straight to a delegate, and ref values written by a handler come back to it.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DHighEditEvents_AlignEventHandler(short nAlign);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_SpacingEventHandler(short nSpacing);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_StyleEventHandler(short nStyle);

    /// <summary>
    /// The error delegates keep ref short, so a handler's change to the flag flows back through the
    /// matching interface method to the control.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorBlockMarkEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorFontEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorHEFileEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorLoadEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorMemoryEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorPrinterEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorRTFFileEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorSaveEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorStartEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorTmpCloseEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorTmpOpenEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorSearchEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorNotFoundEventHandler(ref short pnShowBox);

    /// <summary>
    /// The parameter name follows the interface method ErrorTmpSpace so the two signatures stay
    /// identical.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorTmpSpaceEventHandler(ref short pnSearchBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ErrorWriteAccessEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_LowMemoryEventHandler(ref short pnShowBox);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_WrongFileVersionEventHandler(ref short pnShowBox);

    /// <summary>
    /// Delegates without parameters mirror the interface methods that take no arguments.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DHighEditEvents_InitNewEventHandler();

    [ComVisible(false)]
    public delegate void _DHighEditEvents_PictureSelectEventHandler();

    [ComVisible(false)]
    public delegate void _DHighEditEvents_FieldInsertEventHandler(ref short pnFieldTyp);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_FontEventHandler(ref short pnFont);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_FontSizeEventHandler(ref short pnFontSize);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_FileExistsEventHandler(ref short pnNoReplace);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_FieldSelectEventHandler(ref short pnFieldTyp);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_FieldEndEventHandler(ref short pnFieldTyp);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_HScrollEventHandler(short nScrollDistance);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_VScrollEventHandler(short nScrollDistance);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_QueryCloseChildEventHandler(ref short pnCloseWindow);

    /// <summary>
    /// This is the only delegate with a bool parameter, matching DisplayFlags on the interface.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DHighEditEvents_DisplayFlagsEventHandler(bool bDisplay);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_FieldModifyEventHandler(short nFieldTyp);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_CharEventHandler(ref short pnNoChar, int lKeyCode);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_HEMKeyDownEventHandler(ref short pnNoKey, int lKeyCode, int lShift);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_HEMSysKeyDownEventHandler(ref short pnNoSysKeyDown, int lKeyCode, int lShift);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_HEMSysKeyUpEventHandler(ref short pnNoSysKey, int lKeyCode, int lShift);

    /// <summary>
    /// DblClick and Click delegates match the two events that use the standard negative DispIds.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DHighEditEvents_DblClickEventHandler();

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ButtonDownEventHandler(int lXPos, int lYPos, int lKeyCode, int lShift);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_HEMMouseMoveEventHandler(int lXPos, int lYPos, int lKeyCode, int lShift);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_ButtonUpEventHandler(int lXPos, int lYPos, int lKeyCode, int lShift);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_HEMKeyUpEventHandler(ref short pnNoKey, int lKeyCode, int lShift);

    /// <summary>
    /// The print delegates keep the trailing ref short, so a handler can return a value to the
    /// control.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DHighEditEvents_PrintFootEventHandler(int lDCPrinter, short nX1, short nY1, short nX2, short nY2, ref short pnNoInternalPrint);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_PrintHeadEventHandler(int lDCPrinter, short nX1, short nY1, short nX2, short nY2, ref short pnNoInternalPrint);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_HyperLinkClickedEventHandler(short nHypID);

    [ComVisible(false)]
    public delegate void _DHighEditEvents_MenuBarCommandEventHandler(int lCommandID, ref short pnDefault);

    /// <summary>
    /// Only the last parameter is by reference. The two page numbers arrive by value.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DHighEditEvents_InitPageEventHandler(short nCurrentPage, short nPages, ref short pnAdjust);

    /// <summary>
    /// The Modify delegate closes the set and has no parameters, like its interface method.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DHighEditEvents_ModifyEventHandler();

    #endregion
}
