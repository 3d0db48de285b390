/*
 * Builds highlighter marks from the two corner points of a drag, starting from the annotator's
 * highlight template, and resizes existing highlighters by assigning new bounds.
 */
using System;
using System.Collections.Generic;

using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
	/// <summary>
	/// Summary description for HighlighterController.
	/// </summary>
	class HighlighterController : ImGearARTFormsRectangleController
	{
		#region ImGearARTFormsMarkController Members

		public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
		{
			ImGearPoint[] pts = ToArray(points);
			// Min picks the top-left corner whichever way the drag went, and a single click with
			// equal points still yields a 1 by 1 mark.
			ImGearRectangle boundsRect = new ImGearRectangle(Math.Min(pts[0].X, pts[1].X), Math.Min(pts[0].Y, pts[1].Y), 
				Math.Abs(pts[1].X - pts[0].X) + 1, Math.Abs(pts[1].Y - pts[0].Y) + 1);
		
			ImGearARTHighlighter newMark = (ImGearARTHighlighter)((ImGearARTMark)createData.Annotator.Templates.Highlight).Clone();
			newMark.X			= boundsRect.Left;
			newMark.Width		= boundsRect.Width;
			newMark.Y			= boundsRect.Top;
			newMark.Height		= boundsRect.Height;

			// In legacy appearance mode the template's fill color is replaced by yellow (RGB 255,
			// 255, 0).
			if (ImGearART.IsLegacyAppearanceModeEnabled)
			{
				newMark.FillColor = new ImGearRGBQuad(255, 255, 0);
			}

			return newMark;
		}

		public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
		{
			ImGearARTHighlighter highlight = (ImGearARTHighlighter)mark;
			highlight.X			= newBounds.Left;
			highlight.Y			= newBounds.Top;
			highlight.Width		= newBounds.Width;
			highlight.Height	= newBounds.Height;
		}
		#endregion
	}
}
