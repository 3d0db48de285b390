/*
 * Forwards a long set of calls to an ActiveX control from a Windows Forms AxHost subclass, so .NET
 * code can drive the control through ordinary typed methods. Every method takes the same path: it
 * checks the ocx reference, throws InvalidActiveXStateException carrying its own name when that
 * reference is null, and otherwise passes its arguments unchanged to the ocx member of the same
 * name and returns whatever comes back. None of these methods keeps a value of its own, so a
 * setter and its matching getter or Is method meet only inside the object reached through ocx.
 * Apart from ocx being non-null, no call here requires another to run first.
 */
namespace AxH5ocxLib
{
    public partial class AxHighEditPro : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Declared virtual like every method here, so a subclass can override it and must call
        /// base to keep the null guard. nWidth goes by value. lpnTypList goes by ref as a single
        /// short variable, so the control can read it and any value it writes back is in the
        /// caller's variable once the call returns.
        /// </summary>
        public virtual bool SetAllPFWidth(short nWidth, ref short lpnTypList)
        {
            // A null ocx means there is no object to call. Checking first turns that case into an
            // AxHost exception naming this method, instead of a NullReferenceException thrown from
            // the forwarding line below.
            if ((this.ocx == null))
            {
                // The method name and the MethodInvoke kind go into the exception, so the message
                // shows which call failed and that it was a method call rather than a property get
                // or set.
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetAllPFWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The bool comes back exactly as the control returned it. A false result raises
            // nothing here, so callers must test it themselves.
            bool retVal = this.ocx.SetAllPFWidth(nWidth, ref lpnTypList);
            return retVal;
        }
  
        /// <summary>
        /// Pairs with IsClearDelete. The flag lives only in the control, because both methods just
        /// forward through ocx and nothing is cached on this side.
        /// </summary>
        public virtual void SetClearDelete(bool bClearDelete)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetClearDelete", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetClearDelete(bClearDelete);
        }
        
