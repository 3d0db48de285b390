/*
 * Draws a shape from four path fragments built out of named formula values. SetFormulas overrides
 * one formula entry; CreateFragments overrides several more, reads the resulting points, sets the
 * content rectangle and creates four paths, each passed through the shape transform. The fragments
 * are returned in a fixed order, with fill modes Normal, DarkenLess, None and None.
 */
using System.Collections.Generic;
using System.Windows.Media;
using DocumentFormat.OpenXml.Drawing;
using System.Windows;

namespace Drarivan.PrizmDocConverterNamespace
{
    internal class OfficeShapeProjection : OfficeShape
    {
        public OfficeShapeProjection(PrsShape parent, System.Windows.Media.Transform shapeTransform, AdjustValueList adjustValueList, OfficeLineStyle lineStyle)
            : base(parent, shapeTransform, adjustValueList, lineStyle)
        {

        }

        /// <summary>
        /// Only one entry is overridden here; the rest are overridden at the start of
        /// CreateFragments.
        /// </summary>
        protected override void SetFormulas()
        {
            this.Formula.Override(Resources.shapeFormulaVariable01, Resources.shapeFormulaValue01);
        }

        protected override ICollection<OfficeShapeFragmentInformation> CreateFragments(ICollection<PrsShapeBase> shapes)
        {
            // These overrides come before the coordinate reads below, which look up several of the
            // same formula names, such as MulDepth, EllipseDepth, A1 and R.
            this.Formula.Override(Resources.shapeFormulaProjectionType3, Resources.shapeFormulaValueProjectionType3);
            this.Formula.Override(Resources.shapeFormulaDiff26, Resources.shapeFormulaValueDiff26);
            this.Formula.Override(Resources.shapeFormulaMulDiff7000, Resources.shapeFormulaValueMulDiff7000);
            this.Formula.Override(Resources.shapeFormulaMulDepth, Resources.shapeFormulaValueMulDepth);
            this.Formula.Override(Resources.shapeFormulaEllipseDepth, Resources.shapeFormulaValueEllipseDepth);            
            this.Formula.Override(Resources.shapeFormulaR, Resources.shapeFormulaValueR);
            this.Formula.Override(Resources.shapeFormulaA1, Resources.shapeFormulaValueA1);

            // Each name is read with GetCoordinateX or GetCoordinateY according to whether its
            // value serves as an x or a y in the paths below.
            double scoop = this.GetCoordinateX(Resources.shapeFormulaScoop);
            double maxxAdj = this.GetCoordinateX(Resources.shapeFormulaMaxxAdj);
            double yAdj = this.GetCoordinateY(Resources.shapeFormulaYAdj);
            double bottom2 = this.GetCoordinateY(Resources.shapeFormulaBottom2);
            double mulDepth = this.GetCoordinateX(Resources.shapeFormulaMulDepth);
            double ellipseDepth = this.GetCoordinateX(Resources.shapeFormulaEllipseDepth);
            double a1 = this.GetCoordinateY(Resources.shapeFormulaA1);
            double r = this.GetCoordinateY(Resources.shapeFormulaR);

            // The content rectangle uses Formula.Base values instead of the coordinates above:
            // left and top directly, and right and bottom as distances in from the shape's width
            // and height.
            this.ContentRect.Left = Formula.Base(Resources.shapeFormulaScoop);
            this.ContentRect.Top = Formula.Base(Resources.shapeFormulaYAdj);
            this.ContentRect.Right = this.Width - Formula.Base(Resources.shapeFormulaMaxxAdj);
            this.ContentRect.Bottom = this.Height - Formula.Base(Resources.shapeFormulaR);

            // A closed, filled outline running through the scoop, maxxAdj and mulDepth x
            // positions, between y values yAdj and bottom2.
            PrsPath bottom = PrsPath.CreateNew(this.Shape.BindingElement, Resources.svgBottomPath);
            bottom.IsClosed = true;
            bottom.FillPath();
            bottom.MoveTo(scoop, yAdj, true);
            bottom.LineTo(maxxAdj, yAdj, true);
            bottom.LineTo(maxxAdj, r, true);
            bottom.LineTo(mulDepth, bottom2, true);
            bottom.LineTo(scoop, bottom2, true);
            bottom.ApplyTransform(this.ShapeTransform);
            bottom.ClosePath();
            bottom.CloseBaseElement();

            // A triangle from (mulDepth, bottom2) through (ellipseDepth, a1) to (maxxAdj, r),
            // returned with the DarkenLess fill mode.
            PrsPath ec = PrsPath.CreateNew(this.Shape.BindingElement, Resources.svgEcPath);
            ec.IsClosed = true;
            ec.FillPath();
            ec.MoveTo(mulDepth, bottom2, true);
            ec.LineTo(ellipseDepth, a1, true);
            ec.LineTo(maxxAdj, r, true);
            ec.ApplyTransform(this.ShapeTransform);
            ec.ClosePath();
            ec.CloseBaseElement();

            // Repeats the triangle's three points and is returned with fill mode None.
            PrsPath side = PrsPath.CreateNew(this.Shape.BindingElement, Resources.svgSidePath);
            side.FillPath();
            side.MoveTo(mulDepth, bottom2, true);
            side.LineTo(ellipseDepth, a1, true);
            side.LineTo(maxxAdj, r, true);
            side.ApplyTransform(this.ShapeTransform);
            side.ClosePath();
            side.CloseBaseElement();

            // Traces (mulDepth, bottom2), (scoop, bottom2), (scoop, yAdj), (maxxAdj, yAdj),
            // (maxxAdj, r) in order, using the same name resource as the side path.
            PrsPath arc = PrsPath.CreateNew(this.Shape.BindingElement, Resources.svgSidePath);
            arc.IsClosed = true;
            arc.FillPath();
            arc.MoveTo(mulDepth, bottom2, true);
            arc.LineTo(scoop, bottom2, true);
            arc.LineTo(scoop, yAdj, true);
            arc.LineTo(maxxAdj, yAdj, true);
            arc.LineTo(maxxAdj, r, true);
            arc.ApplyTransform(this.ShapeTransform);
            arc.ClosePath();
            arc.CloseBaseElement();

            // The two filled fragments are created with false as the second argument, and the two
            // fragments with fill mode None are created with true.
            List<OfficeShapeFragmentInformation> fragments = new List<OfficeShapeFragmentInformation>(4);
            fragments.Add(new OfficeShapeFragmentInformation(bottom, false, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Normal));
            fragments.Add(new OfficeShapeFragmentInformation(ec, false, DocumentFormat.OpenXml.Drawing.PathFillModeValues.DarkenLess));
            fragments.Add(new OfficeShapeFragmentInformation(side, true, PathFillModeValues.None));
            fragments.Add(new OfficeShapeFragmentInformation(arc, true, PathFillModeValues.None));
            return fragments;
        }
    }
}
