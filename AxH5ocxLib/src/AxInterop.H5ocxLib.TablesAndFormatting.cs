#pragma warning disable 1591

namespace AxH5ocxLib {
    
    
    /// <summary>
    /// AxHighEditPro Object
    /// </summary>
public partial class AxHighEditPro : System.Windows.Forms.AxHost {


        /// <summary>
        /// Access SetSpacings
        /// </summary>
        public virtual bool SetSpacings(short nSpacing, int nSpaceBefore, int nSpaceAfter) {
            // The null test has to come before any use of ocx. Without it, the forwarding call
            // would fail with a NullReferenceException instead of the AxHost exception that
            // carries the method name and invoke kind. Every method repeats this guard, so a
            // caller can catch one exception type whenever ocx is null.
            if ((this.ocx == null)) {
                // The string is the method's own name, so the exception says which call was
                // attempted. MethodInvoke marks the attempt as a method call rather than a
                // property get or set.
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSpacings", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // nSpacing is a short while the two space values are ints. A caller holding an int
            // such as 40000 must cast it, and the cast wraps because the short range ends at
            // 32767.
            bool retVal = this.ocx.SetSpacings(nSpacing, nSpaceBefore, nSpaceAfter);
            // The result comes back exactly as the control produced it. This wrapper gives no
            // meaning to true or false and adds no retry or logging.
            return retVal;
        }

        /// <summary>
        /// Access GetIndents
        /// </summary>
        public virtual bool GetIndents(ref int pnLeftIndent, ref int pnRightIndent, ref int pnFirstLine) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetIndents", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // All three values are passed by ref so the control can write them. After a normal
            // return the caller's variables hold what the control stored; if the guard throws
            // first, they keep their incoming values.
            bool retVal = this.ocx.GetIndents(ref pnLeftIndent, ref pnRightIndent, ref pnFirstLine);
            return retVal;
        }

        /// <summary>
        /// Access SetIndents
        /// </summary>
        public virtual bool SetIndents(int nLeftIndent, int nRightIndent, int nFirstLine) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetIndents", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes the same three int values, in the same order, that GetIndents fills, so
            // reading, changing and writing them back needs no conversion.
            bool retVal = this.ocx.SetIndents(nLeftIndent, nRightIndent, nFirstLine);
            return retVal;
        }

