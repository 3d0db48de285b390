/*
 * Makes an ActiveX editing control usable from Windows Forms through an AxHost subclass. Its
 * public methods check that the control's COM interface has been obtained, then call straight
 * through to it and return its short or int result. AttachInterfaces casts the hosted object to
 * _DHighEdit and stores it in ocx. Both the method wrappers and CreateSink read ocx, so
 * AttachInterfaces must have succeeded before either can do useful work. CreateSink connects a
 * multicaster object to the control's _DHighEditEvents connection point, and the internal Raise
 * methods pass a sender and an argument object on to a matching field whenever that field is
 * non-null. The remaining classes carry event arguments, each copying its constructor parameters
 * into public, writable fields; warning 1591 (missing XML comment) is turned off for the whole
 * file.
 */
#pragma warning disable 1591

namespace AxH5ocxLib
{
    using System;
    using System.Windows.Forms;

    
    /// <summary>
    /// Wrapper class for the 'H5ocxLib.DHighEdit.1' ActiveX Control Class
    /// </summary>
    public partial class AxHighEditPro : AxHost
    {
        
        /// <summary>
        /// Gets its count purely from the control: there is no caching and no local state, so each
        /// call is a fresh COM call.
        /// </summary>
        public virtual short GetFunctionPFTableCount() {
            // While ocx is still null, for example before AttachInterfaces has run or after its
            // cast failed, the wrapper throws instead of calling into the control.
            if ((this.ocx == null)) {
                // The exception records this method's name and the MethodInvoke kind, so a caller
                // can tell which wrapper was used too early.
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFunctionPFTableCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The short from the control is returned unchanged, with no range check or translation
            // here.
            short res = this.ocx.GetFunctionPFTableCount();
            return res;
        }
        
        /// <summary>
        /// nIndex is forwarded exactly as given; this wrapper does no bounds check of its own, so
        /// any out-of-range handling belongs to the control.
        /// </summary>
        public virtual short GetFunctionPFTyp(short nIndex) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFunctionPFTyp", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short res = this.ocx.GetFunctionPFTyp(nIndex);
            return res;
        }
        
        /// <summary>
        /// Has the same shape as the other getters: a null check on ocx, one COM call and a direct
        /// return.
        /// </summary>
        public virtual short GetPFDataLen() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPFDataLen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short res = this.ocx.GetPFDataLen();
            return res;
        }
        
