/*
 * Exposes an ActiveX editing control to Windows Forms code as forwarding methods on an AxHost
 * subclass. Each method first checks the ocx reference and throws InvalidActiveXStateException,
 * naming itself, when it is null. Otherwise it calls the same-named member on ocx with the
 * arguments unchanged and returns any result as it came back. The methods share no state besides
 * ocx and impose no call order of their own, so any sequencing rules belong to the control.
 * Arguments passed by ref flow both ways: the caller's value goes in and the value the control
 * writes comes back.
 */
namespace AxH5ocxLib
{
    using System.Security.Permissions;
    using System.Windows.Forms;
    using System.Windows.Forms.Design;

    public partial class AxHighEditPro : AxHost
    {
        /// <summary>
        /// Returns the control's short result with no range check or interpretation, so any value
        /// from -32768 to 32767 can reach the caller.
        /// </summary>
        public virtual short GetBookMarkID()
        {
            // With ocx null there is nothing to call, so the check replaces the
            // NullReferenceException the next call would cause with InvalidActiveXStateException,
            // which names the failing member.
            if (ocx == null)
            {
                // The member name is a string literal. Renaming the method without also changing
                // this literal would make the error report the old name.
                throw new InvalidActiveXStateException("GetBookMarkID", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetBookMarkID();
            return retVal;
        }

        /// <summary>
        /// Like every wrapper here it is virtual. An override that does not call the base method
        /// also skips the null check and has to guard ocx itself.
        /// </summary>
        public virtual bool SaveAsDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SaveAsDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Whatever the bool means (success, cancel or otherwise) is decided by the control.
            // The wrapper passes it on without acting on it.
            bool retVal = this.ocx.SaveAsDlg();
            return retVal;
        }

        public virtual bool IsHeadFootVisible()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("IsHeadFootVisible", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsHeadFootVisible();
            return retVal;
        }

        /// <summary>
        /// The result is a full 32-bit int, unlike the short results elsewhere. Narrowing it to
        /// short would lose values: 70000 cast to short becomes 70000 - 65536 = 4464.
        /// </summary>
        public virtual int GetActiveMenuBar()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetActiveMenuBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetActiveMenuBar();
            return retVal;
        }

        public virtual int GetActiveIconBar()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetActiveIconBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetActiveIconBar();
            return retVal;
        }

