namespace ImageGear.Formats.Office.Wordprocessing
{
    #region Using Directives

    using System;
    using System.Windows;
    using System.Collections.Generic;
    using DocumentFormat.OpenXml.Wordprocessing;

    #endregion // Using Directives.

    internal class NPC : ICloneable
    {
        #region Constants

        private const string BorderKey = "tcBorder";

        #endregion // Constants.

        #region Private Members

        /// <summary>
        /// The inside edges have no property. Only I, J and N write them, and L is the only place
        /// that moves them onto an outer edge.
        /// </summary>
        private CSC insideHorizontal;
        private CSC insideVertical;
        private CSC left;
        private CSC top;
        private CSC right;
        private CSC bottom;

        #endregion // Private Members.

        #region Constructors

        public NPC()
        {
        }

        #endregion // Constructors.

        #region Public Properties

        public CSC Left
        {
            get
            {
                return left;
            }
            set
            {
                left = value;
            }
        }

        public CSC Top
        {
            get
            {
                return top;
            }
            set
            {
                top = value;
            }
        }

        public CSC Right
        {
            get
            {
                return right;
            }
            set
            {
                right = value;
            }
        }

        public CSC Bottom
        {
            get
            {
                return bottom;
            }
            set
            {
                bottom = value;
            }
        }

        #endregion // Public Properties.

        #region Public Methods

        /// <summary>
        /// Edges missing from borders stay null on the new instance. Left, top, right, bottom and
        /// the inside edges are read first. Start and end are read afterwards, so when both forms
        /// are present, start and end overwrite Left and Right.
        /// </summary>
        public static void I(TableCellBorders borders, NVC style, FlowDirection flowDirection, ONC context)
        {
            NPC cellBorder = new NPC();

            if (borders.LeftBorder != null)
            {
                cellBorder.Left = CSC.O((BorderType)borders.LeftBorder, context);
            }
            if (borders.TopBorder != null)
            {
                cellBorder.Top = CSC.O((BorderType)borders.TopBorder, context);
            }
            if (borders.RightBorder != null)
            {
                cellBorder.Right = CSC.O((BorderType)borders.RightBorder, context);
            }
            if (borders.BottomBorder != null)
            {
                cellBorder.Bottom = CSC.O((BorderType)borders.BottomBorder, context);
            }
            if (borders.InsideHorizontalBorder != null)
            {
                cellBorder.insideHorizontal = CSC.O((BorderType)borders.InsideHorizontalBorder, context);
            }
            if (borders.InsideVerticalBorder != null)
            {
                cellBorder.insideVertical = CSC.O((BorderType)borders.InsideVerticalBorder, context);
            }

            if (borders.StartBorder != null)
            {
                // Start maps to Left only for LeftToRight, and any other direction maps it to
                // Right; end maps the other way round. For RightToLeft, a start edge becomes Right
                // and an end edge becomes Left.
                if (flowDirection == FlowDirection.LeftToRight)
                {
                    cellBorder.Left = CSC.O((BorderType)borders.StartBorder, context);
                }
                else
                {
                    cellBorder.Right = CSC.O((BorderType)borders.StartBorder, context);
                }
            }

            if (borders.EndBorder != null)
            {
                if (flowDirection == FlowDirection.LeftToRight)
                {
                    cellBorder.Right = CSC.O((BorderType)borders.EndBorder, context);
                }
                else
                {
                    cellBorder.Left = CSC.O((BorderType)borders.EndBorder, context);
                }
            }

            // If there is already a border setter present, merge with it instead of replacing it.
            RSC existing = style.X(CYC.R);
            if (existing == null)
            {
                style.Setters.Add(RSC.F(CYC.R, cellBorder));
            }
            else
            {
                // The merged value is written into the existing setter instead of adding a second
                // one, so style keeps a single setter for CYC.R. In the call to J, existing goes
                // first and the new cell border goes second.
                existing.Value = J(existing, RSC.F(CYC.R, cellBorder)).Value;
            }
        } // NPC.I().

        public static RSC J(RSC first, RSC second)
        {
            NPC firstBorder = first.Value as NPC;
            if (firstBorder == null)
            {
                return second.G();
            }
            NPC secondBorder = second.Value as NPC;
            if (secondBorder == null)
            {
                return first.G();
            }

            NPC merged = new NPC();
            merged.Left = CSC.R(firstBorder.Left, secondBorder.Left);
            merged.Top = CSC.R(firstBorder.Top, secondBorder.Top);
            merged.Right = CSC.R(firstBorder.Right, secondBorder.Right);
            merged.Bottom = CSC.R(firstBorder.Bottom, secondBorder.Bottom);
            merged.insideHorizontal = CSC.R(firstBorder.insideHorizontal, secondBorder.insideHorizontal);
            merged.insideVertical = CSC.R(firstBorder.insideVertical, secondBorder.insideVertical);

            return RSC.F(CYC.R, merged);
        } // NPC.J().