        /// <summary>
        /// The short is handed back as is; this wrapper does not split or mask any bits.
        /// </summary>
        public virtual short GetPFFlags() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPFFlags", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short res = this.ocx.GetPFFlags();
            return res;
        }
        
        /// <summary>
        /// Unlike the neighbouring PF getters, this one returns int rather than short, so callers
        /// should not narrow the result without checking its range.
        /// </summary>
        public virtual int GetPFWidth() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPFWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int res = this.ocx.GetPFWidth();
            return res;
        }

        /// <summary>
        /// Overrides AxHost's sink-creation hook. It reads ocx, so it depends on AttachInterfaces
        /// having already stored the control interface.
        /// </summary>
        protected override void    CreateSink() {
            // Create an event sink to sink events from the ActiveX control.
            try { 
                // The multicaster is built with a reference to this wrapper, which ties incoming
                // notifications to this particular control instance.
                eventMulticaster = new AxHighEditProEventMulticaster(this);
                // typeof(_DHighEditEvents) selects which outgoing interface of the control is
                // advised. The returned cookie is kept so that DetachSink can later disconnect the
                // same connection.
                cookie = new ConnectionPointCookie(ocx, eventMulticaster, typeof(H5ocxLib._DHighEditEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Overrides AxHost's sink-removal hook and undoes the connection made in CreateSink.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                // Disconnect releases the connection-point link held by the cookie, after which
                // the multicaster is no longer attached to the control.
                cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Overrides AxHost's hook for obtaining the control's interfaces; this is the only place
        /// ocx is assigned.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
               // The explicit cast asks the COM object for _DHighEdit. If the cast throws, the
               // exception is caught, ocx keeps its earlier value, and later wrapper calls run
               // into the null check.
               ocx = ((H5ocxLib._DHighEdit)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Passes sender and the horizontal-scroll argument object on to field a only when a is
        /// non-null. The check keeps an unset field from producing a NullReferenceException.
        /// </summary>
        internal void  RaiseOnHScroll(object sender, _DHighEditEvents_HScrollEvent e) {
            if ((this.a != null)) {
                this.a(sender, e);
            }
        }
        
        /// <summary>
        /// Follows the same guarded pattern as RaiseOnHScroll, but forwards to field b with the
        /// vertical-scroll argument type.
        /// </summary>
        internal void  RaiseOnVScroll(object sender, _DHighEditEvents_VScrollEvent e) {
            if ((this.b != null)) {
                this.b(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards to field c only when c is set; the argument object is passed by reference, so
        /// any change made to its public field can be seen afterwards by whoever created it.
        /// </summary>
        internal void  RaiseOnQueryCloseChild(object sender, _DHighEditEvents_QueryCloseChildEvent e) {
            if ((this.c != null)) {
                this.c(sender, e);
            }
        }
        
        internal void  RaiseOnDisplayFlags(object sender, _DHighEditEvents_DisplayFlagsEvent e) {
            if ((this.d != null)) {
                this.d(sender, e);
            }
        }
        
        /// <summary>
        /// Passes the field-modify argument on to field f when f is non-null; the sender is
        /// forwarded untouched.
        /// </summary>
        internal void  RaiseOnFieldModify(object sender, _DHighEditEvents_FieldModifyEvent e) {
            if ((this.f != null)) {
                this.f(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards the char argument, which carries pnNoChar and lKeyCode, to field g under the
        /// same null guard.
        /// </summary>
        internal void  RaiseOnChar(object sender, _DHighEditEvents_CharEvent e) {
            if ((this.g != null)) {
                this.g(sender, e);
            }
        }
        
        internal void  RaiseOnHEMKeyDown(object sender, _DHighEditEvents_HEMKeyDownEvent e) {
            if ((this.h != null)) {
                this.h(sender, e);
            }
        }
        
        internal void  RaiseOnHEMSysKeyDown(object sender, _DHighEditEvents_HEMSysKeyDownEvent e) {
            if ((this.i != null)) {
                this.i(sender, e);
            }
        }
        
        internal void  RaiseOnHEMSysKeyUp(object sender, _DHighEditEvents_HEMSysKeyUpEvent e) {
            if ((this.j != null)) {
                this.j(sender, e);
            }
        }
        
        /// <summary>
        /// Like RaiseOnClickEvent, RaiseOnModify, RaiseOnInitNew and RaiseOnPictureSelect, this one
        /// carries plain System.EventArgs, so no control data accompanies the call. Most of the
        /// other Raise methods use a dedicated argument class.
        /// </summary>
        internal void  RaiseOnDblClick(object sender, System.EventArgs e) {
            if ((this.k != null)) {
                this.k(sender, e);
            }
        }
        
        internal void  RaiseOnClickEvent(object sender, System.EventArgs e) {
            if ((this.l != null)) {
                this.l(sender, e);
            }
        }
        
        /// <summary>
        /// The button-down, mouse-move and button-up Raise methods all forward argument objects
        /// with the same four int fields, each guarded by its own null check.
        /// </summary>
        internal void  RaiseOnButtonDown(object sender, _DHighEditEvents_ButtonDownEvent e) {
            if ((this.m != null)) {
                this.m(sender, e);
            }
        }
        
        internal void  RaiseOnHEMMouseMove(object sender, _DHighEditEvents_HEMMouseMoveEvent e) {
            if ((this.n != null)) {
                this.n(sender, e);
            }
        }
        
        internal void  RaiseOnButtonUp(object sender, _DHighEditEvents_ButtonUpEvent e) {
            if ((this.o != null)) {
                this.o(sender, e);
            }
        }
        
        internal void  RaiseOnHEMKeyUp(object sender, _DHighEditEvents_HEMKeyUpEvent e) {
            if ((this.p != null)) {
                this.p(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards the print-foot argument to field q. The object's public pnNoInternalPrint field
        /// can be overwritten by whatever receives it.
        /// </summary>
        internal void  RaiseOnPrintFoot(object sender, _DHighEditEvents_PrintFootEvent e) {
            if ((this.q != null)) {
                this.q(sender, e);
            }
        }
        
        internal void  RaiseOnPrintHead(object sender, _DHighEditEvents_PrintHeadEvent e) {
            if ((this.r != null)) {
                this.r(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards the hyperlink argument, which holds a single short nHypID, to field s when s is
        /// non-null.
        /// </summary>
        internal void  RaiseOnHyperLinkClicked(object sender, _DHighEditEvents_HyperLinkClickedEvent e) {
            if ((this.s != null)) {
                this.s(sender, e);
            }
        }
        
        internal void  RaiseOnMenuBarCommand(object sender, _DHighEditEvents_MenuBarCommandEvent e) {
            if ((this.t != null)) {
                this.t(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards the init-page argument, which carries nCurrentPage, nPages and pnAdjust, to
        /// field u when u is set.
        /// </summary>
        internal void  RaiseOnInitPage(object sender, _DHighEditEvents_InitPageEvent e) {
            if ((this.u != null)) {
                this.u(sender, e);
            }
        }
        
        internal void  RaiseOnModify(object sender, System.EventArgs e) {
            if ((this.v != null)) {
                this.v(sender, e);
            }
        }
        
        internal void  RaiseOnAlign(object sender, _DHighEditEvents_AlignEvent e) {
            if ((this.w != null)) {
                this.w(sender, e);
            }
        }
        
        internal void  RaiseOnSpacing(object sender, _DHighEditEvents_SpacingEvent e) {
            if ((this.x != null)) {
                this.x(sender, e);
            }
        }
        
        internal void  RaiseOnStyle(object sender, _DHighEditEvents_StyleEvent e) {
            if ((this.y != null)) {
                this.y(sender, e);
            }
        }
        
        /// <summary>
        /// This is the first of a run of error Raise methods, each with its own argument type and
        /// field (z through an). Apart from types and field names, their bodies are the same.
        /// </summary>
        internal void  RaiseOnErrorBlockMark(object sender, _DHighEditEvents_ErrorBlockMarkEvent e) {
            if ((this.z != null)) {
                this.z(sender, e);
            }
        }
        
        internal void  RaiseOnErrorFont(object sender, _DHighEditEvents_ErrorFontEvent e) {
            if ((this.aa != null)) {
                this.aa(sender, e);
            }
        }
        
        internal void  RaiseOnErrorHEFile(object sender, _DHighEditEvents_ErrorHEFileEvent e) {
            if ((this.ab != null)) {
                this.ab(sender, e);
            }
        }
        
        internal void  RaiseOnErrorLoad(object sender, _DHighEditEvents_ErrorLoadEvent e) {
            if ((this.ac != null)) {
                this.ac(sender, e);
            }
        }
        
        internal void  RaiseOnErrorMemory(object sender, _DHighEditEvents_ErrorMemoryEvent e) {
            if ((this.ad != null)) {
                this.ad(sender, e);
            }
        }
        
        internal void  RaiseOnErrorPrinter(object sender, _DHighEditEvents_ErrorPrinterEvent e) {
            if ((this.ae != null)) {
                this.ae(sender, e);
            }
        }
        
        internal void  RaiseOnErrorRTFFile(object sender, _DHighEditEvents_ErrorRTFFileEvent e) {
            if ((this.af != null)) {
                this.af(sender, e);
            }
        }
        
        internal void  RaiseOnErrorSave(object sender, _DHighEditEvents_ErrorSaveEvent e) {
            if ((this.ag != null)) {
                this.ag(sender, e);
            }
        }
        
        internal void  RaiseOnErrorStart(object sender, _DHighEditEvents_ErrorStartEvent e) {
            if ((this.ah != null)) {
                this.ah(sender, e);
            }
        }
        
        internal void  RaiseOnErrorTmpClose(object sender, _DHighEditEvents_ErrorTmpCloseEvent e) {
            if ((this.ai != null)) {
                this.ai(sender, e);
            }
        }
        
        internal void  RaiseOnErrorTmpOpen(object sender, _DHighEditEvents_ErrorTmpOpenEvent e) {
            if ((this.aj != null)) {
                this.aj(sender, e);
            }
        }
        
        internal void  RaiseOnErrorSearch(object sender, _DHighEditEvents_ErrorSearchEvent e) {
            if ((this.ak != null)) {
                this.ak(sender, e);
            }
        }
        
        internal void  RaiseOnErrorNotFound(object sender, _DHighEditEvents_ErrorNotFoundEvent e) {
            if ((this.al != null)) {
                this.al(sender, e);
            }
        }
        
        internal void  RaiseOnErrorTmpSpace(object sender, _DHighEditEvents_ErrorTmpSpaceEvent e) {
            if ((this.am != null)) {
                this.am(sender, e);
            }
        }
        
        internal void  RaiseOnErrorWriteAccess(object sender, _DHighEditEvents_ErrorWriteAccessEvent e) {
            if ((this.an != null)) {
                this.an(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards the low-memory argument to field ao under the usual null guard.
        /// </summary>
        internal void  RaiseOnLowMemory(object sender, _DHighEditEvents_LowMemoryEvent e) {
            if ((this.ao != null)) {
                this.ao(sender, e);
            }
        }
        
        internal void  RaiseOnWrongFileVersion(object sender, _DHighEditEvents_WrongFileVersionEvent e) {
            if ((this.ap != null)) {
                this.ap(sender, e);
            }
        }
        
        internal void  RaiseOnInitNew(object sender, System.EventArgs e) {
            if ((this.aq != null)) {
                this.aq(sender, e);
            }
        }
        
        internal void  RaiseOnPictureSelect(object sender, System.EventArgs e) {
            if ((this.ar != null)) {
                this.ar(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards the field-insert argument to field at; the field-select and field-end Raise
        /// methods below follow the same pattern with ax and ay.
        /// </summary>
        internal void  RaiseOnFieldInsert(object sender, _DHighEditEvents_FieldInsertEvent e) {
            if ((this.at != null)) {
                this.at(sender, e);
            }
        }
        
        internal void  RaiseOnFontEvent(object sender, _DHighEditEvents_FontEvent e) {
            if ((this.au != null)) {
                this.au(sender, e);
            }
        }
        
        internal void  RaiseOnFontSize(object sender, _DHighEditEvents_FontSizeEvent e) {
            if ((this.av != null)) {
                this.av(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards the file-exists argument, which carries pnNoReplace, to field aw when aw is
        /// non-null.
        /// </summary>
        internal void  RaiseOnFileExists(object sender, _DHighEditEvents_FileExistsEvent e) {
            if ((this.aw != null)) {
                this.aw(sender, e);
            }
        }
        
        internal void  RaiseOnFieldSelect(object sender, _DHighEditEvents_FieldSelectEvent e) {
            if ((this.ax != null)) {
                this.ax(sender, e);
            }
        }
        
        internal void  RaiseOnFieldEnd(object sender, _DHighEditEvents_FieldEndEvent e) {
            if ((this.ay != null)) {
                this.ay(sender, e);
            }
        }
    }
    
    /// <summary>
    /// Holds one short, nScrollDistance, for a horizontal scroll notification. The value is limited
    /// to -32768..32767 by its type.
    /// </summary>
    public class _DHighEditEvents_HScrollEvent
    {
        
        /// <summary>
        /// This is a public field rather than a property, so it is read or assigned directly, with
        /// no validation on either side.
        /// </summary>
        public short nScrollDistance;
        
        public _DHighEditEvents_HScrollEvent(short nScrollDistance)
        {
            this.nScrollDistance = nScrollDistance;
        }
    }
    
    /// <summary>
    /// Has the same layout as _DHighEditEvents_HScrollEvent; it is a separate class so that
    /// horizontal and vertical notifications have distinct argument types.
    /// </summary>
    public class _DHighEditEvents_VScrollEvent
    {
        
        public short nScrollDistance;
        
        public _DHighEditEvents_VScrollEvent(short nScrollDistance)
        {
            this.nScrollDistance = nScrollDistance;
        }
    }
    
    /// <summary>
    /// Wraps a single short, pnCloseWindow, copied as is from the constructor argument.
    /// </summary>
    public class _DHighEditEvents_QueryCloseChildEvent
    {
        
        public short pnCloseWindow;
        
        public _DHighEditEvents_QueryCloseChildEvent(short pnCloseWindow)
        {
            this.pnCloseWindow = pnCloseWindow;
        }
    }
    
    /// <summary>
    /// This is the only argument class here whose sole field is a bool (bDisplay) instead of a
    /// numeric value.
    /// </summary>
    public class _DHighEditEvents_DisplayFlagsEvent
    {
        
        public bool bDisplay;
        
        public _DHighEditEvents_DisplayFlagsEvent(bool bDisplay)
        {
            this.bDisplay = bDisplay;
        }
    }
    
    /// <summary>
    /// Carries nFieldTyp; note that the insert, select and end field classes below name their field
    /// pnFieldTyp instead.
    /// </summary>
    public class _DHighEditEvents_FieldModifyEvent
    {
        
        public short nFieldTyp;
        
        public _DHighEditEvents_FieldModifyEvent(short nFieldTyp)
        {
            this.nFieldTyp = nFieldTyp;
        }
    }
    
    /// <summary>
    /// Pairs a short pnNoChar with an int lKeyCode. Both are copied verbatim by the constructor,
    /// with no validation or conversion.
    /// </summary>
    public class _DHighEditEvents_CharEvent
    {
        
        public short pnNoChar;
        
        public int lKeyCode;
        
        public _DHighEditEvents_CharEvent(short pnNoChar, int lKeyCode)
        {
            this.pnNoChar = pnNoChar;
            this.lKeyCode = lKeyCode;
        }
    }
    
    /// <summary>
    /// Carries pnNoKey as short plus lKeyCode and lShift as int; _DHighEditEvents_HEMKeyUpEvent has
    /// an identical field layout.
    /// </summary>
    public class _DHighEditEvents_HEMKeyDownEvent
    {
        
        public short pnNoKey;
        
        public int lKeyCode;
        
        public int lShift;
        
        public _DHighEditEvents_HEMKeyDownEvent(short pnNoKey, int lKeyCode, int lShift)
        {
            this.pnNoKey = pnNoKey;
            this.lKeyCode = lKeyCode;
            this.lShift = lShift;
        }
    }
    
    /// <summary>
    /// Matches the key-down layout, except that the short field is named pnNoSysKeyDown.
    /// </summary>
    public class _DHighEditEvents_HEMSysKeyDownEvent
    {
        
        public short pnNoSysKeyDown;
        
        public int lKeyCode;
        
        public int lShift;
        
        public _DHighEditEvents_HEMSysKeyDownEvent(short pnNoSysKeyDown, int lKeyCode, int lShift)
        {
            this.pnNoSysKeyDown = pnNoSysKeyDown;
            this.lKeyCode = lKeyCode;
            this.lShift = lShift;
        }
    }
    
    /// <summary>
    /// Matches the system key-down layout, except that the short field is named pnNoSysKey.
    /// </summary>
    public class _DHighEditEvents_HEMSysKeyUpEvent
    {
        
        public short pnNoSysKey;
        
        public int lKeyCode;
        
        public int lShift;
        
        public _DHighEditEvents_HEMSysKeyUpEvent(short pnNoSysKey, int lKeyCode, int lShift)
        {
            this.pnNoSysKey = pnNoSysKey;
            this.lKeyCode = lKeyCode;
            this.lShift = lShift;
        }
    }
    
    /// <summary>
    /// Carries lXPos and lYPos together with lKeyCode and lShift, all as int. With int, positions
    /// are not bound to the short range used by the print classes.
    /// </summary>
    public class _DHighEditEvents_ButtonDownEvent
    {
        
        public int lXPos;
        
        public int lYPos;
        
        public int lKeyCode;
        
        public int lShift;
        
        public _DHighEditEvents_ButtonDownEvent(int lXPos, int lYPos, int lKeyCode, int lShift)
        {
            this.lXPos = lXPos;
            this.lYPos = lYPos;
            this.lKeyCode = lKeyCode;
            this.lShift = lShift;
        }
    }
    
    /// <summary>
    /// Has the same four int fields, in the same constructor order, as
    /// _DHighEditEvents_ButtonDownEvent.
    /// </summary>
    public class _DHighEditEvents_HEMMouseMoveEvent
    {
        
        public int lXPos;
        
        public int lYPos;
        
        public int lKeyCode;
        
        public int lShift;
        
        public _DHighEditEvents_HEMMouseMoveEvent(int lXPos, int lYPos, int lKeyCode, int lShift)
        {
            this.lXPos = lXPos;
            this.lYPos = lYPos;
            this.lKeyCode = lKeyCode;
            this.lShift = lShift;
        }
    }
    
    /// <summary>
    /// Has the same four int fields as the button-down and mouse-move classes; the constructor
    /// assigns them in parameter order.
    /// </summary>
    public class _DHighEditEvents_ButtonUpEvent
    {
        
        public int lXPos;
        
        public int lYPos;
        
        public int lKeyCode;
        
        public int lShift;
        
        public _DHighEditEvents_ButtonUpEvent(int lXPos, int lYPos, int lKeyCode, int lShift)
        {
            this.lXPos = lXPos;
            this.lYPos = lYPos;
            this.lKeyCode = lKeyCode;
            this.lShift = lShift;
        }
    }
    
    /// <summary>
    /// Has the same layout as _DHighEditEvents_HEMKeyDownEvent: a short pnNoKey followed by int
    /// lKeyCode and int lShift.
    /// </summary>
    public class _DHighEditEvents_HEMKeyUpEvent
    {
        
        public short pnNoKey;
        
        public int lKeyCode;
        
        public int lShift;
        
        public _DHighEditEvents_HEMKeyUpEvent(short pnNoKey, int lKeyCode, int lShift)
        {
            this.pnNoKey = pnNoKey;
            this.lKeyCode = lKeyCode;
            this.lShift = lShift;
        }
    }
    
    /// <summary>
    /// Carries an int lDCPrinter, four short values nX1, nY1, nX2 and nY2, and a short
    /// pnNoInternalPrint. Being short, each of those four values must lie in -32768..32767; for
    /// example, 40000 could not be represented.
    /// </summary>
    public class _DHighEditEvents_PrintFootEvent
    {
        
        public int lDCPrinter;
        
        public short nX1;
        
        public short nY1;
        
        public short nX2;
        
        public short nY2;
        
        public short pnNoInternalPrint;
        
        public _DHighEditEvents_PrintFootEvent(int lDCPrinter, short nX1, short nY1, short nX2, short nY2, short pnNoInternalPrint)
        {
            this.lDCPrinter = lDCPrinter;
            this.nX1 = nX1;
            this.nY1 = nY1;
            this.nX2 = nX2;
            this.nY2 = nY2;
            this.pnNoInternalPrint = pnNoInternalPrint;
        }
    }
    
    /// <summary>
    /// Matches _DHighEditEvents_PrintFootEvent field for field and in constructor order; only the
    /// type differs, so each print Raise method keeps its own argument class.
    /// </summary>
    public class _DHighEditEvents_PrintHeadEvent
    {
        
        public int lDCPrinter;
        
        public short nX1;
        
        public short nY1;
        
        public short nX2;
        
        public short nY2;
        
        public short pnNoInternalPrint;
        
        public _DHighEditEvents_PrintHeadEvent(int lDCPrinter, short nX1, short nY1, short nX2, short nY2, short pnNoInternalPrint)
        {
            this.lDCPrinter = lDCPrinter;
            this.nX1 = nX1;
            this.nY1 = nY1;
            this.nX2 = nX2;
            this.nY2 = nY2;
            this.pnNoInternalPrint = pnNoInternalPrint;
        }
    }
    
    /// <summary>
    /// Holds one short, nHypID, copied from the constructor without checks.
    /// </summary>
    public class _DHighEditEvents_HyperLinkClickedEvent
    {
        
        public short nHypID;
        
        public _DHighEditEvents_HyperLinkClickedEvent(short nHypID)
        {
            this.nHypID = nHypID;
        }
    }
    
    /// <summary>
    /// Combines an int lCommandID with a short pnDefault. Both are public, so a receiver may change
    /// pnDefault after construction.
    /// </summary>
    public class _DHighEditEvents_MenuBarCommandEvent
    {
        
        public int lCommandID;
        
        public short pnDefault;
        
        public _DHighEditEvents_MenuBarCommandEvent(int lCommandID, short pnDefault)
        {
            this.lCommandID = lCommandID;
            this.pnDefault = pnDefault;
        }
    }
    
    /// <summary>
    /// Holds three shorts, nCurrentPage, nPages and pnAdjust, assigned in that order. The
    /// constructor does not require nCurrentPage to be at most nPages.
    /// </summary>
    public class _DHighEditEvents_InitPageEvent
    {
        
        public short nCurrentPage;
        
        public short nPages;
        
        public short pnAdjust;
        
        public _DHighEditEvents_InitPageEvent(short nCurrentPage, short nPages, short pnAdjust)
        {
            this.nCurrentPage = nCurrentPage;
            this.nPages = nPages;
            this.pnAdjust = pnAdjust;
        }
    }
    
    /// <summary>
    /// Wraps the single short nAlign.
    /// </summary>
    public class _DHighEditEvents_AlignEvent
    {
        
        public short nAlign;
        
        public _DHighEditEvents_AlignEvent(short nAlign)
        {
            this.nAlign = nAlign;
        }
    }
    
    /// <summary>
    /// Wraps the single short nSpacing.
    /// </summary>
    public class _DHighEditEvents_SpacingEvent
    {
        
        public short nSpacing;
        
        public _DHighEditEvents_SpacingEvent(short nSpacing)
        {
            this.nSpacing = nSpacing;
        }
    }
    
    /// <summary>
    /// Wraps the single short nStyle.
    /// </summary>
    public class _DHighEditEvents_StyleEvent
    {
        
        public short nStyle;
        
        public _DHighEditEvents_StyleEvent(short nStyle)
        {
            this.nStyle = nStyle;
        }
    }
    
    /// <summary>
    /// Each error argument class from here through _DHighEditEvents_WrongFileVersionEvent carries
    /// one short named pnShowBox, except _DHighEditEvents_ErrorTmpSpaceEvent.
    /// </summary>
    public class _DHighEditEvents_ErrorBlockMarkEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorBlockMarkEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorFontEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorFontEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorHEFileEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorHEFileEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorLoadEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorLoadEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorMemoryEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorMemoryEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorPrinterEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorPrinterEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorRTFFileEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorRTFFileEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorSaveEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorSaveEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorStartEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorStartEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorTmpCloseEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorTmpCloseEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorTmpOpenEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorTmpOpenEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorSearchEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorSearchEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_ErrorNotFoundEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorNotFoundEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    /// <summary>
    /// This class's only field is named pnSearchBox rather than pnShowBox, so code written against
    /// the other error classes cannot read it under the same name.
    /// </summary>
    public class _DHighEditEvents_ErrorTmpSpaceEvent
    {
        
        public short pnSearchBox;
        
        public _DHighEditEvents_ErrorTmpSpaceEvent(short pnSearchBox)
        {
            this.pnSearchBox = pnSearchBox;
        }
    }
    
    public class _DHighEditEvents_ErrorWriteAccessEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_ErrorWriteAccessEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    /// <summary>
    /// Carries pnShowBox like the error classes, although its Raise method is named
    /// RaiseOnLowMemory, not RaiseOnError.
    /// </summary>
    public class _DHighEditEvents_LowMemoryEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_LowMemoryEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    public class _DHighEditEvents_WrongFileVersionEvent
    {
        
        public short pnShowBox;
        
        public _DHighEditEvents_WrongFileVersionEvent(short pnShowBox)
        {
            this.pnShowBox = pnShowBox;
        }
    }
    
    /// <summary>
    /// Holds pnFieldTyp; _DHighEditEvents_FieldSelectEvent and _DHighEditEvents_FieldEndEvent use
    /// the same single-field shape.
    /// </summary>
    public class _DHighEditEvents_FieldInsertEvent
    {
        
        public short pnFieldTyp;
        
        public _DHighEditEvents_FieldInsertEvent(short pnFieldTyp)
        {
            this.pnFieldTyp = pnFieldTyp;
        }
    }
    
    /// <summary>
    /// Holds one short, pnFont; _DHighEditEvents_FontSizeEvent below has the same shape with
    /// pnFontSize.
    /// </summary>
    public class _DHighEditEvents_FontEvent
    {
        
        public short pnFont;
        
        public _DHighEditEvents_FontEvent(short pnFont)
        {
            this.pnFont = pnFont;
        }
    }
    
    public class _DHighEditEvents_FontSizeEvent
    {
        
        public short pnFontSize;
        
        public _DHighEditEvents_FontSizeEvent(short pnFontSize)
        {
            this.pnFontSize = pnFontSize;
        }
    }
    
    /// <summary>
    /// Holds one short, pnNoReplace, which stays writable after construction like every other field
    /// in these classes.
    /// </summary>
    public class _DHighEditEvents_FileExistsEvent
    {
        
        public short pnNoReplace;
        
        public _DHighEditEvents_FileExistsEvent(short pnNoReplace)
        {
            this.pnNoReplace = pnNoReplace;
        }
    }
    
    public class _DHighEditEvents_FieldSelectEvent
    {
        
        public short pnFieldTyp;
        
        public _DHighEditEvents_FieldSelectEvent(short pnFieldTyp)
        {
            this.pnFieldTyp = pnFieldTyp;
        }
    }
    
    /// <summary>
    /// This is the last argument class. Its constructor copies pnFieldTyp unchanged, as the select
    /// and insert variants do.
    /// </summary>
    public class _DHighEditEvents_FieldEndEvent
    {
        
        public short pnFieldTyp;
        
        public _DHighEditEvents_FieldEndEvent(short pnFieldTyp)
        {
            this.pnFieldTyp = pnFieldTyp;
        }
    }
}
#pragma warning restore 1591
