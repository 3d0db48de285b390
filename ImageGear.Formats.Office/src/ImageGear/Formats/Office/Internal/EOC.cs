/*
 * Holds the six edges of a cell border (left, top, right, bottom and the two diagonals) as KNC
 * values taken from an OpenXML Border. AddToStyle builds an instance and appends it to a sheet
 * style's Setters, swapping the left and right sources when the document is right-to-left. Render
 * passes each edge to KNC.W together with neighbouring edges of the same cell, of prevCell and of
 * prevRow, all under a cache key built from the style ID. ResetEdge and ResetEdges replace flagged
 * straight edges, Inflate grows an NPD by the edges' N values, and Copy or Clone duplicate every
 * non-null edge. FOC exposes a fixed key that starts with the same "cBdr" prefix.
 */
using DocumentFormat.OpenXml.Spreadsheet;
using ImageGear.Formats.Office.Spreadsheets;
using IGBorderEdgeType = ImageGear.Formats.Office.Spreadsheets.IGBorderEdgeType;
using System;
using System.Collections.Generic;

namespace ImageGear.Formats.Office.Internal {
    internal class EOC : ICloneable {
        /// <summary>
        /// Appended to the style ID in Render, so a style with ID "s3" gets the key "s3cBdr";
        /// FOC.ThickBorderKey begins with the same text.
        /// </summary>
        private const string CachePrefix = "cBdr";
        /// <summary>
        /// Source Border the edges were read from; its setter is private, and Copy passes this same
        /// reference to the new instance rather than building a new Border.
        /// </summary>
        private Border openXmlBorder;
        private KNC left;
        private KNC top;
        private KNC right;
        private KNC bottom;
        private KNC diagonalDown;
        private KNC diagonalUp;

        /// <summary>
        /// Private, so every instance comes from AddToStyle or Copy; any edge may be null, and
        /// Inflate, Copy and ResetEdge check for null before touching one.
        /// </summary>
        private EOC(Border frame, KNC left, KNC top, KNC right, KNC bottom, KNC diagonalDown, KNC diagonalUp) {
            this.OpenXmlBorder = frame;
            this.Left = left;
            this.Top = top;
            this.Right = right;
            this.Bottom = bottom;
            this.DiagonalDown = diagonalDown;
            this.DiagonalUp = diagonalUp;
        }

        public Border OpenXmlBorder {
            get {
                return this.openXmlBorder;
            }
            private set {
                this.openXmlBorder = value;
            }
        }

        /// <summary>
        /// Gets or sets <see cref="KNC"/> that represents a border at the left side.
        /// </summary>
        public KNC Left {
            get {
                return this.left;
            }
            set {
                this.left = value;
            }
        }

        /// <summary>
        /// Gets or sets <see cref="KNC"/> that represents a border at the top side.
        /// </summary>
        public KNC Top {
            get {
                return this.top;
            }
            set {
                this.top = value;
            }
        }

        /// <summary>
        /// Gets or sets <see cref="KNC"/> that represents a border at the right side.
        /// </summary>
        public KNC Right {
            get {
                return this.right;
            }
            set {
                this.right = value;
            }
        }

        /// <summary>
        /// Gets or sets <see cref="KNC"/> that represents a border at the bottom side.
        /// </summary>
        public KNC Bottom {
            get {
                return this.bottom;
            }
            set {
                this.bottom = value;
            }
        }

        /// <summary>
        /// Gets or sets <see cref="KNC"/> that represents a down-to-right diagonal border.
        /// </summary>
        public KNC DiagonalDown {
            get {
                return this.diagonalDown;
            }
            set {
                this.diagonalDown = value;
            }
        }

        /// <summary>
        /// Gets or sets <see cref="KNC"/> that represents an up-to-right diagonal border.
        /// </summary>
        public KNC DiagonalUp {
            get {
                return this.diagonalUp;
            }
            set {
                this.diagonalUp = value;
            }
        }

        /// <summary>
        /// Only the four straight edges are passed on; DiagonalDown and DiagonalUp are never reset
        /// here.
        /// </summary>
        public static void ResetEdges(EOC obj) {
            if (obj == null) {
                return;
            }
            EOC.ResetEdge(obj, IGBorderEdgeType.Left);
            EOC.ResetEdge(obj, IGBorderEdgeType.Top);
            EOC.ResetEdge(obj, IGBorderEdgeType.Right);
            EOC.ResetEdge(obj, IGBorderEdgeType.Bottom);
        }