        /// <summary>
        /// With a null border, each of the four outer edges is still passed to CSC.P, with a null
        /// value and null neighbour arguments. Otherwise each edge is passed together with up to
        /// two neighbouring edges: left with the possibly borrowed top and the bottom, top with
        /// left and right, right with only the bottom, and bottom with none.
        /// </summary>
        public static void K(NPC border, CYC cell, NPD target, List<SMC> elements)
        {
            if (border == null)
            {
                CSC.P(null, IGBorderEdgeType.Left, cell.BindingElement, null, target, JZC.B(6659), elements, null, null);
                CSC.P(null, IGBorderEdgeType.Top, cell.BindingElement, null, target, JZC.B(6659), elements, null, null);
                CSC.P(null, IGBorderEdgeType.Right, cell.BindingElement, null, target, JZC.B(6659), elements, null, null);
                CSC.P(null, IGBorderEdgeType.Bottom, cell.BindingElement, null, target, JZC.B(6659), elements, null, null);
                return;
            }

            // Without a top border, the bottom border of the cell above is used.
            CSC topBorder = border.Top;
            if (topBorder == null)
            {
                // The borrowed value comes from the cell at position cell.OH in the previous row.
                // It is taken only when that cell has a border whose bottom gives false from
                // CSC.N; otherwise topBorder stays null.
                if (cell.Parent.Previous != null)
                {
                    LNC previousRow = cell.Parent.Previous as LNC;
                    CYC previousCell = previousRow.QF(cell.OH);
                    if (previousCell != null && previousCell.Border != null)
                    {
                        if (!CSC.N(previousCell.Border.Bottom))
                        {
                            topBorder = previousCell.Border.Bottom;
                        }
                    }
                }
            }
            CSC.P(border.Left, IGBorderEdgeType.Left, cell.BindingElement, null, target, JZC.B(6659), elements, topBorder, border.Bottom);
            CSC.P(border.Top, IGBorderEdgeType.Top, cell.BindingElement, null, target, JZC.B(6659), elements, border.Left, border.Right);
            CSC.P(border.Right, IGBorderEdgeType.Right, cell.BindingElement, null, target, JZC.B(6659), elements, null, border.Bottom);
            CSC.P(border.Bottom, IGBorderEdgeType.Bottom, cell.BindingElement, null, target, JZC.B(6659), elements, null, null);
        } // NPC.K().

        /// <summary>
        /// Only the named edge changes. Left and Right take insideVertical, and Top and Bottom take
        /// insideHorizontal, but only when CSC.N returns false for that inside value. Otherwise the
        /// outer edge is left as it was, and edge values outside the four cases do nothing.
        /// </summary>
        public void L(IGBorderEdgeType edge)
        {
            switch (edge)
            {
                case IGBorderEdgeType.Left:
                    if (!CSC.N(insideVertical))
                    {
                        Left = insideVertical;
                    }
                    break;
                case IGBorderEdgeType.Top:
                    if (!CSC.N(insideHorizontal))
                    {
                        Top = insideHorizontal;
                    }
                    break;
                case IGBorderEdgeType.Right:
                    if (!CSC.N(insideVertical))
                    {
                        Right = insideVertical;
                    }
                    break;
                case IGBorderEdgeType.Bottom:
                    if (!CSC.N(insideHorizontal))
                    {
                        Bottom = insideHorizontal;
                    }
                    break;
            } //switch.
        } // NPC.L().

        /// <summary>
        /// Clears one opposite pair of outer edges: left and right when clearLeftAndRight is true,
        /// otherwise top and bottom. The inside edges are never touched.
        /// </summary>
        public void M(Boolean clearLeftAndRight)
        {
            if (clearLeftAndRight)
            {
                Left = null;
                Right = null;
            }
            else
            {
                Top = null;
                Bottom = null;
            }
        } // NPC.M().

        /// <summary>
        /// The copy receives the same CSC references as the source for all six edges. Replacing an
        /// edge on one instance later does not affect the other, but the CSC objects themselves are
        /// shared.
        /// </summary>
        public NPC N()
        {
            NPC clone = new NPC();
            clone.Left = Left;
            clone.Top = Top;
            clone.Right = Right;
            clone.Bottom = Bottom;
            clone.insideHorizontal = insideHorizontal;
            clone.insideVertical = insideVertical;
            return clone;
        } // NPC.N().

        /// <summary>
        /// Routes the untyped ICloneable copy to N, so both produce the same shallow copy.
        /// </summary>
        object ICloneable.Clone()
        {
            return this.N();
        } // ICloneable.Clone().

        #endregion // Public Methods.

    } // class NPC : ICloneable.

} // namespace ImageGear.Formats.Office.Wordprocessing.
