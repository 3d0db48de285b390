/*
 * Outlines a shape as a rectangle with a triangular detour in the middle of each side. U registers
 * two Formula entries, and T registers more before reading sixteen coordinates through X and Y. T
 * then builds one closed GVC path through those coordinates and returns it as the only
 * NopiPathItem, filled with PathFillModeValues.Norm.
 */
namespace ImageGear.Formats.Office.Wordprocessing
{
    #region Using Directives

    using System;
    using System.Collections.Generic;
    using System.Windows;
    using System.Windows.Media;
    using System.Diagnostics.CodeAnalysis;
    using DocumentFormat.OpenXml.Drawing;

    #endregion // Using Directives.

    internal class TPC : CNC
    {
        /// <summary>
        /// Passes every argument straight to the CNC constructor.
        /// </summary>
        public TPC(YUC owner, System.Windows.Media.Transform transform, AdjustValueList adjustValues, ZYC context) : base(owner, transform, adjustValues, context)
        {
        }

        /// <summary>
        /// Registers two Formula entries, each made of a key and a value taken from JZC.B.
        /// </summary>
        protected override void U()
        {
            Formula.D(JZC.B(1540), JZC.B(6852));
            Formula.D(JZC.B(1568), JZC.B(6873));
        }

        protected override ICollection<NopiPathItem> T(ICollection<NopiElement> guides)
        {
            // Thirty-four entries are registered before any coordinate is read. Each of the twelve
            // detour keys read below appears as a first argument here, while the four edge keys do
            // not.
            Formula.D(JZC.B(6892), JZC.B(5723));
            Formula.D(JZC.B(6903), JZC.B(6914));
            Formula.D(JZC.B(6947), JZC.B(6956));
            Formula.D(JZC.B(6983), JZC.B(6992));
            Formula.D(JZC.B(7019), JZC.B(7024));
            Formula.D(JZC.B(7049), JZC.B(7054));
            Formula.D(JZC.B(7079), JZC.B(7084));
            Formula.D(JZC.B(7109), JZC.B(7116));
            Formula.D(JZC.B(7135), JZC.B(7142));
            Formula.D(JZC.B(7155), JZC.B(7160));
            Formula.D(JZC.B(7185), JZC.B(7192));
            Formula.D(JZC.B(7217), JZC.B(7224));
            Formula.D(JZC.B(1772), JZC.B(7251));
            Formula.D(JZC.B(1900), JZC.B(7274));
            Formula.D(JZC.B(7297), JZC.B(7304));
            Formula.D(JZC.B(7329), JZC.B(7336));
            Formula.D(JZC.B(1700), JZC.B(7363));
            Formula.D(JZC.B(1994), JZC.B(7386));
            Formula.D(JZC.B(4796), JZC.B(7409));
            Formula.D(JZC.B(7440), JZC.B(7445));
            Formula.D(JZC.B(4851), JZC.B(7466));
            Formula.D(JZC.B(7499), JZC.B(7504));
            Formula.D(JZC.B(7527), JZC.B(7532));
            Formula.D(JZC.B(7563), JZC.B(7568));
            Formula.D(JZC.B(7589), JZC.B(7594));
            Formula.D(JZC.B(7627), JZC.B(7632));
            Formula.D(JZC.B(7655), JZC.B(7660));
            Formula.D(JZC.B(7693), JZC.B(7698));
            Formula.D(JZC.B(7721), JZC.B(7726));
            Formula.D(JZC.B(7757), JZC.B(7762));
            Formula.D(JZC.B(7783), JZC.B(7788));
            Formula.D(JZC.B(7821), JZC.B(7826));
            Formula.D(JZC.B(7849), JZC.B(7854));
            Formula.D(JZC.B(7885), JZC.B(7890));
            Double left = X(JZC.B(1515));
            Double top = Y(JZC.B(1113));
            Double right = X(JZC.B(1518));
            Double bottom = Y(JZC.B(2094));
            Double topSpikeStart = X(JZC.B(1772));
            Double rightSpikeStart = Y(JZC.B(1700));
            Double topSpikeX = X(JZC.B(7499));
            Double topSpikeY = Y(JZC.B(7757));
            Double topSpikeEnd = X(JZC.B(1900));
            Double rightSpikeEnd = Y(JZC.B(1994));
            Double rightSpikeX = X(JZC.B(7563));
            Double rightSpikeY = Y(JZC.B(7821));
            Double bottomSpikeX = X(JZC.B(7627));
            Double bottomSpikeY = Y(JZC.B(7885));
            Double leftSpikeX = X(JZC.B(7440));
            Double leftSpikeY = Y(JZC.B(7693));
            // The path is created for Shape.BindingElement and marked closed before any point is
            // added.
            GVC path = GVC.HE(Shape.BindingElement, JZC.B(7911));
            path.IsClosed = true;
            path.EF();
            // The outline starts at the left-top corner and runs along the top, down the right
            // side, back along the bottom and up the left side, with a detour point between two
            // breakpoints on each side. The bottom reuses the top's x breakpoints in reverse, and
            // the left reuses the right's y breakpoints, so opposite detours line up. Because
            // IsClosed was set above, the last left-side point joins back to the start.
            path.TC(left, top, true);
            path.HF(topSpikeStart, top, true);
            path.HF(topSpikeX, topSpikeY, true);
            path.HF(topSpikeEnd, top, true);
            path.HF(right, top, true);
            path.HF(right, rightSpikeStart, true);
            path.HF(rightSpikeX, rightSpikeY, true);
            path.HF(right, rightSpikeEnd, true);
            path.HF(right, bottom, true);
            path.HF(topSpikeEnd, bottom, true);
            path.HF(bottomSpikeX, bottomSpikeY, true);
            path.HF(topSpikeStart, bottom, true);
            path.HF(left, bottom, true);
            path.HF(left, rightSpikeEnd, true);
            path.HF(leftSpikeX, leftSpikeY, true);
            path.HF(left, rightSpikeStart, true);
            Boolean transformed = path.GF(ShapeTransform);
            path.FF();
            path.QC();
            // The single path is passed with true and PathFillModeValues.Norm, and the list is
            // sized for that one item.
            NopiPathItem shapePath = new NopiPathItem(path, true, PathFillModeValues.Norm);
            List<NopiPathItem> paths = new List<NopiPathItem>(1);
            paths.Add(shapePath);
            return paths;
        } // TPC.T().
    } // class TPC.
} // namespace ImageGear.Formats.Office.Wordprocessing.