        /// <summary>
        /// Takes a short and returns a short straight from the control. The result is never
        /// compared with nContext here. GetContext reads the current value back through the same
        /// ocx reference.
        /// </summary>
        public virtual short SetContext(short nContext)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetContext", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.SetContext(nContext);
            return retVal;
        }
        
        /// <summary>
        /// nXNew is a short but lYNew is an int, so Y values above 32767 can be passed while X
        /// values must fit in a short. An X of 40000 cast unchecked to short arrives as -25536.
        /// GetCursor returns X and Y with the same short/int split.
        /// </summary>
        public virtual bool SetCursor(short nXNew, int lYNew)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCursor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetCursor(nXNew, lYNew);
            return retVal;
        }
        
        /// <summary>
        /// nChar is a short, not a C# char. A char converts to short only with an explicit cast, so
        /// (short)'A' passes 65, and char values above 32767 wrap negative. GetEOFChar hands back
        /// the same short type.
        /// </summary>
        public virtual void SetEOFChar(short nChar)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetEOFChar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetEOFChar(nChar);
        }
        
        /// <summary>
        /// The flag is forwarded as is. Nothing on this side redraws the control or remembers the
        /// value.
        /// </summary>
        public virtual void SetGrayBk(bool bGrayBk)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetGrayBk", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetGrayBk(bGrayBk);
        }
        
        /// <summary>
        /// Pairs with IsIgnoreEditable. This class does not link it to SetLineEditable or
        /// SetSelelectionEditable; each of those forwards on its own.
        /// </summary>
        public virtual void SetIgnoreEditable(bool bIgnoreEditable)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetIgnoreEditable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetIgnoreEditable(bIgnoreEditable);
        }
        
        /// <summary>
        /// The string goes through as given, with no test here for null, empty, or whether such a
        /// printer exists. The bool result is the control's answer and is not checked on this side.
        /// </summary>
        public virtual bool SetInstancePrinter(string lpszPrinter)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetInstancePrinter", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetInstancePrinter(lpszPrinter);
            return retVal;
        }
        
        /// <summary>
        /// Pairs with IsLineEditable, which reads the value back. Unlike SetSelelectionEditable,
        /// this method returns nothing, so it gives the caller no success signal.
        /// </summary>
        public virtual void SetLineEditable(bool bEditable)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetLineEditable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetLineEditable(bEditable);
        }
        
        /// <summary>
        /// Sets the flag that IsModified reads. SaveDoc, LoadDoc and InitNewDoc in this class never
        /// call this method, so any reset of the flag after those calls has to be made by the
        /// caller or happen inside the control.
        /// </summary>
        public virtual void SetModified(bool bModified)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetModified", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetModified(bModified);
        }
        
        /// <summary>
        /// Both offsets are shorts, limited to -32768..32767 by their type. bUpdate travels in the
        /// same call, so offsets and the update choice reach the control together rather than in
        /// two steps.
        /// </summary>
        public virtual void SetOffset(short nXOffset, short nYOffset, bool bUpdate)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetOffset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetOffset(nXOffset, nYOffset, bUpdate);
        }
        
        /// <summary>
        /// Separate from SetFileName. Neither method calls the other, so setting one here does
        /// nothing about the other.
        /// </summary>
        public virtual void SetPathName(string lpszPathName)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPathName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetPathName(lpszPathName);
        }
        
        /// <summary>
        /// Forwards only lpszFilename. Like SetPathName, it performs no check on the string and
        /// returns no result.
        /// </summary>
        public virtual void SetFileName(string lpszFilename)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetFileName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetFileName(lpszFilename);
        }
        
        /// <summary>
        /// All six arguments are positional. nHeight, nPitch, nFamily and nMode are all shorts, so
        /// swapping any two of them still compiles and the order has to be kept by hand. lRgb is an
        /// int and is passed without conversion.
        /// </summary>
        public virtual bool SetHEFont(short nHeight, int lRgb, short nPitch, short nFamily, string lpszName, short nMode)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetHEFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetHEFont(nHeight, lRgb, nPitch, nFamily, lpszName, nMode);
            return retVal;
        }
        
        /// <summary>
        /// Returns an int count. GetLineLength takes an int line argument of the same width, but
        /// its own result is a short.
        /// </summary>
        public virtual int GetLineCount()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetLineCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetLineCount();
            return retVal;
        }
        
        /// <summary>
        /// lLine is not range-checked against GetLineCount here. Whatever the control returns for
        /// an out-of-range value reaches the caller unchanged.
        /// </summary>
        public virtual short GetLineLength(int lLine)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetLineLength", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetLineLength(lLine);
            return retVal;
        }
        
        /// <summary>
        /// There is no return value; both results arrive through the ref variables. C# requires ref
        /// arguments to be definitely assigned, so callers must initialise both before the call,
        /// for example to 0.
        /// </summary>
        public virtual void GetPage(ref short lpnTextPage, ref short lpnMaxPage)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetPage(ref lpnTextPage, ref lpnMaxPage);
        }
        
        /// <summary>
        /// Fills two ref shorts and also returns a bool. When the result is false, this code gives
        /// no promise about what the ref variables hold, so test the bool before using them.
        /// </summary>
        public virtual bool GetPictureDim(ref short lpnWidth, ref short lpnHeight)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPictureDim", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.GetPictureDim(ref lpnWidth, ref lpnHeight);
            return retVal;
        }
        
        /// <summary>
        /// The short goes back as received. Any flag bits in it are not split or tested here.
        /// </summary>
        public virtual short GetPictureFlags()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPictureFlags", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetPictureFlags();
            return retVal;
        }
        
        /// <summary>
        /// Follows the same shape as GetPictureDim: two ref shorts plus a bool that should be
        /// checked before the shorts are trusted.
        /// </summary>
        public virtual bool GetPictureOffset(ref short lpnX, ref short lpnY)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPictureOffset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.GetPictureOffset(ref lpnX, ref lpnY);
            return retVal;
        }
        
        /// <summary>
        /// Returns an int height straight from the control. Compare GetPrinterLineHeight, which is
        /// a separate call with the same return type.
        /// </summary>
        public virtual int GetPrinterCursorHeight()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPrinterCursorHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetPrinterCursorHeight();
            return retVal;
        }
        
        /// <summary>
        /// Two results come back: a bool as the return value and an int written into lplRTF by ref.
        /// This class does nothing further with that int; it is a plain int on this side.
        /// </summary>
        public virtual bool CopyRTFGlobalMem(ref int lplRTF)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CopyRTFGlobalMem", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.CopyRTFGlobalMem(ref lplRTF);
            return retVal;
        }
        
        /// <summary>
        /// lRTF is an int, the same type CopyRTFGlobalMem writes into lplRTF, so a value from that
        /// call can be passed straight in. bFree is forwarded without being read here.
        /// </summary>
        public virtual bool PasteRTFGlobalMem(int lRTF, bool bFree)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PasteRTFGlobalMem", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.PasteRTFGlobalMem(lRTF, bFree);
            return retVal;
        }
        
        /// <summary>
        /// Unlike GetPictureDim, this returns void, so the two ref shorts are the only output and
        /// the caller gets no success flag.
        /// </summary>
        public virtual void GetPrinterDim(ref short lpnWidth, ref short lpnHeight)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPrinterDim", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetPrinterDim(ref lpnWidth, ref lpnHeight);
        }
        
        /// <summary>
        /// Returns an int from the control with no scaling or conversion on this side.
        /// </summary>
        public virtual int GetPrinterLineHeight()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPrinterLineHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetPrinterLineHeight();
            return retVal;
        }
        
        /// <summary>
        /// Returns an int from the control as received, like GetPrinterLineHeight.
        /// </summary>
        public virtual int GetPrinterLineWidth()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPrinterLineWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetPrinterLineWidth();
            return retVal;
        }
        
        /// <summary>
        /// nIndex is not bounds-checked here. Whatever the control does with an out-of-range index
        /// reaches the caller unchanged as the int result.
        /// </summary>
        public virtual int GetRGB(short nIndex)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetRGB", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetRGB(nIndex);
            return retVal;
        }
        
        /// <summary>
        /// Uses the same short X and int Y split as GetCursor, so the X output is limited to the
        /// short range while the Y output can exceed 32767.
        /// </summary>
        public virtual void GetSelection(ref short lpnXWidth, ref int lplYWidth)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSelection", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetSelection(ref lpnXWidth, ref lplYWidth);
        }
        
        /// <summary>
        /// Returns a bool as well as filling the two ref variables, so the caller can tell whether
        /// the outputs were produced before reading them.
        /// </summary>
        public virtual bool GetSelectionStart(ref short lpnCursorX, ref int lplCursorY)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSelectionStart", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.GetSelectionStart(ref lpnCursorX, ref lplCursorY);
            return retVal;
        }
        
        /// <summary>
        /// The short style value goes back exactly as received.
        /// </summary>
        public virtual short GetStyle()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetStyle();
            return retVal;
        }
        
        /// <summary>
        /// The count is a short, so on this side it can be at most 32767.
        /// </summary>
        public virtual short GetTabCount()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTabCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetTabCount();
            return retVal;
        }
        
        /// <summary>
        /// Only one short and one int variable are passed by ref. This method does not call
        /// GetTabCount or size anything by it.
        /// </summary>
        public virtual bool GetTabList(ref short lpnTabTyp, ref int lplTabOffset)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTabList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.GetTabList(ref lpnTabTyp, ref lplTabOffset);
            return retVal;
        }
        
        /// <summary>
        /// The short goes back exactly as received; no conversion happens here.
        /// </summary>
        public virtual short GetTabWidth()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTabWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetTabWidth();
            return retVal;
        }
        
        /// <summary>
        /// Forwards with no arguments and returns the control's short value unchanged.
        /// </summary>
        public virtual short GetTyp()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTyp", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetTyp();
            return retVal;
        }
        
        /// <summary>
        /// Reads the value that SetUndoDepth sets. Both are short-typed and pass straight through
        /// ocx.
        /// </summary>
        public virtual short GetUndoDepth()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetUndoDepth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetUndoDepth();
            return retVal;
        }
        
        /// <summary>
        /// All three outputs are ref shorts and there is no return value. Each must be assigned
        /// before the call because they are ref, not out.
        /// </summary>
        public virtual void GetVersion(ref short lpnMajor, ref short lpnMinor, ref short lpnInternal)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetVersion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetVersion(ref lpnMajor, ref lpnMinor, ref lpnInternal);
        }
        
        /// <summary>
        /// No arguments and no result, so the caller learns nothing here about whether anything was
        /// open.
        /// </summary>
        public virtual void HideDropDown()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HideDropDown", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.HideDropDown();
        }
        
        /// <summary>
        /// Reads back the flag SetClearDelete writes, straight from the control.
        /// </summary>
        public virtual bool IsClearDelete()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsClearDelete", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsClearDelete();
            return retVal;
        }
        
        /// <summary>
        /// Returns the control's bool as received. No setter in this class writes this value.
        /// </summary>
        public virtual bool IsFormfeed()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsFormfeed", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsFormfeed();
            return retVal;
        }
        
        /// <summary>
        /// Reads the value SetIgnoreEditable writes, with no caching on this side.
        /// </summary>
        public virtual bool IsIgnoreEditable()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsIgnoreEditable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsIgnoreEditable();
            return retVal;
        }
        
        /// <summary>
        /// Reads the value SetLineEditable writes, straight through ocx.
        /// </summary>
        public virtual bool IsLineEditable()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsLineEditable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsLineEditable();
            return retVal;
        }
        
        /// <summary>
        /// Reads the flag that SetModified can change. The control may also change it on its own;
        /// nothing here tracks edits.
        /// </summary>
        public virtual bool IsModified()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsModified", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsModified();
            return retVal;
        }
        
        /// <summary>
        /// Two arguments, nTyp and pszText. ExtInsertFunctionPF takes an extra nFlags short between
        /// them, and neither method calls the other.
        /// </summary>
        public virtual bool InsertFunctionPF(short nTyp, string pszText)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertFunctionPF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.InsertFunctionPF(nTyp, pszText);
            return retVal;
        }
        
        /// <summary>
        /// SetPFFlags, AddPFFlags and ClearPFFlags each take one short and forward it to a
        /// differently named ocx member. Any difference between setting, adding and clearing lies
        /// in the control, not in this code.
        /// </summary>
        public virtual bool SetPFFlags(short nFlags)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPFFlags", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetPFFlags(nFlags);
            return retVal;
        }
        
        /// <summary>
        /// Takes only nWidth. SetAllPFWidth takes the same width plus a ref short, and the two do
        /// not share code.
        /// </summary>
        public virtual bool SetPFWidth(short nWidth)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPFWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetPFWidth(nWidth);
            return retVal;
        }
        
        /// <summary>
        /// No arguments. The bool result is the control's and is not acted on here.
        /// </summary>
        public virtual bool WriteProfile()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WriteProfile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.WriteProfile();
            return retVal;
        }
        
        /// <summary>
        /// Returns void, so any failure inside the control is not reported by a result on this
        /// side.
        /// </summary>
        public virtual void InitNewDoc()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InitNewDoc", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.InitNewDoc();
        }
        
        /// <summary>
        /// Returns nothing. CanPaste is a separate call that the caller can make first; this method
        /// does not consult it.
        /// </summary>
        public virtual void Paste()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Paste", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Paste();
        }
        
        /// <summary>
        /// pszText and nTextWidth are sent as two independent values. Nothing here derives one from
        /// the other, so the caller supplies both.
        /// </summary>
        public virtual bool ReplaceSel(string pszText, short nTextWidth)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReplaceSel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.ReplaceSel(pszText, nTextWidth);
            return retVal;
        }
        
        /// <summary>
        /// bShow is forwarded, and the control's bool result is returned without interpretation.
        /// </summary>
        public virtual bool ShowHeadFoot(bool bShow)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowHeadFoot", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.ShowHeadFoot(bShow);
            return retVal;
        }
        
        /// <summary>
        /// No arguments and no result.
        /// </summary>
        public virtual void Preview()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Preview", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Preview();
        }
        
        /// <summary>
        /// The flag is forwarded as is and not stored here.
        /// </summary>
        public virtual void SetPercentThumb(bool bPercentThumb)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPercentThumb", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetPercentThumb(bPercentThumb);
        }
        
        /// <summary>
        /// nMaxDepth is a short and is not range-checked here, so a negative value passes through
        /// unchanged. GetUndoDepth reads it back.
        /// </summary>
        public virtual void SetUndoDepth(short nMaxDepth)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetUndoDepth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetUndoDepth(nMaxDepth);
        }
        
        /// <summary>
        /// Returns a bool, unlike SetLineEditable, which returns nothing. The bool is the control's
        /// answer and is not checked here.
        /// </summary>
        public virtual bool SetSelelectionEditable(bool bEditable)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSelelectionEditable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetSelelectionEditable(bEditable);
            return retVal;
        }
        
        /// <summary>
        /// Two ref shorts and no return value, the same shape as GetPrinterDim, so there is no
        /// success flag.
        /// </summary>
        public virtual void GetPhysicalDim(ref short pnWidth, ref short pnHeight)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPhysicalDim", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetPhysicalDim(ref pnWidth, ref pnHeight);
        }
        
        /// <summary>
        /// nFlags and nLevel go by value. lpnTypList goes by ref as one short, the same way
        /// SetAllPFWidth passes it, so the control's writes reach the caller's variable.
        /// </summary>
        public virtual bool ClearAllPFFlags(short nFlags, short nLevel, ref short lpnTypList)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClearAllPFFlags", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.ClearAllPFFlags(nFlags, nLevel, ref lpnTypList);
            return retVal;
        }
        
        /// <summary>
        /// The bool result comes back as received.
        /// </summary>
        public virtual bool CloseChild()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CloseChild", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.CloseChild();
            return retVal;
        }
        
        /// <summary>
        /// Returns nothing. CanCopy is a separate query, and this method does not check it first.
        /// </summary>
        public virtual void Copy()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Copy", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Copy();
        }
        
        /// <summary>
        /// No arguments and no result. CursorHome is its separate counterpart.
        /// </summary>
        public virtual void CursorEnd()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CursorEnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CursorEnd();
        }
        
        /// <summary>
        /// The text is forwarded unchanged, with no null or length check here.
        /// </summary>
        public virtual void DisplayStatusText(string lpszText)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayStatusText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DisplayStatusText(lpszText);
        }
        
        /// <summary>
        /// The flag goes through as given.
        /// </summary>
        public virtual void EnableScreenFonts(bool bScreenFonts)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableScreenFonts", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EnableScreenFonts(bScreenFonts);
        }
        
        /// <summary>
        /// bParam is forwarded untouched, and this class gives it no meaning of its own.
        /// </summary>
        public virtual void EndSession(bool bParam)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EndSession", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EndSession(bParam);
        }
        
        /// <summary>
        /// Three positional bools. Swapping any two still compiles, so the order bRedraw, bUpdate,
        /// bSaveWindow must be kept by hand.
        /// </summary>
        public virtual void ExtSetRedraw(bool bRedraw, bool bUpdate, bool bSaveWindow)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExtSetRedraw", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ExtSetRedraw(bRedraw, bUpdate, bSaveWindow);
        }
        
        /// <summary>
        /// No arguments and no result. Paginate is a distinct call, and neither method invokes the
        /// other.
        /// </summary>
        public virtual void FormatDoc()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FormatDoc", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.FormatDoc();
        }
        
        /// <summary>
        /// Both outputs are ref shorts and must be assigned before the call.
        /// </summary>
        public virtual void GetChars(ref short pnLeftChar, ref short pnRightChar)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetChars", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetChars(ref pnLeftChar, ref pnRightChar);
        }
        
        /// <summary>
        /// Reads back the value SetContext sets, through the same ocx reference.
        /// </summary>
        public virtual short GetContext()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetContext", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetContext();
            return retVal;
        }
        
        /// <summary>
        /// The Y output is an int and the X output a short, matching the argument types SetCursor
        /// takes.
        /// </summary>
        public virtual void GetCursor(ref short pnCursorX, ref int lplCursorY)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCursor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetCursor(ref pnCursorX, ref lplCursorY);
        }
        
        /// <summary>
        /// Returns the short that SetEOFChar stores. Casting it to char converts it back; a
        /// negative short turns into a value above 32767.
        /// </summary>
        public virtual short GetEOFChar()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetEOFChar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetEOFChar();
            return retVal;
        }
        
        /// <summary>
        /// Both arguments and the result are shorts. The result is passed back without conversion.
        /// </summary>
        public virtual short GetFontHandle(short nIndex, short nDevice)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFontHandle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetFontHandle(nIndex, nDevice);
            return retVal;
        }
        
        /// <summary>
        /// Returns the short from the control unchanged.
        /// </summary>
        public virtual short GetFontIndex()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFontIndex", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetFontIndex();
            return retVal;
        }
        
        /// <summary>
        /// The file name and nFileFormat go through as given. The bool result is the only success
        /// signal this method itself produces.
        /// </summary>
        public virtual bool LoadDoc(string pszFileName, short nFileFormat)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadDoc", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.LoadDoc(pszFileName, nFileFormat);
            return retVal;
        }
        
        /// <summary>
        /// Same shape as LoadDoc. It does not call SetModified, so any change to the modified flag
        /// depends on the control alone.
        /// </summary>
        public virtual bool SaveDoc(string pszFileName, short nFileFormat)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SaveDoc", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SaveDoc(pszFileName, nFileFormat);
            return retVal;
        }
        
        /// <summary>
        /// nID and pszName are forwarded as a pair. ChangeFunctionPF takes the same nID type with a
        /// value string instead.
        /// </summary>
        public virtual bool AddFunctionPF(short nID, string pszName)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddFunctionPF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.AddFunctionPF(nID, pszName);
            return retVal;
        }
        
        /// <summary>
        /// Returns the control's bool as received, with no check on pszValue here.
        /// </summary>
        public virtual bool ChangeFunctionPF(short nID, string pszValue)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChangeFunctionPF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.ChangeFunctionPF(nID, pszValue);
            return retVal;
        }
        
        /// <summary>
        /// Forwards one short. See SetPFFlags for how this relates to setting and clearing.
        /// </summary>
        public virtual bool AddPFFlags(short nFlags)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddPFFlags", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.AddPFFlags(nFlags);
            return retVal;
        }
        
        /// <summary>
        /// No arguments and no result. FormatDoc is a separate call.
        /// </summary>
        public virtual void Paginate()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Paginate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Paginate();
        }
        
        /// <summary>
        /// Uses the same string plus short shape as LoadDoc. nFormat is passed through unchecked.
        /// </summary>
        public virtual bool AppendDoc(string pszFileName, short nFormat)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AppendDoc", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.AppendDoc(pszFileName, nFormat);
            return retVal;
        }
        
        /// <summary>
        /// Returns the control's bool. Copy does not consult it.
        /// </summary>
        public virtual bool CanCopy()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanCopy", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.CanCopy();
            return retVal;
        }
        
        /// <summary>
        /// Returns the control's bool. Paste does not consult it.
        /// </summary>
        public virtual bool CanPaste()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanPaste", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.CanPaste();
            return retVal;
        }
        
        /// <summary>
        /// Returns the control's bool. This class has no Undo method; ClearUndoList is the only
        /// other undo-related call here.
        /// </summary>
        public virtual bool CanUndo()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.CanUndo();
            return retVal;
        }
        
        /// <summary>
        /// Takes a short like SetEOFChar, so a C# char needs an explicit cast to reach it.
        /// </summary>
        public virtual void CharInsert(short nChar)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CharInsert", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CharInsert(nChar);
        }
        
        /// <summary>
        /// No arguments and no result.
        /// </summary>
        public virtual void Clear()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Clear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Clear();
        }
        
        /// <summary>
        /// One short is forwarded. ClearAllPFFlags takes more arguments and is not called from
        /// here.
        /// </summary>
        public virtual bool ClearPFFlags(short nFlags)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClearPFFlags", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.ClearPFFlags(nFlags);
            return retVal;
        }
        
        /// <summary>
        /// No arguments. CanUndo reads the control's state afterwards through the same ocx
        /// reference.
        /// </summary>
        public virtual void ClearUndoList()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ClearUndoList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ClearUndoList();
        }
        
        /// <summary>
        /// nRedraw is a short rather than a bool and is forwarded unchanged.
        /// </summary>
        public virtual bool CloseActivePF(short nRedraw)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CloseActivePF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.CloseActivePF(nRedraw);
            return retVal;
        }
        
        /// <summary>
        /// Same shape as CloseActivePF: a short nRedraw in and a bool out.
        /// </summary>
        public virtual bool DeletePF(short nRedraw)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeletePF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.DeletePF(nRedraw);
            return retVal;
        }
        
        /// <summary>
        /// Returns nothing. It does not check CanCopy first.
        /// </summary>
        public virtual void Cut()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Cut", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Cut();
        }
        
        /// <summary>
        /// No arguments and no result, paired with CursorEnd.
        /// </summary>
        public virtual void CursorHome()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CursorHome", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CursorHome();
        }
        
        /// <summary>
        /// Takes three arguments: nTyp, then nFlags, then lpszText. InsertFunctionPF leaves out the
        /// middle one.
        /// </summary>
        public virtual bool ExtInsertFunctionPF(short nTyp, short nFlags, string lpszText)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExtInsertFunctionPF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.ExtInsertFunctionPF(nTyp, nFlags, lpszText);
            return retVal;
        }
        
        /// <summary>
        /// Returns a short for the given nTyp straight from the control.
        /// </summary>
        public virtual short GetFunctionPFDataLen(short nTyp)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFunctionPFDataLen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetFunctionPFDataLen(nTyp);
            return retVal;
        }
        
        /// <summary>
        /// Same shape as GetFunctionPFDataLen, sending a separate call to a separate ocx member.
        /// </summary>
        public virtual short GetFunctionPFNameLen(short nTyp)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFunctionPFNameLen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetFunctionPFNameLen(nTyp);
            return retVal;
        }
    }
}