        /// <summary>
        /// The handle and both message parameters are 32-bit ints, but the message number is a
        /// short, so only -32768 to 32767 can be expressed. A message number of 32768 cast
        /// unchecked to short arrives as -32768.
        /// </summary>
        public virtual int SendMessageEx(int lWindowHandle, short nMessage, int lWParam, int lLParam)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SendMessageEx", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The four arguments keep their order exactly, and nothing here converts or validates
            // them before the control receives them.
            int retVal = this.ocx.SendMessageEx(lWindowHandle, nMessage, lWParam, lLParam);
            return retVal;
        }

        /// <summary>
        /// Same pattern as GetBookMarkID: a short comes back untouched, and the only failure this
        /// wrapper raises itself is the null-ocx exception.
        /// </summary>
        public virtual short GetFileFormat()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetFileFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetFileFormat();
            return retVal;
        }

        /// <summary>
        /// Both strings are passed by ref, so afterwards pbstrFormat and pbstrText hold whatever
        /// the control left in them, which may differ from what was passed. lFormatLength is
        /// forwarded as given and is not compared with either string here.
        /// </summary>
        public virtual bool PasteData(ref string pbstrFormat, ref string pbstrText, int lFormatLength)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PasteData", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.PasteData(ref pbstrFormat, ref pbstrText, lFormatLength);
            return retVal;
        }

        /// <summary>
        /// nFlags and lValue are forwarded as a pair. How the flags decide what lValue means is
        /// left entirely to the control.
        /// </summary>
        public virtual bool MoveTo(short nFlags, int lValue)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("MoveTo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.MoveTo(nFlags, lValue);
            return retVal;
        }

        public virtual int GetCharOffset()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetCharOffset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetCharOffset();
            return retVal;
        }

        /// <summary>
        /// bTable goes through unchanged. The wrapper has no separate path for true and false.
        /// </summary>
        public virtual bool SelectAll(bool bTable)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SelectAll", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SelectAll(bTable);
            return retVal;
        }

        /// <summary>
        /// A query with no arguments. Its bool comes straight from the control, and the wrapper
        /// caches nothing, so each call asks the control again.
        /// </summary>
        public virtual bool CanRemoveHyperLink()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("CanRemoveHyperLink", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.CanRemoveHyperLink();
            return retVal;
        }

        /// <summary>
        /// AppendTableRow and DeleteTableRow below are independent calls. Any requirement that the
        /// caret be inside a table is enforced, if at all, by the control.
        /// </summary>
        public virtual bool AppendTableRow()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("AppendTableRow", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.AppendTableRow();
            return retVal;
        }

        /// <summary>
        /// The dialog wrappers from here on take no arguments and differ only in the member they
        /// call. Because the call is synchronous, the wrapper returns only after the control's
        /// member returns.
        /// </summary>
        public virtual bool BorderDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("BorderDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.BorderDlg();
            return retVal;
        }

        public virtual bool CellDimDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("CellDimDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.CellDimDlg();
            return retVal;
        }

        public virtual bool DeleteTableRow()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("DeleteTableRow", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.DeleteTableRow();
            return retVal;
        }

        public virtual bool PictureDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PictureDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.PictureDlg();
            return retVal;
        }

        public virtual bool SearchDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SearchDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SearchDlg();
            return retVal;
        }

        public virtual bool SaveDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SaveDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SaveDlg();
            return retVal;
        }

        /// <summary>
        /// Unlike most dialog wrappers this one returns a short rather than a bool. Code that
        /// handles every dialog result as a bool has to treat this one separately.
        /// </summary>
        public virtual short ColorDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("ColorDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.ColorDlg();
            return retVal;
        }

        public virtual bool DocInfoDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("DocInfoDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.DocInfoDlg();
            return retVal;
        }

        public virtual bool AppendDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("AppendDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.AppendDlg();
            return retVal;
        }

        public virtual bool DeleteDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("DeleteDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.DeleteDlg();
            return retVal;
        }

        public virtual bool FontDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("FontDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.FontDlg();
            return retVal;
        }

        public virtual bool FormatDocDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("FormatDocDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.FormatDocDlg();
            return retVal;
        }

        public virtual bool ParagraphDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("ParagraphDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.ParagraphDlg();
            return retVal;
        }

        public virtual bool PrintDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PrintDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.PrintDlg();
            return retVal;
        }

        public virtual bool PrintSetupDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PrintSetupDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.PrintSetupDlg();
            return retVal;
        }

        /// <summary>
        /// Also returns a short, like ColorDlg, so the result can carry more than two states. The
        /// wrapper passes the number on without mapping it.
        /// </summary>
        public virtual short ReplaceDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("ReplaceDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.ReplaceDlg();
            return retVal;
        }

        public virtual bool BackColorDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("BackColorDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.BackColorDlg();
            return retVal;
        }

        /// <summary>
        /// nIndex is forwarded unchanged. QueryUndoType further down takes a short named nIndex and
        /// passes it straight through in the same way; the wrapper itself checks no index range.
        /// </summary>
        public virtual bool HEUndo(short nIndex)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("HEUndo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.HEUndo(nIndex);
            return retVal;
        }

        /// <summary>
        /// The title and the page counter reach the control together in one call. Nothing here
        /// substitutes a default title or limits the counter.
        /// </summary>
        public virtual bool PrintDocAbortDlg(string lpszDocTitle, short nPageCounter)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PrintDocAbortDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.PrintDocAbortDlg(lpszDocTitle, nPageCounter);
            return retVal;
        }

        public virtual int GetColor()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetColor();
            return retVal;
        }

        /// <summary>
        /// pbstrString is passed by ref, so its contents after the call are what the control wrote.
        /// The caller's original string is not kept anywhere by this class.
        /// </summary>
        public virtual bool CopyRTF(ref string pbstrString)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("CopyRTF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.CopyRTF(ref pbstrString);
            return retVal;
        }

        public virtual short SearchContinue(short nDisplayError)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SearchContinue", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.SearchContinue(nDisplayError);
            return retVal;
        }

        /// <summary>
        /// Both ints are ref parameters and come back holding whatever the control stored in them.
        /// They are 32-bit, so whatever they carry must fit that width.
        /// </summary>
        public virtual bool CopyDataGlobalMem(ref int lplFormat, ref int lplText)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("CopyDataGlobalMem", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.CopyDataGlobalMem(ref lplFormat, ref lplText);
            return retVal;
        }

        /// <summary>
        /// The two bools travel with the two ints in the same order. This wrapper does nothing
        /// afterwards with lFormat or lText, whatever the flags are set to.
        /// </summary>
        public virtual bool PasteDataGlobalMem(int lFormat, int lText, bool bFreeFormat, bool bFreeText)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PasteDataGlobalMem", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.PasteDataGlobalMem(lFormat, lText, bFreeFormat, bFreeText);
            return retVal;
        }

        /// <summary>
        /// Void wrappers report no result. Apart from the null-ocx exception, any error comes from
        /// the control call itself.
        /// </summary>
        public virtual void PaginateHwnd(int lHead, int lFoot)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PaginateHwnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PaginateHwnd(lHead, lFoot);
        }

        /// <summary>
        /// The RTF string is passed by ref, so the caller's variable may hold different text after
        /// the call. Nothing is parsed or checked on this side.
        /// </summary>
        public virtual bool PasteRTF(ref string pbstrRTF)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PasteRTF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.PasteRTF(ref pbstrRTF);
            return retVal;
        }

        public virtual bool LoadInfoDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("LoadInfoDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.LoadInfoDlg();
            return retVal;
        }

        /// <summary>
        /// Another 32-bit result passed on unchanged. Like GetActiveMenuBar and GetActiveIconBar it
        /// is an int, not a short.
        /// </summary>
        public virtual int GetActiveHighEdit()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetActiveHighEdit", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetActiveHighEdit();
            return retVal;
        }

        /// <summary>
        /// Arguments keep their positions: a call with nStartPage 2 and nEndPage 5 reaches the
        /// control as 2 and 5. Page numbers are shorts, so pages above 32767 cannot be expressed,
        /// and no start-before-end check is made here.
        /// </summary>
        public virtual bool PrintDocParamHwndAbortDlg(short nStartPage, short nEndPage, int lHead, int lFoot, string lpszDocTitle, short nPageCounter)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PrintDocParamHwndAbortDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.PrintDocParamHwndAbortDlg(nStartPage, nEndPage, lHead, lFoot, lpszDocTitle, nPageCounter);
            return retVal;
        }

        /// <summary>
        /// Takes the same first four parameters as PrintDocParamHwndAbortDlg, without the title or
        /// page counter, and returns nothing.
        /// </summary>
        public virtual void PrintDocParamHwnd(short nStartPage, short nEndPage, int lHead, int lFoot)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PrintDocParamHwnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintDocParamHwnd(nStartPage, nEndPage, lHead, lFoot);
        }

        /// <summary>
        /// The four coordinates are shorts and pass through unscaled. (0, 0, 500, 300) arrives at
        /// the control as exactly those numbers, in whatever units the control applies.
        /// </summary>
        public virtual void PrintInsertDoc(int lHdc, short nX1, short nY1, short nX2, short nY2)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PrintInsertDoc", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintInsertDoc(lHdc, nX1, nY1, nX2, nY2);
        }

        /// <summary>
        /// Accepts a short like the nPageCounter arguments of the abort-dialog print wrappers. This
        /// class only forwards it and keeps no copy, so it holds no page-counter state.
        /// </summary>
        public virtual void SetPageCounter(short nPageCounter)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SetPageCounter", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetPageCounter(nPageCounter);
        }

        /// <summary>
        /// Width and height are shorts, so each is limited to -32768..32767. Neither is checked for
        /// being positive here.
        /// </summary>
        public virtual bool SetPictureDim(short nWidth, short nHeight)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SetPictureDim", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetPictureDim(nWidth, nHeight);
            return retVal;
        }

        /// <summary>
        /// The flags are forwarded as one short. Combining individual flags into it is the caller's
        /// job.
        /// </summary>
        public virtual bool SetPictureFlags(short nFlags)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SetPictureFlags", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetPictureFlags(nFlags);
            return retVal;
        }

        /// <summary>
        /// The offsets are forwarded as shorts; the wrapper does not clamp negative values.
        /// </summary>
        public virtual bool SetPictureOffset(short nX, short nY)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SetPictureOffset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetPictureOffset(nX, nY);
            return retVal;
        }

        /// <summary>
        /// nRedraw is a short, not a bool. Any value, not just 0 and 1, reaches the control.
        /// </summary>
        public virtual void SetRedraw(short nRedraw)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SetRedraw", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetRedraw(nRedraw);
        }

        /// <summary>
        /// The two widths have different sizes: nXWidth is 16-bit and lYWidth is 32-bit. A value
        /// such as 40000 fits the second but not the first.
        /// </summary>
        public virtual bool SetSelection(short nXWidth, int lYWidth)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SetSelection", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetSelection(nXWidth, lYWidth);
            return retVal;
        }

        /// <summary>
        /// nAttribute and lColor are forwarded together. The 32-bit lColor is passed as one int
        /// without being split or reordered.
        /// </summary>
        public virtual bool SetStyle(short nAttribute, int lColor)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SetStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetStyle(nAttribute, lColor);
            return retVal;
        }

        /// <summary>
        /// nNumber goes by value. lpnTabTyp and lplTabOffset are passed by reference as one short
        /// and one int, and anything the control writes to them is visible to the caller
        /// afterwards.
        /// </summary>
        public virtual bool SetTabList(short nNumber, ref short lpnTabTyp, ref int lplTabOffset)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SetTabList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetTabList(nNumber, ref lpnTabTyp, ref lplTabOffset);
            return retVal;
        }

        /// <summary>
        /// Takes no arguments and forwards the control's bool as its result.
        /// </summary>
        public virtual bool ToggleFormfeed()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("ToggleFormfeed", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.ToggleFormfeed();
            return retVal;
        }

        /// <summary>
        /// Has the same parameter shape as SetAllPFFlags and NextPF: two shorts by value and one
        /// short by ref, which the control may change.
        /// </summary>
        public virtual bool AddAllPFFlags(short nFlags, short nLevel, ref short lpnTypList)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("AddAllPFFlags", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.AddAllPFFlags(nFlags, nLevel, ref lpnTypList);
            return retVal;
        }

        /// <summary>
        /// Its two ref strings have the same names as PasteData's first two parameters. After the
        /// call they hold what the control wrote into them.
        /// </summary>
        public virtual bool CopyData(ref string pbstrFormat, ref string pbstrText)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("CopyData", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.CopyData(ref pbstrFormat, ref pbstrText);
            return retVal;
        }

        /// <summary>
        /// nFont goes in by value, and the control fills the five ref parameters. C# requires ref
        /// arguments to be definitely assigned, so callers must initialise all five even when they
        /// only read them.
        /// </summary>
        public virtual bool GetHEFont(short nFont, ref short lpnHeight, ref int lplrgb, ref short lpnPitch, ref short lpnFamily, ref string pbstrName)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetHEFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.GetHEFont(nFont, ref lpnHeight, ref lplrgb, ref lpnPitch, ref lpnFamily, ref pbstrName);
            return retVal;
        }

        /// <summary>
        /// Has exactly the same signature as GetHEFont and forwards the same way, but to a
        /// different member of the control.
        /// </summary>
        public virtual bool GetScreenFont(short nFont, ref short lpnHeight, ref int lplrgb, ref short lpnPitch, ref short lpnFamily, ref string pbstrName)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetScreenFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.GetScreenFont(nFont, ref lpnHeight, ref lplrgb, ref lpnPitch, ref lpnFamily, ref pbstrName);
            return retVal;
        }

        /// <summary>
        /// A short result and a ref string come back together. This wrapper does not relate the
        /// two; any link between them is defined by the control.
        /// </summary>
        public virtual short GetFunctionPFData(short nTyp, ref string pbstrBuffer)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetFunctionPFData", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetFunctionPFData(nTyp, ref pbstrBuffer);
            return retVal;
        }

        /// <summary>
        /// Mirrors GetFunctionPFData: same arguments, same return type, different member called.
        /// </summary>
        public virtual short GetFunctionPFName(short nTyp, ref string pbstrBuffer)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetFunctionPFName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetFunctionPFName(nTyp, ref pbstrBuffer);
            return retVal;
        }

        /// <summary>
        /// The buffer is ref only; unlike GetLine there is no length argument to pass.
        /// </summary>
        public virtual short GetPFData(ref string pbstrBuffer)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetPFData", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetPFData(ref pbstrBuffer);
            return retVal;
        }

        /// <summary>
        /// nMaxLen is forwarded as given. The wrapper neither sizes pbstrBuffer to it nor trims the
        /// returned string, so any length rule is the control's.
        /// </summary>
        public virtual short GetLine(ref string pbstrBuffer, short nMaxLen)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetLine", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetLine(ref pbstrBuffer, nMaxLen);
            return retVal;
        }

        /// <summary>
        /// lParam goes to the control as a plain int; nothing here inspects it.
        /// </summary>
        public virtual void WinIniChange(int lParam)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("WinIniChange", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.WinIniChange(lParam);
        }

        /// <summary>
        /// The selected text arrives through the ref string. The bool result and the string are
        /// both set by the control.
        /// </summary>
        public virtual bool GetSelectedText(ref string pbstrBuffer)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetSelectedText", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.GetSelectedText(ref pbstrBuffer);
            return retVal;
        }

        /// <summary>
        /// Returns a short, as GetPrinterDC below also does; neither wrapper gives the number any
        /// meaning.
        /// </summary>
        public virtual short GetPrinterIC()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetPrinterIC", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetPrinterIC();
            return retVal;
        }

        public virtual short GetPrinterDC()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetPrinterDC", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetPrinterDC();
            return retVal;
        }

        /// <summary>
        /// Being void, its only results are the two ref shorts. Their incoming values are passed in
        /// and replaced by whatever the control writes.
        /// </summary>
        public virtual void GetPhysicalMargins(ref short lpnLeft, ref short lpnTop)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetPhysicalMargins", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetPhysicalMargins(ref lpnLeft, ref lpnTop);
        }

        /// <summary>
        /// The width is a short forwarded without validation, so zero or negative values reach the
        /// control as they are.
        /// </summary>
        public virtual void SetTabWidth(short nTabWidth)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SetTabWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetTabWidth(nTabWidth);
        }

        /// <summary>
        /// The path arrives through pbstr by ref, and the short result is passed on separately.
        /// GetFileName below has the same shape.
        /// </summary>
        public virtual short GetPathName(ref string pbstr)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetPathName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetPathName(ref pbstr);
            return retVal;
        }

        /// <summary>
        /// Takes nDisplayError as a short, as SearchContinue does. The search text is forwarded
        /// exactly as given, including an empty string.
        /// </summary>
        public virtual short Search(short nFlags, string lpszText, short nDisplayError)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("Search", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.Search(nFlags, lpszText, nDisplayError);
            return retVal;
        }

        public virtual short GetFileName(ref string pbstr)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetFileName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.GetFileName(ref pbstr);
            return retVal;
        }

        /// <summary>
        /// Both outputs are ref parameters, a string and a short, written by the control. The bool
        /// result is returned alongside them.
        /// </summary>
        public virtual bool GetInstancePrinter(ref string pbstr, ref short pnDefault)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("GetInstancePrinter", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.GetInstancePrinter(ref pbstr, ref pnDefault);
            return retVal;
        }

        /// <summary>
        /// Takes no arguments and calls the control's LoadDlg with no further handling.
        /// </summary>
        public virtual bool LoadDlg()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("LoadDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.LoadDlg();
            return retVal;
        }

        public virtual bool IsPFActive()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("IsPFActive", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsPFActive();
            return retVal;
        }

        public virtual bool IsPreview()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("IsPreview", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsPreview();
            return retVal;
        }

        /// <summary>
        /// nIndex is forwarded unchecked. IsScreenFontsEnable below takes no index at all.
        /// </summary>
        public virtual bool IsScreenFont(short nIndex)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("IsScreenFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsScreenFont(nIndex);
            return retVal;
        }

        public virtual bool IsScreenFontsEnable()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("IsScreenFontsEnable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsScreenFontsEnable();
            return retVal;
        }

        /// <summary>
        /// The file name and format are forwarded as given. Nothing here checks that the file
        /// exists before the control receives the name.
        /// </summary>
        public virtual bool LoadPicture(string lpszFilename, short nFormat)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("LoadPicture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.LoadPicture(lpszFilename, nFormat);
            return retVal;
        }

        /// <summary>
        /// Returns a short and also may update lpnTypList through its ref. Both come from the same
        /// control call.
        /// </summary>
        public virtual short NextPF(short nFlags, short nLevel, ref short lpnTypList)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("NextPF", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short retVal = this.ocx.NextPF(nFlags, nLevel, ref lpnTypList);
            return retVal;
        }

        /// <summary>
        /// Takes no arguments. Unlike the PrintDocParam wrappers, no page range is passed.
        /// </summary>
        public virtual void PrintDoc()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PrintDoc", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintDoc();
        }

        /// <summary>
        /// Same as PrintDocParamHwndAbortDlg without the two int parameters. The four remaining
        /// arguments are forwarded in their order.
        /// </summary>
        public virtual bool PrintDocParamAbortDlg(short nStartPage, short nEndPage, string lpszDocTitle, short nPageCounter)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PrintDocParamAbortDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.PrintDocParamAbortDlg(nStartPage, nEndPage, lpszDocTitle, nPageCounter);
            return retVal;
        }

        /// <summary>
        /// Returns a 32-bit int for a short index, so the result may exceed the short range even
        /// though the index cannot.
        /// </summary>
        public virtual int QueryUndoType(short nIndex)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("QueryUndoType", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.QueryUndoType(nIndex);
            return retVal;
        }

        /// <summary>
        /// nLen is passed separately from lpszText and is not computed from it. For "abc" the
        /// caller supplies 3 itself, and a mismatched length is passed through unchanged.
        /// </summary>
        public virtual bool QuickReplace(string lpszText, short nLen)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("QuickReplace", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.QuickReplace(lpszText, nLen);
            return retVal;
        }

        /// <summary>
        /// bClear is forwarded as a bool, unlike SetRedraw, which takes a short.
        /// </summary>
        public virtual void Redraw(bool bClear)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("Redraw", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Redraw(bClear);
        }

        public virtual bool SelectWord()
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SelectWord", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SelectWord();
            return retVal;
        }

        /// <summary>
        /// Compared with SendMessageEx there is no window handle, and the first message parameter
        /// is a short rather than an int. A value of 70000 fits SendMessageEx's lWParam but not
        /// nParam here.
        /// </summary>
        public virtual int SendMessage(short nMessage, short nParam, int lParam)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SendMessage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.SendMessage(nMessage, nParam, lParam);
            return retVal;
        }

        /// <summary>
        /// The last of the three methods with the two-shorts-plus-ref-short shape. lpnTypList may
        /// come back changed by the control.
        /// </summary>
        public virtual bool SetAllPFFlags(short nFlags, short nLevel, ref short lpnTypList)
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("SetAllPFFlags", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.SetAllPFFlags(nFlags, nLevel, ref lpnTypList);
            return retVal;
        }
    }
}