        /// <summary>
        /// Access ListDlg
        /// </summary>
        public virtual bool ListDlg() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ListDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // No arguments cross the boundary, and the bool is the only result. An exception
            // raised inside the call propagates unchanged because no method here has a try/catch.
            bool retVal = this.ocx.ListDlg();
            return retVal;
        }

        /// <summary>
        /// Access SymbolInsertDlg
        /// </summary>
        public virtual bool SymbolInsertDlg() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SymbolInsertDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same shape as ListDlg: a forward with no parameters whose bool result is passed back
            // as is.
            bool retVal = this.ocx.SymbolInsertDlg();
            return retVal;
        }

        /// <summary>
        /// Access GetTabulators
        /// </summary>
        public virtual bool GetTabulators(ref short pnTabCount, ref int pnPos, ref short pnType, ref short pnStatus) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTabulators", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // All four parameters are ref here, the count included, so the control can update
            // pnTabCount as well as the position, type and status variables.
            bool retVal = this.ocx.GetTabulators(ref pnTabCount, ref pnPos, ref pnType, ref pnStatus);
            return retVal;
        }

        /// <summary>
        /// Access SetTabulators
        /// </summary>
        public virtual bool SetTabulators(short nTabCount, ref int pnPos, ref short pnType, ref short pnStatus) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetTabulators", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Unlike GetTabulators, the count goes in by value, but position, type and status stay
            // ref, so the control can still write into those three caller variables.
            bool retVal = this.ocx.SetTabulators(nTabCount, ref pnPos, ref pnType, ref pnStatus);
            return retVal;
        }

        /// <summary>
        /// Access GetOrientation
        /// </summary>
        public virtual bool GetOrientation(ref short pnOrientation) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetOrientation", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // One short is filled by ref. The bool result and the written orientation are separate
            // outputs that the caller receives together.
            bool retVal = this.ocx.GetOrientation(ref pnOrientation);
            return retVal;
        }

        /// <summary>
        /// Access SetOrientation
        /// </summary>
        public virtual bool SetOrientation(short nOrientation) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetOrientation", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes the same short type that GetOrientation writes, so a value read there can be
            // passed back without a cast.
            bool retVal = this.ocx.SetOrientation(nOrientation);
            return retVal;
        }

        /// <summary>
        /// Access Get520Compatibility
        /// </summary>
        public virtual bool Get520Compatibility(ref bool pb520) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Get520Compatibility", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The flag comes back through the ref bool, while the method's own bool result is a
            // separate value; the two should not be confused.
            bool retVal = this.ocx.Get520Compatibility(ref pb520);
            return retVal;
        }

        /// <summary>
        /// Access Set520Compatibility
        /// </summary>
        public virtual bool Set520Compatibility(bool b520) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Set520Compatibility", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The by-value mirror of Get520Compatibility: the flag goes in and the control's bool
            // comes straight back.
            bool retVal = this.ocx.Set520Compatibility(b520);
            return retVal;
        }

        /// <summary>
        /// Access RemoveList
        /// </summary>
        public virtual bool RemoveList(bool bRemoveIndents) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RemoveList", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The single bool is forwarded untouched; this layer makes no decision about indents
            // itself.
            bool retVal = this.ocx.RemoveList(bRemoveIndents);
            return retVal;
        }

        /// <summary>
        /// Access AboutBox
        /// </summary>
        public virtual void AboutBox() {
            // The guard applies even to a method with no result, so calling it while ocx is null
            // still raises the AxHost exception.
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Because this forward is void, nothing comes back on success. Only an exception, from
            // the guard or from inside the call, reaches the caller.
            this.ocx.AboutBox();
        }

        /// <summary>
        /// Access GetCellShading
        /// </summary>
        public virtual bool GetCellShading(ref short pnShading, ref int plForeColor, ref int plBackColor) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCellShading", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Reads one short and two ints by ref, in the same order and types that SetCellShading
            // takes, so the values can be fed straight back.
            bool retVal = this.ocx.GetCellShading(ref pnShading, ref plForeColor, ref plBackColor);
            return retVal;
        }

        /// <summary>
        /// Access IsSelection
        /// </summary>
        public virtual bool IsSelection() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsSelection", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes no arguments, and the bool is passed through from the control unchanged.
            bool retVal = this.ocx.IsSelection();
            return retVal;
        }

        /// <summary>
        /// Access GetCursorExt
        /// </summary>
        public virtual bool GetCursorExt(ref int pnYAbs, ref short pnXAbs, ref int pnCellYAbs, ref short pnCellXAbs) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCursorExt", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Y values are ints and X values are shorts, in the order absolute Y, absolute X, cell
            // Y, cell X. With ref, an int variable in an X slot will not compile, because ref
            // needs an exact type match.
            bool retVal = this.ocx.GetCursorExt(ref pnYAbs, ref pnXAbs, ref pnCellYAbs, ref pnCellXAbs);
            return retVal;
        }

        /// <summary>
        /// Access SetSelectionExt
        /// </summary>
        public virtual bool SetSelectionExt(int nYStart, short nXStart, int nCellYStart, short nCellXStart, int nYEnd, short nXEnd, int nCellYEnd, short nCellXEnd) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSelectionExt", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes eight positional values, a start group then an end group, each ordered Y, X,
            // cell Y, cell X. Neighbouring int slots share a type, so swapping nYStart and
            // nCellYStart still compiles; the argument order has to be checked by eye.
            bool retVal = this.ocx.SetSelectionExt(nYStart, nXStart, nCellYStart, nCellXStart, nYEnd, nXEnd, nCellYEnd, nCellXEnd);
            return retVal;
        }

        /// <summary>
        /// Access GetSelectionExt
        /// </summary>
        public virtual bool GetSelectionExt(ref int pnYStart, ref short pnXStart, ref int pnCellYStart, ref short pnCellXStart, ref int pnYEnd, ref short pnXEnd, ref int pnCellYEnd, ref short pnCellXEnd) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSelectionExt", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Ref outputs in the same order and widths that SetSelectionExt accepts, so the eight
            // values read here can be passed back in one call.
            bool retVal = this.ocx.GetSelectionExt(ref pnYStart, ref pnXStart, ref pnCellYStart, ref pnCellXStart, ref pnYEnd, 
                ref pnXEnd, ref pnCellYEnd, ref pnCellXEnd);
            // Only the control's bool is returned; the eight positions reach the caller through
            // their ref variables.
            return retVal;
        }

        /// <summary>
        /// Access SetCursorExt
        /// </summary>
        public virtual bool SetCursorExt(int nYAbs, short nXAbs, int nCellYAbs, short nCellXAbs, bool bSelect) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCursorExt", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The same four position values and types as GetCursorExt, now by value, plus bSelect,
            // which is forwarded as given.
            bool retVal = this.ocx.SetCursorExt(nYAbs, nXAbs, nCellYAbs, nCellXAbs, bSelect);
            return retVal;
        }

        /// <summary>
        /// Access AppendTableColumn
        /// </summary>
        public virtual bool AppendTableColumn() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AppendTableColumn", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // No arguments are passed, so nothing here says where the column goes; the outcome
            // depends entirely on the control's own state at the time of the call.
            bool retVal = this.ocx.AppendTableColumn();
            return retVal;
        }

        /// <summary>
        /// Access DeleteTableColumn
        /// </summary>
        public virtual bool DeleteTableColumn() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteTableColumn", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Like AppendTableColumn, this forward passes no arguments and returns the control's
            // bool unchanged.
            bool retVal = this.ocx.DeleteTableColumn();
            return retVal;
        }

        /// <summary>
        /// Access InsertTableColumn
        /// </summary>
        public virtual bool InsertTableColumn() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertTableColumn", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Another forward with no arguments; its result is not checked here, so a caller that
            // needs to react to the outcome must test the returned bool itself.
            bool retVal = this.ocx.InsertTableColumn();
            return retVal;
        }

        /// <summary>
        /// Access AppendTableCell
        /// </summary>
        public virtual bool AppendTableCell() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AppendTableCell", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The cell variant of AppendTableColumn, with the same no-argument forward and bool
            // result.
            bool retVal = this.ocx.AppendTableCell();
            return retVal;
        }

        /// <summary>
        /// Access DeleteTableCell
        /// </summary>
        public virtual bool DeleteTableCell() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteTableCell", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Passes no arguments, so nothing at this layer limits which cell is affected; a
            // returned bool is the only feedback.
            bool retVal = this.ocx.DeleteTableCell();
            return retVal;
        }

        /// <summary>
        /// Access InsertTableCell
        /// </summary>
        public virtual bool InsertTableCell() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertTableCell", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same forwarding shape as the other cell and column calls above.
            bool retVal = this.ocx.InsertTableCell();
            return retVal;
        }

        /// <summary>
        /// Access HyperLinkColorDlg
        /// </summary>
        public virtual bool HyperLinkColorDlg() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HyperLinkColorDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Opens nothing itself; the call runs inside the control, and the bool it returns is
            // handed back unchanged.
            bool retVal = this.ocx.HyperLinkColorDlg();
            return retVal;
        }

        /// <summary>
        /// Access BookMarkColorDlg
        /// </summary>
        public virtual bool BookMarkColorDlg() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BookMarkColorDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same shape as HyperLinkColorDlg, forwarding with no arguments.
            bool retVal = this.ocx.BookMarkColorDlg();
            return retVal;
        }

        /// <summary>
        /// Access InsertBitmap
        /// </summary>
        public virtual bool InsertBitmap(int nBitmap) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertBitmap", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // nBitmap is an int forwarded unchanged, with no lookup or range check at this layer.
            bool retVal = this.ocx.InsertBitmap(nBitmap);
            return retVal;
        }

        /// <summary>
        /// Access ExportHTML
        /// </summary>
        public virtual int ExportHTML(ref string pbstrFileName, ref string pbstrTitle, int lFlags) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExportHTML", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns an int rather than a bool, and both strings go by ref. After the call,
            // pbstrFileName and pbstrTitle hold whatever the control left in them, which may
            // differ from what was passed in.
            int retVal = this.ocx.ExportHTML(ref pbstrFileName, ref pbstrTitle, lFlags);
            return retVal;
        }

        /// <summary>
        /// Access ExportHTMLDlg
        /// </summary>
        public virtual int ExportHTMLDlg(ref string pbstrFileName, ref string pbstrTitle, int lFlags) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ExportHTMLDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same signature as ExportHTML, so a call site can switch between the two without
            // changing its arguments.
            int retVal = this.ocx.ExportHTMLDlg(ref pbstrFileName, ref pbstrTitle, lFlags);
            return retVal;
        }

        /// <summary>
        /// Access GetParagraphFormat
        /// </summary>
        public virtual bool GetParagraphFormat(ref short pnLevel) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetParagraphFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // One short is written by ref, with the method's bool returned alongside it.
            bool retVal = this.ocx.GetParagraphFormat(ref pnLevel);
            return retVal;
        }

        /// <summary>
        /// Access GetNumbering
        /// </summary>
        public virtual bool GetNumbering(ref short pnType, ref string pszTextBefore, ref string pszTextAfter, ref short pnStartAt) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetNumbering", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Two shorts and two strings by ref; the string references the caller holds afterwards
            // are the ones the control stored.
            bool retVal = this.ocx.GetNumbering(ref pnType, ref pszTextBefore, ref pszTextAfter, ref pnStartAt);
            return retVal;
        }

        /// <summary>
        /// Access SetNumbering
        /// </summary>
        public virtual bool SetNumbering(short nType, string szTextBefore, string szTextAfter, short nStartAt, bool bSetDefaultIndents) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetNumbering", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes GetNumbering's four values by value plus bSetDefaultIndents, so values read
            // there need this one extra bool before they can be passed back.
            bool retVal = this.ocx.SetNumbering(nType, szTextBefore, szTextAfter, nStartAt, bSetDefaultIndents);
            return retVal;
        }

        /// <summary>
        /// Access GetBullets
        /// </summary>
        public virtual bool GetBullets(ref short pnChar, ref string pszFontFace) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetBullets", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // A short and a string by ref. The short matches the type of SetBullets' first
            // parameter, so the read value can be passed straight back.
            bool retVal = this.ocx.GetBullets(ref pnChar, ref pszFontFace);
            return retVal;
        }

        /// <summary>
        /// Access SetBullets
        /// </summary>
        public virtual bool SetBullets(short nBullet, string szFontFace, bool bSetDefaultIndents) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetBullets", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Mirrors GetBullets by value and adds bSetDefaultIndents, as SetNumbering does.
            bool retVal = this.ocx.SetBullets(nBullet, szFontFace, bSetDefaultIndents);
            return retVal;
        }

        /// <summary>
        /// Access GetListStyle
        /// </summary>
        public virtual bool GetListStyle(ref short pnAlign, ref short pnMinDist, ref int pnTextIndent, ref int pnListIndent) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetListStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The widths are mixed: alignment and minimum distance are shorts, and the two indents
            // are ints. Each ref variable must be declared with the matching type.
            bool retVal = this.ocx.GetListStyle(ref pnAlign, ref pnMinDist, ref pnTextIndent, ref pnListIndent);
            return retVal;
        }

        /// <summary>
        /// Access SetListStyle
        /// </summary>
        public virtual bool SetListStyle(short nAlign, short nMinDist, int nTextIndent, int nListIndent) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetListStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same four types in the same order as GetListStyle, now by value.
            bool retVal = this.ocx.SetListStyle(nAlign, nMinDist, nTextIndent, nListIndent);
            return retVal;
        }

        /// <summary>
        /// Access GetListFont
        /// </summary>
        public virtual bool GetListFont(ref string pszFace, ref short pnSize, ref int pcrColor, ref short pnBold, ref short pnItalic, ref short pnUnderline, ref short pnStrikeout) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetListFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Seven ref values: a string, a short size, an int colour and four short flags.
            // Because the flags are shorts rather than bools, bool variables cannot be passed for
            // them.
            bool retVal = this.ocx.GetListFont(ref pszFace, ref pnSize, ref pcrColor, ref pnBold, ref pnItalic, 
                ref pnUnderline, ref pnStrikeout);
            return retVal;
        }

        /// <summary>
        /// Access SetListFont
        /// </summary>
        public virtual bool SetListFont(string szFace, short nSize, int crColor, short nBold, short nItalic, short nUnderline, short nStrikeout) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetListFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same seven types and order as GetListFont, by value. Passing true for a flag will
            // not compile, because each flag is a short.
            bool retVal = this.ocx.SetListFont(szFace, nSize, crColor, nBold, nItalic, nUnderline, nStrikeout);
            return retVal;
        }

        /// <summary>
        /// Access GetAlignment
        /// </summary>
        public virtual bool GetAlignment(ref short pnAlign) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetAlignment", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // One short by ref, in the same type that SetAlignment takes.
            bool retVal = this.ocx.GetAlignment(ref pnAlign);
            return retVal;
        }

        /// <summary>
        /// Access SetAlignment
        /// </summary>
        public virtual bool SetAlignment(short nAlign) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetAlignment", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The single short goes through unchanged, with no range check at this layer.
            bool retVal = this.ocx.SetAlignment(nAlign);
            return retVal;
        }

        /// <summary>
        /// Access GetBorder
        /// </summary>
        public virtual bool GetBorder(short nBorderPos, ref short pnBorderStyle, ref short pnPenWidth, ref int plColor) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetBorder", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // nBorderPos goes in by value, while style, pen width and colour come back by ref.
            // SetBorder takes the same four values in the same order.
            bool retVal = this.ocx.GetBorder(nBorderPos, ref pnBorderStyle, ref pnPenWidth, ref plColor);
            return retVal;
        }

        /// <summary>
        /// Access GetColumnWidth
        /// </summary>
        public virtual bool GetColumnWidth(ref short pnColumnWidth) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetColumnWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The width arrives as a short by ref, the same type SetColumnWidth takes.
            bool retVal = this.ocx.GetColumnWidth(ref pnColumnWidth);
            return retVal;
        }

        /// <summary>
        /// Access GetTableCount
        /// </summary>
        public virtual short GetTableCount() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTableCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns a short directly instead of using a ref value and a bool, so a count above
            // 32767 cannot be represented in this return type.
            short retVal = this.ocx.GetTableCount();
            return retVal;
        }

        /// <summary>
        /// Access GetCurRowHeight
        /// </summary>
        public virtual bool GetCurRowHeight(ref short pnCurRowHeight) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCurRowHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // One short by ref; the method's bool result comes back separately.
            bool retVal = this.ocx.GetCurRowHeight(ref pnCurRowHeight);
            return retVal;
        }

        /// <summary>
        /// Access GetGap
        /// </summary>
        public virtual bool GetGap(ref short pnGap) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetGap", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same by-ref short pattern, matching the parameter type of SetGap.
            bool retVal = this.ocx.GetGap(ref pnGap);
            return retVal;
        }

        /// <summary>
        /// Access GetRange
        /// </summary>
        public virtual bool GetRange(ref short pnFirstRow, ref short pnLastRow, ref short pnFirstCol, ref short pnLastCol) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetRange", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Four shorts by ref, in the order first row, last row, first column, last column.
            // GetTableRange has exactly the same signature, so calling the wrong one still
            // compiles.
            bool retVal = this.ocx.GetRange(ref pnFirstRow, ref pnLastRow, ref pnFirstCol, ref pnLastCol);
            return retVal;
        }

        /// <summary>
        /// Access GetRowHeight
        /// </summary>
        public virtual bool GetRowHeight(ref short pnRowHeight) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetRowHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the height through a ref short. The height type is read by a separate call,
            // GetRowHeightType.
            bool retVal = this.ocx.GetRowHeight(ref pnRowHeight);
            return retVal;
        }

        /// <summary>
        /// Access GetRowHeightType
        /// </summary>
        public virtual bool GetRowHeightType(ref short pnRowHeightType) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetRowHeightType", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // A second, independent read; nothing here keeps it consistent with GetRowHeight,
            // since each forward reaches the control on its own.
            bool retVal = this.ocx.GetRowHeightType(ref pnRowHeightType);
            return retVal;
        }

        /// <summary>
        /// Access GetTableRange
        /// </summary>
        public virtual bool GetTableRange(ref short pnFirstRow, ref short pnLastRow, ref short pnFirstCol, ref short pnLastCol) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTableRange", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same parameter list as GetRange; only the name of the control call differs.
            bool retVal = this.ocx.GetTableRange(ref pnFirstRow, ref pnLastRow, ref pnFirstCol, ref pnLastCol);
            return retVal;
        }

        /// <summary>
        /// Access InsertTable
        /// </summary>
        public virtual bool InsertTable(short nRows, short nCols) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertTable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Rows and columns are shorts, passed by value without any check that they are
            // positive.
            bool retVal = this.ocx.InsertTable(nRows, nCols);
            return retVal;
        }

        /// <summary>
        /// Access TableInsertDlg
        /// </summary>
        public virtual void TableInsertDlg() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TableInsertDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // A void forward: success gives no result, and only exceptions reach the caller.
            this.ocx.TableInsertDlg();
        }

        /// <summary>
        /// Access InsertTableRow
        /// </summary>
        public virtual bool InsertTableRow() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertTableRow", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Passes no arguments and returns the control's bool.
            bool retVal = this.ocx.InsertTableRow();
            return retVal;
        }

        /// <summary>
        /// Access IsCellActive
        /// </summary>
        public virtual bool IsCellActive() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsCellActive", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes no arguments, and the bool is passed through from the control unchanged.
            bool retVal = this.ocx.IsCellActive();
            return retVal;
        }

        /// <summary>
        /// Access IsTableActive
        /// </summary>
        public virtual bool IsTableActive() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsTableActive", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same pattern as IsCellActive.
            bool retVal = this.ocx.IsTableActive();
            return retVal;
        }

        /// <summary>
        /// Access IsTableSelected
        /// </summary>
        public virtual bool IsTableSelected() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsTableSelected", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same pattern again; each of these checks is a separate call to the control.
            bool retVal = this.ocx.IsTableSelected();
            return retVal;
        }

        /// <summary>
        /// Access LinkCells
        /// </summary>
        public virtual bool LinkCells() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LinkCells", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwards with no arguments, so nothing at this layer chooses which cells are
            // affected.
            bool retVal = this.ocx.LinkCells();
            return retVal;
        }

        /// <summary>
        /// Access SelectTableCell
        /// </summary>
        public virtual bool SelectTableCell() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectTableCell", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwards with no arguments and returns the control's bool, like the other selection
            // calls.
            bool retVal = this.ocx.SelectTableCell();
            return retVal;
        }

        /// <summary>
        /// Access SelectTableRow
        /// </summary>
        public virtual bool SelectTableRow() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectTableRow", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same no-argument forward as SelectTableCell.
            bool retVal = this.ocx.SelectTableRow();
            return retVal;
        }

        /// <summary>
        /// Access SelectTable
        /// </summary>
        public virtual bool SelectTable() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectTable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same no-argument forward; the bool comes straight from the control.
            bool retVal = this.ocx.SelectTable();
            return retVal;
        }

        /// <summary>
        /// Access SetBorder
        /// </summary>
        public virtual bool SetBorder(short nBorderPos, short nBorderStyle, short nPenWidth, int lColor) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetBorder", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Order is position, style, pen width, colour, matching GetBorder. Three shorts
            // precede an int, so adjacent short arguments can be swapped without a compile error.
            bool retVal = this.ocx.SetBorder(nBorderPos, nBorderStyle, nPenWidth, lColor);
            return retVal;
        }

        /// <summary>
        /// Access SetColumnWidth
        /// </summary>
        public virtual bool SetColumnWidth(short nWidth) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetColumnWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The width must fit in a short; an int above 32767 has to be cast and wraps.
            bool retVal = this.ocx.SetColumnWidth(nWidth);
            return retVal;
        }

        /// <summary>
        /// Access SetGap
        /// </summary>
        public virtual bool SetGap(short nGap) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetGap", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The gap must fit in a short; the value is forwarded as given.
            bool retVal = this.ocx.SetGap(nGap);
            return retVal;
        }

        /// <summary>
        /// Access SetRowHeight
        /// </summary>
        public virtual bool SetRowHeight(short nRowHeightType, short nRowHeight) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetRowHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The type comes before the height, and both are shorts, so reversing them still
            // compiles.
            bool retVal = this.ocx.SetRowHeight(nRowHeightType, nRowHeight);
            return retVal;
        }

        /// <summary>
        /// Access SplitCells
        /// </summary>
        public virtual bool SplitCells(short nCells) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SplitCells", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // nCells is a short forwarded without a range check.
            bool retVal = this.ocx.SplitCells(nCells);
            return retVal;
        }

        /// <summary>
        /// Access SplitCellsDlg
        /// </summary>
        public virtual bool SplitCellsDlg() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SplitCellsDlg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwards with no arguments; the control's bool is the only result.
            bool retVal = this.ocx.SplitCellsDlg();
            return retVal;
        }

        /// <summary>
        /// Access SetCell3D
        /// </summary>
        public virtual bool SetCell3D(short nCell3D) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCell3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes the same short type that GetCell3D writes by ref.
            bool retVal = this.ocx.SetCell3D(nCell3D);
            return retVal;
        }

        /// <summary>
        /// Access GetCell3D
        /// </summary>
        public virtual bool GetCell3D(ref short pnCell3D) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCell3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // One short by ref, alongside the returned bool.
            bool retVal = this.ocx.GetCell3D(ref pnCell3D);
            return retVal;
        }

        /// <summary>
        /// Access SetCellShading
        /// </summary>
        public virtual bool SetCellShading(short nShading, int lForeColor, int lBackColor) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCellShading", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same short, int, int order as GetCellShading's ref values, now by value.
            bool retVal = this.ocx.SetCellShading(nShading, lForeColor, lBackColor);
            return retVal;
        }

        /// <summary>
        /// Access IsPercentThumb
        /// </summary>
        public virtual bool IsPercentThumb() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsPercentThumb", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Passes no arguments and returns the control's bool.
            bool retVal = this.ocx.IsPercentThumb();
            return retVal;
        }

        /// <summary>
        /// Access GetActiveStatusBar
        /// </summary>
        public virtual int GetActiveStatusBar() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetActiveStatusBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns an int directly rather than a bool, passed on unchanged.
            int retVal = this.ocx.GetActiveStatusBar();
            return retVal;
        }

        /// <summary>
        /// Access CanInsertHyperLink
        /// </summary>
        public virtual bool CanInsertHyperLink() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanInsertHyperLink", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes no arguments; the bool is the control's own answer, passed on unchanged.
            bool retVal = this.ocx.CanInsertHyperLink();
            return retVal;
        }

        /// <summary>
        /// Access InsertHyperLink
        /// </summary>
        public virtual short InsertHyperLink() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertHyperLink", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns a short, the same type as the nHypID parameter of GetHyperLinkData and
            // SetHyperLinkData, so the value can be passed to them without a cast.
            short retVal = this.ocx.InsertHyperLink();
            return retVal;
        }

        /// <summary>
        /// Access GetHyperLinkData
        /// </summary>
        public virtual bool GetHyperLinkData(short nHypID, ref string pbstrData1, ref int plData2, ref int plData3) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetHyperLinkData", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // nHypID goes in by value; the string and two ints come back by ref, in the same order
            // and types that SetHyperLinkData takes.
            bool retVal = this.ocx.GetHyperLinkData(nHypID, ref pbstrData1, ref plData2, ref plData3);
            return retVal;
        }

        /// <summary>
        /// Access SetHyperLinkData
        /// </summary>
        public virtual bool SetHyperLinkData(short nHypID, string lpData1, int lData2, int lData3) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetHyperLinkData", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes the same identifier type and the same three data values, now by value, so data
            // read by GetHyperLinkData can be written straight back.
            bool retVal = this.ocx.SetHyperLinkData(nHypID, lpData1, lData2, lData3);
            return retVal;
        }

        /// <summary>
        /// Access RemoveHyperLink
        /// </summary>
        public virtual bool RemoveHyperLink() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RemoveHyperLink", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Takes no identifier, so nothing at this layer chooses which hyperlink is affected.
            bool retVal = this.ocx.RemoveHyperLink();
            return retVal;
        }

        /// <summary>
        /// Access GetHyperLinkID
        /// </summary>
        public virtual short GetHyperLinkID() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetHyperLinkID", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns a short, the same type GetHyperLinkData and SetHyperLinkData take as nHypID.
            short retVal = this.ocx.GetHyperLinkID();
            return retVal;
        }

        /// <summary>
        /// Access CanInsertBookMark
        /// </summary>
        public virtual bool CanInsertBookMark() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanInsertBookMark", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the control's bool unchanged. Nothing here makes InsertBookMark depend on
            // it; any such check is the caller's job.
            bool retVal = this.ocx.CanInsertBookMark();
            return retVal;
        }

        /// <summary>
        /// Access InsertBookMark
        /// </summary>
        public virtual short InsertBookMark() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertBookMark", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns a short, passed on directly from the control.
            short retVal = this.ocx.InsertBookMark();
            return retVal;
        }

        /// <summary>
        /// Access CanRemoveBookMark
        /// </summary>
        public virtual bool CanRemoveBookMark() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanRemoveBookMark", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // A plain bool forward; like CanInsertBookMark, it does not gate the matching call.
            bool retVal = this.ocx.CanRemoveBookMark();
            return retVal;
        }

        /// <summary>
        /// Access RemoveBookMark
        /// </summary>
        public virtual void RemoveBookMark() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RemoveBookMark", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // A void forward, like AboutBox: only an exception from the guard or from inside the
            // call shows a problem.
            this.ocx.RemoveBookMark();
        }
    }
}
#pragma warning restore 1591
