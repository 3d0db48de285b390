/*
 * Forwards calls made through the _DHighEditEvents interface to an AxHighEditPro wrapper as .NET
 * events. Each method packs its arguments into an event-argument object, or a fresh EventArgs when
 * it has none, and calls the matching Raise method on the parent, passing the parent as sender.
 * Methods with a ref parameter copy one field of the argument object back into that parameter
 * after the Raise call returns, so a value set by a handler reaches the caller. The only state is
 * the parent reference, which only the constructor assigns.
 */
namespace AxH5ocxLib
{
    using H5ocxLib;
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None stops a class interface from being generated for COM, so COM clients
    /// can reach this object only through the _DHighEditEvents interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxHighEditProEventMulticaster : _DHighEditEvents
    {
        /// <summary>
        /// Every event is raised on this wrapper and reported with it as sender, and all methods
        /// depend on it: if it is null, each method throws NullReferenceException when it tries to
        /// raise.
        /// </summary>
        private AxHighEditPro parent;

        /// <summary>
        /// The parent is stored without a null check, so a null argument only fails later, on the
        /// first event.
        /// </summary>
        public AxHighEditProEventMulticaster(AxHighEditPro parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Value-only event: handlers can read e, but nothing they change in it is returned to the
        /// caller.
        /// </summary>
        public virtual void HScroll(short nScrollDistance)
        {
            _DHighEditEvents_HScrollEvent e = new _DHighEditEvents_HScrollEvent(nScrollDistance);
            this.parent.RaiseOnHScroll(this.parent, e);
        }

        public virtual void VScroll(short nScrollDistance)
        {
            _DHighEditEvents_VScrollEvent e = new _DHighEditEvents_VScrollEvent(nScrollDistance);
            this.parent.RaiseOnVScroll(this.parent, e);
        }

        /// <summary>
        /// Round trip: the incoming value seeds e, handlers may change e.pnCloseWindow, and that
        /// field is written back. For example, a caller passes 0, a handler sets 1, and the caller
        /// sees 1.
        /// </summary>
        public virtual void QueryCloseChild(ref short pnCloseWindow)
        {
            _DHighEditEvents_QueryCloseChildEvent e = new _DHighEditEvents_QueryCloseChildEvent(pnCloseWindow);
            this.parent.RaiseOnQueryCloseChild(this.parent, e);
            // The write-back must come after the Raise call; moved before it, the caller would get
            // its own value back. If a handler throws, this line is skipped and the ref keeps its
            // incoming value.
            pnCloseWindow = e.pnCloseWindow;
        }

        public virtual void DisplayFlags(bool bDisplay)
        {
            _DHighEditEvents_DisplayFlagsEvent e = new _DHighEditEvents_DisplayFlagsEvent(bDisplay);
            this.parent.RaiseOnDisplayFlags(this.parent, e);
        }

        /// <summary>
        /// The field type arrives by value, so unlike FieldInsert, FieldSelect and FieldEnd,
        /// handlers cannot hand a changed type back.
        /// </summary>
        public virtual void FieldModify(short nFieldTyp)
        {
            _DHighEditEvents_FieldModifyEvent e = new _DHighEditEvents_FieldModifyEvent(nFieldTyp);
            this.parent.RaiseOnFieldModify(this.parent, e);
        }

        /// <summary>
        /// Only pnNoChar makes the round trip; lKeyCode is input only.
        /// </summary>
        public virtual void Char(ref short pnNoChar, int lKeyCode)
        {
            _DHighEditEvents_CharEvent e = new _DHighEditEvents_CharEvent(pnNoChar, lKeyCode);
            this.parent.RaiseOnChar(this.parent, e);
            pnNoChar = e.pnNoChar;
        }

        /// <summary>
        /// pnNoKey is seeded into e and copied back after handlers run; lKeyCode and lShift are
        /// input only.
        /// </summary>
        public virtual void HEMKeyDown(ref short pnNoKey, int lKeyCode, int lShift)
        {
            _DHighEditEvents_HEMKeyDownEvent e = new _DHighEditEvents_HEMKeyDownEvent(pnNoKey, lKeyCode, lShift);
            this.parent.RaiseOnHEMKeyDown(this.parent, e);
            pnNoKey = e.pnNoKey;
        }

        /// <summary>
        /// Same round trip as HEMKeyDown, carried in the pnNoSysKeyDown field.
        /// </summary>
        public virtual void HEMSysKeyDown(ref short pnNoSysKeyDown, int lKeyCode, int lShift)
        {
            _DHighEditEvents_HEMSysKeyDownEvent e = new _DHighEditEvents_HEMSysKeyDownEvent(pnNoSysKeyDown, lKeyCode, lShift);
            this.parent.RaiseOnHEMSysKeyDown(this.parent, e);
            pnNoSysKeyDown = e.pnNoSysKeyDown;
        }

        /// <summary>
        /// Same round trip, carried in pnNoSysKey.
        /// </summary>
        public virtual void HEMSysKeyUp(ref short pnNoSysKey, int lKeyCode, int lShift)
        {
            _DHighEditEvents_HEMSysKeyUpEvent e = new _DHighEditEvents_HEMSysKeyUpEvent(pnNoSysKey, lKeyCode, lShift);
            this.parent.RaiseOnHEMSysKeyUp(this.parent, e);
            pnNoSysKey = e.pnNoSysKey;
        }

        /// <summary>
        /// No data is carried; a new EventArgs is built for each call.
        /// </summary>
        public virtual void DblClick()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnDblClick(this.parent, e);
        }

        /// <summary>
        /// Raised through RaiseOnClickEvent rather than a RaiseOnClick method, with a new EventArgs
        /// each time.
        /// </summary>
        public virtual void Click()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnClickEvent(this.parent, e);
        }