        public static void ResetEdge(EOC obj, IGBorderEdgeType borderEdge) {
            if (obj == null) {
                return;
            }
            // An edge is replaced by KNC.V() only when it exists and its Q flag is true; a null
            // edge stays null, and the diagonal edge types fall to the default branch and change
            // nothing.
            switch (borderEdge) {
                case IGBorderEdgeType.Left:
                    if (obj.Left != null && obj.Left.Q) {
                        obj.Left = KNC.V();
                    }
                    break;
                case IGBorderEdgeType.Top:
                    if (obj.Top != null && obj.Top.Q) {
                        obj.Top = KNC.V();
                    }
                    break;
                case IGBorderEdgeType.Right:
                    if (obj.Right != null && obj.Right.Q) {
                        obj.Right = KNC.V();
                    }
                    break;
                case IGBorderEdgeType.Bottom:
                    if (obj.Bottom != null && obj.Bottom.Q) {
                        obj.Bottom = KNC.V();
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// border must be non-null because every side is read from it; excelDocument.Settings is
        /// read only when a left or right border is present.
        /// </summary>
        public static void AddToStyle(Border border, AXC sheetStyle, XVC excelDocument, ZWC processor) {
            EOC accumulator = new EOC(border, null, null, null, null, null, null);

            // Under RightToLeft the source left border fills Right and the source right border
            // fills Left, so the two sides are mirrored; top and bottom are never swapped.
            if (border.LeftBorder != null) {
                if (excelDocument.Settings.RightToLeft) {
                    accumulator.Right = KNC.V(border.LeftBorder, processor);
                }
                else {
                    accumulator.Left = KNC.V(border.LeftBorder, processor);
                }
            }
            if (border.TopBorder != null) {
                accumulator.Top = KNC.V(border.TopBorder, processor);
            }
            if (border.RightBorder != null) {
                if (excelDocument.Settings.RightToLeft) {
                    accumulator.Left = KNC.V(border.RightBorder, processor);
                }
                else {
                    accumulator.Right = KNC.V(border.RightBorder, processor);
                }
            }
            if (border.BottomBorder != null) {
                accumulator.Bottom = KNC.V(border.BottomBorder, processor);
            }
            // Both diagonals are built from the single DiagonalBorder element, and each is set
            // only when its own flag is present and true; otherwise it stays null.
            if (border.DiagonalDown != null && border.DiagonalDown.HasValue && border.DiagonalDown.Value) {
                accumulator.DiagonalDown = KNC.V(border.DiagonalBorder, processor);
            }
            if (border.DiagonalUp != null && border.DiagonalUp.HasValue && border.DiagonalUp.Value) {
                accumulator.DiagonalUp = KNC.V(border.DiagonalBorder, processor);
            }

            // The finished accumulator is wrapped by INC.G under ITC.FB and appended to the sheet
            // style's Setters, so several borders added to one style add several setters.
            sheetStyle.Setters.Add(INC.G(ITC.FB, accumulator));
        }

        public static void Render(EOC obj, ITC style, NPD location, List<LMC> owner, EOC prevCell, EOC prevRow) {
            // The key is built before the null check, so style must be non-null even when obj is
            // null.
            String caching = style.ID + CachePrefix;

            if (obj == null) {
                return;
            }
            // The left edge is passed its own cell's top and bottom plus prevCell's top and right;
            // when prevCell is null those two arguments are null.
            KNC.W(obj.Left, IGBorderEdgeType.Left, style.BindingElement, null, location, caching, owner, obj.Top, obj.Bottom, (prevCell == null) ? null : prevCell.Top, (prevCell == null) ? null : prevCell.Right);
            KNC.W(obj.Top, IGBorderEdgeType.Top, style.BindingElement, null, location, caching, owner, obj.Left, obj.Right, null, null);
            // The right edge is passed its own top and bottom plus prevRow's top and left, each
            // null when prevRow is null.
            KNC.W(obj.Right, IGBorderEdgeType.Right, style.BindingElement, null, location, caching, owner, obj.Top, obj.Bottom, (prevRow == null) ? null : prevRow.Top, (prevRow == null) ? null : prevRow.Left);
            // Top, bottom and both diagonals get only this cell's left and right or top and
            // bottom, never edges from another cell.
            KNC.W(obj.Bottom, IGBorderEdgeType.Bottom, style.BindingElement, null, location, caching, owner, obj.Left, obj.Right, null, null);
            KNC.W(obj.DiagonalDown, IGBorderEdgeType.DiagonalDown, style.BindingElement, null, location, caching, owner, obj.Left, obj.Right, null, null);
            KNC.W(obj.DiagonalUp, IGBorderEdgeType.DiagonalUp, style.BindingElement, null, location, caching, owner, obj.Left, obj.Right, null, null);
        }

        public void Inflate(NPD location) {
            if (Left != null) {
                location.F -= Left.N;
                location.H += Left.N;
            }
            if (Top != null) {
                location.G -= Top.N;
                location.I += Top.N;
            }
            if (Right != null) {
                location.H += Right.N;
            }
            if (Bottom != null) {
                location.I += Bottom.N;
            }
        }

        /// <summary>
        /// Each non-null edge is duplicated through KNC.Y and null edges stay null, so changing an
        /// edge property on the copy does not replace that edge on the original.
        /// </summary>
        public EOC Copy() {
            KNC newLeft = (Left == null) ? (null) : (Left.Y());
            KNC newTop = (Top == null) ? (null) : (Top.Y());
            KNC newRight = (Right == null) ? (null) : (Right.Y());
            KNC newBottom = (Bottom == null) ? (null) : (Bottom.Y());
            KNC newDiagonalDown = (DiagonalDown == null) ? (null) : (DiagonalDown.Y());
            KNC newDiagonalUp = (DiagonalUp == null) ? (null) : (DiagonalUp.Y());

            return new EOC(OpenXmlBorder, newLeft, newTop, newRight, newBottom, newDiagonalDown, newDiagonalUp);
        }

        /// <summary>
        /// Explicit interface implementation; callers holding an EOC use Copy to get a typed
        /// result.
        /// </summary>
        object ICloneable.Clone() {
            return Copy();
        }
    }

    internal static class FOC {
        /// <summary>
        /// Returns a new reference to the same fixed string on every call; it shares the "cBdr"
        /// prefix used for per-style cache keys in Render.
        /// </summary>
        public static String ThickBorderKey {
            get {
                return "cBdrThick";
            }
        }
    }
}
