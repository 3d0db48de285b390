/*
 * Turns a sequence of points into a polyline ruler mark. The preview joins the points with lines,
 * and Resize moves one vertex by its id. CreateMark works out a measuring scale from the page
 * image's resolution, or uses millimetre units when the ART page asks for them, and then copies
 * the template's display settings onto a newly built ruler.
 */
using System.Drawing;
using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    internal class PolyrulerController : ImGearARTFormsPolyController
    {
        public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
        {
            ImGearARTPolyRuler polyruler = (ImGearARTPolyRuler) mark;

            // Moves only the vertex named by PointId, so dragging one handle leaves the other
            // vertices where they are.
            polyruler.SetPoint(markControllerData.PointId, point);
        }

        public override void DrawPreview(IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData)
        {
            Pen pen = new Pen(MarkColor);

            ImGearPoint[] filledHandlesArr = ToArray(points);

            Point[] pointsToDraw = new Point[filledHandlesArr.Length];
            int i = 0;
            foreach (ImGearPoint filledHandle in filledHandlesArr)
            {
                pointsToDraw[i++] = new Point(filledHandle.X, filledHandle.Y);
            }
            // Joins the points in order as an open line with no closing segment, using the
            // controller's MarkColor.
            previewData.Graphics.DrawLines(pen, pointsToDraw);
        }

        /// <summary>
        /// Builds a new ruler instead of cloning the template, because the scale must come from the
        /// current page; the template's appearance is copied on at the end.
        /// </summary>
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            ImGearPoint[] filledHandles = ToArray(points);
            ImGearResolution imgResolution = new ImGearResolution();
            // Without a page, the resolution keeps whatever the parameterless constructor gives
            // it.
            if (createData.Annotator.PageView.Page != null)
            {
                imgResolution = new ImGearResolution
                    (createData.Annotator.PageView.Page.DIB.ImageResolution.XNumerator, createData.Annotator.PageView.Page.DIB.ImageResolution.XDenominator, createData.Annotator.PageView.Page.DIB.ImageResolution.YNumerator, createData.Annotator.PageView.Page.DIB.ImageResolution.YDenominator,
                     createData.Annotator.PageView.Page.DIB.ImageResolution.Units);
            }
            // Zero numerators on both axes are treated as unknown and replaced by 300/1 per inch.
            if (imgResolution.XNumerator == 0 && imgResolution.YNumerator == 0)
            {
                imgResolution.XNumerator = 300;
                imgResolution.YNumerator = 300;
                imgResolution.XDenominator = imgResolution.YDenominator = 1;
                imgResolution.Units = ImGearResolutionUnits.Inches;

            }
            // An aspect ratio carries no absolute size, so Y is fixed at 300 per inch and X is
            // scaled by the X to Y ratio, both over 1,000,000. Example: X 2/1 and Y 1/1 give
            // XNumerator 600,000,000, which is 600 per inch.
            if (imgResolution.Units == ImGearResolutionUnits.AspectRatio)
            {
                imgResolution.XNumerator = (int)(300000000 * ((double)imgResolution.XNumerator / imgResolution.XDenominator) / ((double)imgResolution.YNumerator / imgResolution.YDenominator));
                imgResolution.XDenominator = 1000000;
                imgResolution.YNumerator = 300000000;
                imgResolution.YDenominator = 1000000;
                imgResolution.Units = ImGearResolutionUnits.Inches;
            }
            ImGearARTPolyRuler properyShape = createData.Annotator.Templates.PolyRuler;
            ImGearARTPolyRuler polyRule;
            // Only an ImGearARTPage whose AspectKind is Millimeter takes this branch; the ruler
            // then gets millimetre aspect values, and the resolution worked out above is not used.
            if ((createData.Annotator.PageView.Display != null) && createData.Annotator.PageView.Display.ARTPage != null && createData.Annotator.PageView.Display.ARTPage is ImGearARTPage && ((ImGearARTPage)createData.Annotator.PageView.Display.ARTPage).AspectKind == ImGearARTAspectKind.Millimeter)
            {
                polyRule = new ImGearARTPolyRuler(filledHandles, properyShape.Color);
                polyRule.AspectNumeratorX = ImGearARTMeasurementUnit.Millimeter.AspectNumerator;
                polyRule.AspectDenominatorX = ImGearARTMeasurementUnit.Millimeter.AspectDenominator;
                polyRule.AspectNumeratorY = ImGearARTMeasurementUnit.Millimeter.AspectNumerator;
                polyRule.AspectDenominatorY = ImGearARTMeasurementUnit.Millimeter.AspectDenominator;
            }
            else
            {
                polyRule = new ImGearARTPolyRuler(filledHandles, properyShape.Color, imgResolution);
            }
            // Copies the template's appearance settings one by one, since the ruler is built fresh
            // and not cloned.
            polyRule.EndLineLength = properyShape.EndLineLength;
            polyRule.FontDisablePPM = properyShape.FontDisablePPM;
            polyRule.FontName = properyShape.FontName;
            polyRule.FontSize = properyShape.FontSize;
            polyRule.FontStyleART = properyShape.FontStyleART;
            polyRule.Opacity = properyShape.Opacity;
            polyRule.Precision = properyShape.Precision;
            polyRule.StartLineLength = properyShape.StartLineLength;
            polyRule.Style = properyShape.Style;
            polyRule.Visible = properyShape.Visible;
            polyRule.Width = properyShape.Width;
            return polyRule;
        }

    }
}