        /// <summary>
        /// Four input-only ints (position, key code and shift state); nothing returns to the
        /// caller.
        /// </summary>
        public virtual void ButtonDown(int lXPos, int lYPos, int lKeyCode, int lShift)
        {
            _DHighEditEvents_ButtonDownEvent e = new _DHighEditEvents_ButtonDownEvent(lXPos, lYPos, lKeyCode, lShift);
            this.parent.RaiseOnButtonDown(this.parent, e);
        }

        /// <summary>
        /// Same input-only shape as ButtonDown, raised on every call without filtering or
        /// coalescing.
        /// </summary>
        public virtual void HEMMouseMove(int lXPos, int lYPos, int lKeyCode, int lShift)
        {
            _DHighEditEvents_HEMMouseMoveEvent e = new _DHighEditEvents_HEMMouseMoveEvent(lXPos, lYPos, lKeyCode, lShift);
            this.parent.RaiseOnHEMMouseMove(this.parent, e);
        }

        /// <summary>
        /// Input-only, mirroring ButtonDown.
        /// </summary>
        public virtual void ButtonUp(int lXPos, int lYPos, int lKeyCode, int lShift)
        {
            _DHighEditEvents_ButtonUpEvent e = new _DHighEditEvents_ButtonUpEvent(lXPos, lYPos, lKeyCode, lShift);
            this.parent.RaiseOnButtonUp(this.parent, e);
        }

        public virtual void HEMKeyUp(ref short pnNoKey, int lKeyCode, int lShift)
        {
            _DHighEditEvents_HEMKeyUpEvent e = new _DHighEditEvents_HEMKeyUpEvent(pnNoKey, lKeyCode, lShift);
            this.parent.RaiseOnHEMKeyUp(this.parent, e);
            pnNoKey = e.pnNoKey;
        }

        /// <summary>
        /// lDCPrinter and the four rectangle coordinates are passed in unchanged; only
        /// pnNoInternalPrint is copied back after handlers run.
        /// </summary>
        public virtual void PrintFoot(int lDCPrinter, short nX1, short nY1, short nX2, short nY2, ref short pnNoInternalPrint)
        {
            _DHighEditEvents_PrintFootEvent e = new _DHighEditEvents_PrintFootEvent(lDCPrinter, nX1, nY1, nX2, nY2, pnNoInternalPrint);
            this.parent.RaiseOnPrintFoot(this.parent, e);
            pnNoInternalPrint = e.pnNoInternalPrint;
        }

        /// <summary>
        /// Same shape as PrintFoot; only pnNoInternalPrint returns to the caller.
        /// </summary>
        public virtual void PrintHead(int lDCPrinter, short nX1, short nY1, short nX2, short nY2, ref short pnNoInternalPrint)
        {
            _DHighEditEvents_PrintHeadEvent e = new _DHighEditEvents_PrintHeadEvent(lDCPrinter, nX1, nY1, nX2, nY2, pnNoInternalPrint);
            this.parent.RaiseOnPrintHead(this.parent, e);
            pnNoInternalPrint = e.pnNoInternalPrint;
        }

        /// <summary>
        /// The hyperlink id is input only.
        /// </summary>
        public virtual void HyperLinkClicked(short nHypID)
        {
            _DHighEditEvents_HyperLinkClickedEvent e = new _DHighEditEvents_HyperLinkClickedEvent(nHypID);
            this.parent.RaiseOnHyperLinkClicked(this.parent, e);
        }

