/*
 * Controller for ruler marks. Creation builds a ruler between the first two points and attaches a
 * resolution so it can measure. Template display settings are copied onto the new ruler, and
 * legacy appearance mode can override some of them. Resizing moves the start or end handle by
 * PointId.
 */
using System.Collections.Generic;

using ImageGear.ART;
using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
	class RulerController : LineController
	{
		public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
        {
			ImGearARTRuler ruler = (ImGearARTRuler)mark;
            // PointId 0 moves the start, 1 the end; other ids do nothing.
            if (markControllerData.PointId == 0)
            {
				ruler.StartPoint = point;
			}
            if (markControllerData.PointId == 1)
            {
				ruler.EndPoint = point;
			}
		}
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            ImGearPoint[] imageGearPoints=ToArray(points);
            ImGearRGBQuad fillColor = new ImGearRGBQuad (255,255,0);    
            ImGearResolution resolution = new ImGearResolution();
            // Resolution comes from the displayed page's DIB when a page exists; otherwise it
            // stays at the default constructed value.
            if (createData.Annotator.PageView.Page != null)
            {
                resolution = new ImGearResolution(createData.Annotator.PageView.Page.DIB.ImageResolution.XNumerator, createData.Annotator.PageView.Page.DIB.ImageResolution.XDenominator,
                    createData.Annotator.PageView.Page.DIB.ImageResolution.YNumerator, createData.Annotator.PageView.Page.DIB.ImageResolution.YDenominator, createData.Annotator.PageView.Page.DIB.ImageResolution.Units);
            }
            // With no X or Y numerator the ruler falls back to 300/1 per inch on both axes.
            if (resolution.XNumerator == 0 && resolution.YNumerator == 0)
            {
                resolution.XNumerator = 300;
                resolution.YNumerator = 300;
                resolution.XDenominator = resolution.YDenominator = 1;
                resolution.Units = ImGearResolutionUnits.INCHES;
            }
            // A resolution with no absolute unit becomes 300 per inch in Y, with X scaled by the
            // X/Y aspect ratio. Example: X 2/1 and Y 1/1 give XNumerator 600,000,000 over
            // 1,000,000, i.e. 600 per inch in X and 300 in Y.
            if (resolution.Units == ImGearResolutionUnits.NO_ABS)
            {
                resolution.XNumerator = (int) ((3 * 100 * 100 * 100 * 100)* ((double)resolution.XNumerator / (double)resolution.XDenominator)/((double)resolution.YNumerator / (double)resolution.YDenominator));
                resolution.XDenominator = 1000000;
                resolution.YNumerator = 3 * 100 * 100 * 100 * 100;
                resolution.YDenominator = 1000000;
                resolution.Units = ImGearResolutionUnits.INCHES;
            } 
            ImGearARTRuler ruler = createData.Annotator.Templates.Ruler;
            ImGearARTRuler rulerMark = null;
            // On an ART page whose aspect kind is RS508, the ruler uses millimeter aspect factors
            // instead of the image resolution.
            if ((createData.Annotator.PageView.Display != null) && (createData.Annotator.PageView.Display.ARTPage != null)
                && ((createData.Annotator.PageView.Display.ARTPage is ImGearARTPage) && ((ImGearARTPage)createData.Annotator.PageView.Display.ARTPage).AspectKind == ImGearARTAspectKind.RS508))
            {
                rulerMark = new ImGearARTRuler(imageGearPoints[0], imageGearPoints[1], ruler.Color);
                rulerMark.AspectNumeratorX = ImGearARTMeasurementUnit.Millimeter.AspectNumerator;
                rulerMark.AspectDenominatorX = ImGearARTMeasurementUnit.Millimeter.AspectDenominator;
                rulerMark.AspectNumeratorY = ImGearARTMeasurementUnit.Millimeter.AspectNumerator;
                rulerMark.AspectDenominatorY = ImGearARTMeasurementUnit.Millimeter.AspectDenominator;
            }
            else
            {
                rulerMark = new ImGearARTRuler(imageGearPoints[0], imageGearPoints[1], ruler.Color, resolution);
            }
         
            // The new ruler is constructed rather than cloned, so each display setting is copied
            // from the template by hand.
            rulerMark.EndLineLength = ruler.EndLineLength;
            rulerMark.FontDisablePPM = ruler.FontDisablePPM;
            rulerMark.FontName = ruler.FontName;
            rulerMark.FontSize = ruler.FontSize;
            rulerMark.FontStyleART = ruler.FontStyleART;
            rulerMark.Opacity = ruler.Opacity;
            rulerMark.Precision = ruler.Precision;
            rulerMark.StartLineLength = ruler.StartLineLength;
            rulerMark.Style = ruler.Style;
            rulerMark.Visible = ruler.Visible;
            rulerMark.Width = ruler.Width;
            rulerMark.CapStyle = ImGearART.IsLegacyAppearanceModeEnabled ? ImGearARTCapStyle.Round : ruler.CapStyle;
         
            // Runs last, so in legacy mode red color, width 2 and font size 6 win over the
            // template values copied above.
            if (ImGearART.IsLegacyAppearanceModeEnabled)
            {
                rulerMark.Color = new ImGearRGBQuad(255, 0, 0);
                rulerMark.Width = 2;
                rulerMark.FontSize = 6;
            }
            return rulerMark;
        }
	}
}
