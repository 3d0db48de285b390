/*
 * Holds the edge-by-edge border settings of a spreadsheet cell border and moves them between the
 * Open XML model, style setters, layout boxes and drawn elements. J reads the four edges of an
 * Open XML Border into a new instance and registers it on a style through a setter. K later emits
 * each edge for a laid-out cell, together with the two adjoining edges. L resolves two overlapping
 * border sets edge by edge, N enlarges a box by the edge values, and O and Clone produce copies
 * with duplicated edges.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using DocumentFormat.OpenXml.Spreadsheet;

namespace A
{
    internal class IOC : ICloneable
    {
        private const string ElementName = "pBdr";

        /// <summary>
        /// Source Open XML border; passed on by reference to merged results and copies, never
        /// duplicated.
        /// </summary>
        private DocumentFormat.OpenXml.Spreadsheet.Border openXmlBorder;
        private KNC left;
        private KNC top;
        private KNC right;
        private KNC bottom;
        /// <summary>
        /// Between and Bar are set only through the constructor or their setters; J leaves them
        /// null and L drops them.
        /// </summary>
        private KNC between;
        private KNC bar;

        /// <summary>
        /// Private, so instances come from J, L and O; any edge may be null, meaning no border on
        /// that side.
        /// </summary>
        private IOC(DocumentFormat.OpenXml.Spreadsheet.Border border, KNC leftEdge, KNC topEdge, KNC rightEdge, KNC bottomEdge, KNC betweenEdge, KNC barEdge)
        {
            OpenXmlBorder = border;
            Left = leftEdge;
            Top = topEdge;
            Right = rightEdge;
            Bottom = bottomEdge;
            Between = betweenEdge;
            Bar = barEdge;
        }

        public DocumentFormat.OpenXml.Spreadsheet.Border OpenXmlBorder
        {
            get { return openXmlBorder; }
            private set { openXmlBorder = value; }
        }

        public KNC Left
        {
            get { return left; }
            set { left = value; }
        }

        public KNC Top
        {
            get { return top; }
            set { top = value; }
        }

        public KNC Right
        {
            get { return right; }
            set { right = value; }
        }

        public KNC Bottom
        {
            get { return bottom; }
            set { bottom = value; }
        }

        public KNC Between
        {
            get { return between; }
            set { between = value; }
        }

        public KNC Bar
        {
            get { return bar; }
            set { bar = value; }
        }

        /// <summary>
        /// Each edge present on the Open XML Border is converted with KNC.V and absent edges stay
        /// null; the finished set is appended to the style's setters under LTC.FB rather than
        /// returned.
        /// </summary>
        public static void J(DocumentFormat.OpenXml.Spreadsheet.Border border, AXC style, ZWC context)
        {
            IOC borders = new IOC(border, null, null, null, null, null, null);

            if (border.LeftBorder != null)
            {
                borders.Left = KNC.V(border.LeftBorder, context);
            }

            if (border.TopBorder != null)
            {
                borders.Top = KNC.V(border.TopBorder, context);
            }

            if (border.RightBorder != null)
            {
                borders.Right = KNC.V(border.RightBorder, context);
            }

            if (border.BottomBorder != null)
            {
                borders.Bottom = KNC.V(border.BottomBorder, context);
            }

            style.Setters.Add(INC.G(LTC.FB, borders));
        }

        /// <summary>
        /// Emits the edges in the order left, top, right, bottom through KNC.W. Each call gets the
        /// cell's binding element, the first inline's binding element, the layout box and an id
        /// made of the cell ID plus "_cell". Left and right receive top and bottom as neighbours;
        /// top and bottom receive left and right.
        /// </summary>
        public static void K(IOC borders, LTC cell, NPD box, List<LMC> elements)
        {
            // A cell with no inlines passes null as the first inline; both values are computed
            // before the null check but are unused when borders is null.
            var firstInline = cell.Inlines.Count > 0 ? cell.Inlines[0].BindingElement : null;
            var cellId = cell.ID + "_cell";

            if (borders == null)
            {
                return;
            }

            KNC.W(borders.Left, ImageGear.Formats.Office.Spreadsheets.IGBorderEdgeType.Left, cell.BindingElement, firstInline, box, cellId, elements, borders.Top, borders.Bottom, null, null);
            KNC.W(borders.Top, ImageGear.Formats.Office.Spreadsheets.IGBorderEdgeType.Top, cell.BindingElement, firstInline, box, cellId, elements, borders.Left, borders.Right, null, null);
            KNC.W(borders.Right, ImageGear.Formats.Office.Spreadsheets.IGBorderEdgeType.Right, cell.BindingElement, firstInline, box, cellId, elements, borders.Top, borders.Bottom, null, null);
            KNC.W(borders.Bottom, ImageGear.Formats.Office.Spreadsheets.IGBorderEdgeType.Bottom, cell.BindingElement, firstInline, box, cellId, elements, borders.Left, borders.Right, null, null);
        }

        /// <summary>
        /// Builds a new set whose OpenXmlBorder comes from second. For each edge, a side missing on
        /// one set takes the other. When exactly one edge has Q set, the one without Q wins. When
        /// neither has Q, the larger L wins. When both have Q, second wins.
        /// </summary>
        public static IOC L(IOC first, IOC second)
        {
            KNC mergedLeft = null;
            KNC mergedTop = null;
            KNC mergedRight = null;
            KNC mergedBottom = null;

            // A null first returns second unchanged; a null second returns null even when first
            // has edges.
            if (first == null || second == null)
            {
                return second;
            }

            if (first.Left != null)
            {
                if(second.Left != null)
                {
                    if (!first.Left.Q && second.Left.Q)
                    {
                        mergedLeft = first.Left;
                    }
                    else if (first.Left.Q && !second.Left.Q)
                    {
                        mergedLeft = second.Left;
                    }
                    else if (!first.Left.Q && !second.Left.Q)
                    {
                        // Ties go to second. Example: first.Left.L = 3 and second.Left.L = 2 keep
                        // first.Left; 2 against 2 keeps second.Left.
                        mergedLeft = first.Left.L > second.Left.L ? first.Left : second.Left;
                    }
                    else
                    {
                        mergedLeft = second.Left;
                    }
                }
                else if(second.Left == null)
                {
                    mergedLeft = first.Left;
                }                
            }
            else if(second.Left != null)
            {
                mergedLeft = second.Left;
            }

            if (first.Top != null)
            {
                if (second.Top != null)
                {
                    if (!first.Top.Q && second.Top.Q)
                    {
                        mergedTop = first.Top;
                    }
                    else if (first.Top.Q && !second.Top.Q)
                    {
                        mergedTop = second.Top;
                    }
                    else if (!first.Top.Q && !second.Top.Q)
                    {
                        mergedTop = first.Top.L > second.Top.L ? first.Top : second.Top;
                    }
                    else
                    {
                        mergedTop = second.Top;
                    }
                }
                else if (second.Top == null)
                {
                    mergedTop = first.Top;
                }
            }
            else if (second.Top != null)
            {
                mergedTop = second.Top;
            }

            if (first.Right != null)
            {
                if (second.Right != null)
                {
                    if (!first.Right.Q && second.Right.Q)
                    {
                        mergedRight = first.Right;
                    }
                    else if (first.Right.Q && !second.Right.Q)
                    {
                        mergedRight = second.Right;
                    }
                    else if (!first.Right.Q && !second.Right.Q)
                    {
                        mergedRight = first.Right.L > second.Right.L ? first.Right : second.Right;
                    }
                    else
                    {
                        mergedRight = second.Right;
                    }
                }
                else if (second.Right == null)
                {
                    mergedRight = first.Right;
                }
            }
            else if (second.Right != null)
            {
                mergedRight = second.Right;
            }

            if (first.Bottom != null)
            {
                if (second.Bottom != null)
                {
                    if (!first.Bottom.Q && second.Bottom.Q)
                    {
                        mergedBottom = first.Bottom;
                    }
                    else if (first.Bottom.Q && !second.Bottom.Q)
                    {
                        mergedBottom = second.Bottom;
                    }
                    else if (!first.Bottom.Q && !second.Bottom.Q)
                    {
                        mergedBottom = first.Bottom.L > second.Bottom.L ? first.Bottom : second.Bottom;
                    }
                    else
                    {
                        mergedBottom = second.Bottom;
                    }
                }
                else if (second.Bottom == null)
                {
                    mergedBottom = first.Bottom;
                }
            }
            else if (second.Bottom != null)
            {
                mergedBottom = second.Bottom;
            }

            // Between and Bar are not merged and come out null.
            var result = new IOC(second.OpenXmlBorder, mergedLeft, mergedTop, mergedRight, mergedBottom, null, null);

            return result;
        }

        /// <summary>
        /// Reports only whether both sets exist; the edges themselves are not compared.
        /// </summary>
        public static bool M(IOC first, IOC second)
        {
            if (first == null || second == null)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Grows box in place. Left and top move the origin back by their N and add the same amount
        /// to width and height, so the far sides stay put. Right and bottom only add to the extent.
        /// Example: F = 10, H = 100, Left.N = 2, Right.N = 3 gives F = 8, H = 105.
        /// </summary>
        public void N(NPD box)
        {
            if (Left != null)
            {
                box.F -= Left.N;
                box.H += Left.N;
            }
            if (Top != null)
            {
                box.G -= Top.N;
                box.I += Top.N;
            }
            if (Right != null)
            {
                box.H += Right.N;
            }
            if (Bottom != null)
            {
                box.I += Bottom.N;
            }
        }

        /// <summary>
        /// Each non-null edge of all six is duplicated through KNC.Y, so edits to the copy's edges
        /// do not reach this instance; null edges stay null.
        /// </summary>
        public IOC O()
        {
            KNC leftCopy = Left != null ? Left.Y() : null;
            KNC topCopy = Top != null ? Top.Y() : null;
            KNC rightCopy = Right != null ? Right.Y() : null;
            KNC bottomCopy = Bottom != null ? Bottom.Y() : null;
            KNC betweenCopy = Between != null ? Between.Y() : null;
            KNC barCopy = Bar != null ? Bar.Y() : null;

            return new IOC(OpenXmlBorder, leftCopy, topCopy, rightCopy, bottomCopy, betweenCopy, barCopy);
        }

        /// <summary>
        /// ICloneable entry point with the same result as O.
        /// </summary>
        object ICloneable.Clone()
        {
            return O();
        }
    }
}