        /// <summary>
        /// lCommandID is input only; pnDefault is seeded into e and copied back, so a handler's
        /// assignment to e.pnDefault reaches the caller.
        /// </summary>
        public virtual void MenuBarCommand(int lCommandID, ref short pnDefault)
        {
            _DHighEditEvents_MenuBarCommandEvent e = new _DHighEditEvents_MenuBarCommandEvent(lCommandID, pnDefault);
            this.parent.RaiseOnMenuBarCommand(this.parent, e);
            pnDefault = e.pnDefault;
        }

        /// <summary>
        /// nCurrentPage and nPages are read-only inputs; pnAdjust makes the round trip. For
        /// example, with pnAdjust 0 passed in and a handler setting 2, the caller receives 2.
        /// </summary>
        public virtual void InitPage(short nCurrentPage, short nPages, ref short pnAdjust)
        {
            _DHighEditEvents_InitPageEvent e = new _DHighEditEvents_InitPageEvent(nCurrentPage, nPages, pnAdjust);
            this.parent.RaiseOnInitPage(this.parent, e);
            pnAdjust = e.pnAdjust;
        }

        /// <summary>
        /// A new EventArgs is built for each modification notice.
        /// </summary>
        public virtual void Modify()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnModify(this.parent, e);
        }

        /// <summary>
        /// Align, Spacing and Style carry one short each by value; none is returned.
        /// </summary>
        public virtual void Align(short nAlign)
        {
            _DHighEditEvents_AlignEvent e = new _DHighEditEvents_AlignEvent(nAlign);
            this.parent.RaiseOnAlign(this.parent, e);
        }

        public virtual void Spacing(short nSpacing)
        {
            _DHighEditEvents_SpacingEvent e = new _DHighEditEvents_SpacingEvent(nSpacing);
            this.parent.RaiseOnSpacing(this.parent, e);
        }

        public virtual void Style(short nStyle)
        {
            _DHighEditEvents_StyleEvent e = new _DHighEditEvents_StyleEvent(nStyle);
            this.parent.RaiseOnStyle(this.parent, e);
        }

        /// <summary>
        /// The Error* methods from here on share one shape: pnShowBox seeds e, handlers may change
        /// e.pnShowBox, and that value is copied back after the Raise call.
        /// </summary>
        public virtual void ErrorBlockMark(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorBlockMarkEvent e = new _DHighEditEvents_ErrorBlockMarkEvent(pnShowBox);
            this.parent.RaiseOnErrorBlockMark(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorFont(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorFontEvent e = new _DHighEditEvents_ErrorFontEvent(pnShowBox);
            this.parent.RaiseOnErrorFont(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorHEFile(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorHEFileEvent e = new _DHighEditEvents_ErrorHEFileEvent(pnShowBox);
            this.parent.RaiseOnErrorHEFile(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorLoad(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorLoadEvent e = new _DHighEditEvents_ErrorLoadEvent(pnShowBox);
            this.parent.RaiseOnErrorLoad(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorMemory(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorMemoryEvent e = new _DHighEditEvents_ErrorMemoryEvent(pnShowBox);
            this.parent.RaiseOnErrorMemory(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorPrinter(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorPrinterEvent e = new _DHighEditEvents_ErrorPrinterEvent(pnShowBox);
            this.parent.RaiseOnErrorPrinter(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorRTFFile(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorRTFFileEvent e = new _DHighEditEvents_ErrorRTFFileEvent(pnShowBox);
            this.parent.RaiseOnErrorRTFFile(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorSave(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorSaveEvent e = new _DHighEditEvents_ErrorSaveEvent(pnShowBox);
            this.parent.RaiseOnErrorSave(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorStart(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorStartEvent e = new _DHighEditEvents_ErrorStartEvent(pnShowBox);
            this.parent.RaiseOnErrorStart(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorTmpClose(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorTmpCloseEvent e = new _DHighEditEvents_ErrorTmpCloseEvent(pnShowBox);
            this.parent.RaiseOnErrorTmpClose(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorTmpOpen(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorTmpOpenEvent e = new _DHighEditEvents_ErrorTmpOpenEvent(pnShowBox);
            this.parent.RaiseOnErrorTmpOpen(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorSearch(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorSearchEvent e = new _DHighEditEvents_ErrorSearchEvent(pnShowBox);
            this.parent.RaiseOnErrorSearch(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        public virtual void ErrorNotFound(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorNotFoundEvent e = new _DHighEditEvents_ErrorNotFoundEvent(pnShowBox);
            this.parent.RaiseOnErrorNotFound(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        /// <summary>
        /// Unlike the other Error* methods, the round-trip value here lives in pnSearchBox, both as
        /// the parameter and as the field of e.
        /// </summary>
        public virtual void ErrorTmpSpace(ref short pnSearchBox)
        {
            _DHighEditEvents_ErrorTmpSpaceEvent e = new _DHighEditEvents_ErrorTmpSpaceEvent(pnSearchBox);
            this.parent.RaiseOnErrorTmpSpace(this.parent, e);
            pnSearchBox = e.pnSearchBox;
        }

        public virtual void ErrorWriteAccess(ref short pnShowBox)
        {
            _DHighEditEvents_ErrorWriteAccessEvent e = new _DHighEditEvents_ErrorWriteAccessEvent(pnShowBox);
            this.parent.RaiseOnErrorWriteAccess(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        /// <summary>
        /// Same pnShowBox round trip as the Error* methods.
        /// </summary>
        public virtual void LowMemory(ref short pnShowBox)
        {
            _DHighEditEvents_LowMemoryEvent e = new _DHighEditEvents_LowMemoryEvent(pnShowBox);
            this.parent.RaiseOnLowMemory(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        /// <summary>
        /// Same pnShowBox round trip.
        /// </summary>
        public virtual void WrongFileVersion(ref short pnShowBox)
        {
            _DHighEditEvents_WrongFileVersionEvent e = new _DHighEditEvents_WrongFileVersionEvent(pnShowBox);
            this.parent.RaiseOnWrongFileVersion(this.parent, e);
            pnShowBox = e.pnShowBox;
        }

        /// <summary>
        /// No data is carried; a new EventArgs is built for each call.
        /// </summary>
        public virtual void InitNew()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnInitNew(this.parent, e);
        }

        /// <summary>
        /// No data is carried; a new EventArgs is built for each call.
        /// </summary>
        public virtual void PictureSelect()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnPictureSelect(this.parent, e);
        }

        /// <summary>
        /// pnFieldTyp makes the round trip, so a handler can replace the field type the caller
        /// receives.
        /// </summary>
        public virtual void FieldInsert(ref short pnFieldTyp)
        {
            _DHighEditEvents_FieldInsertEvent e = new _DHighEditEvents_FieldInsertEvent(pnFieldTyp);
            this.parent.RaiseOnFieldInsert(this.parent, e);
            pnFieldTyp = e.pnFieldTyp;
        }

        /// <summary>
        /// Raised through RaiseOnFontEvent; pnFont is copied back after handlers run.
        /// </summary>
        public virtual void Font(ref short pnFont)
        {
            _DHighEditEvents_FontEvent e = new _DHighEditEvents_FontEvent(pnFont);
            this.parent.RaiseOnFontEvent(this.parent, e);
            pnFont = e.pnFont;
        }

        /// <summary>
        /// pnFontSize is seeded into e and written back after the Raise call.
        /// </summary>
        public virtual void FontSize(ref short pnFontSize)
        {
            _DHighEditEvents_FontSizeEvent e = new _DHighEditEvents_FontSizeEvent(pnFontSize);
            this.parent.RaiseOnFontSize(this.parent, e);
            pnFontSize = e.pnFontSize;
        }

        /// <summary>
        /// pnNoReplace makes the round trip; a value a handler sets is what the caller receives.
        /// </summary>
        public virtual void FileExists(ref short pnNoReplace)
        {
            _DHighEditEvents_FileExistsEvent e = new _DHighEditEvents_FileExistsEvent(pnNoReplace);
            this.parent.RaiseOnFileExists(this.parent, e);
            pnNoReplace = e.pnNoReplace;
        }

        /// <summary>
        /// pnFieldTyp round trip, the same as FieldInsert.
        /// </summary>
        public virtual void FieldSelect(ref short pnFieldTyp)
        {
            _DHighEditEvents_FieldSelectEvent e = new _DHighEditEvents_FieldSelectEvent(pnFieldTyp);
            this.parent.RaiseOnFieldSelect(this.parent, e);
            pnFieldTyp = e.pnFieldTyp;
        }

        /// <summary>
        /// pnFieldTyp round trip, the same as FieldInsert and FieldSelect.
        /// </summary>
        public virtual void FieldEnd(ref short pnFieldTyp)
        {
            _DHighEditEvents_FieldEndEvent e = new _DHighEditEvents_FieldEndEvent(pnFieldTyp);
            this.parent.RaiseOnFieldEnd(this.parent, e);
            pnFieldTyp = e.pnFieldTyp;
        }
    }
}
