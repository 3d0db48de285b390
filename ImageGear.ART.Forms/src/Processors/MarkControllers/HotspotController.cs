/*
 * Turns a two-point drag into a hotspot mark cloned from the annotator's hotspot template, and
 * moves or resizes a hotspot by copying a new rectangle onto it.
 */
using System;
using System.Collections.Generic;

using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
	/// <summary>
	/// Summary description for HotspotController.
	/// </summary>
	class HotspotController : ImGearARTFormsRectangleController
	{
		#region ImGearARTFormsMarkController Members

		public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
		{
			ImGearPoint[] pts = ToArray(points);

			// Points past the second are ignored. Corners (3,3) and (8,1) produce X 3, Y 1, width
			// 6 and height 3.
			ImGearRectangle boundsRect = new ImGearRectangle(Math.Min(pts[0].X, pts[1].X), Math.Min(pts[0].Y, pts[1].Y), 
				Math.Abs(pts[1].X - pts[0].X) + 1, Math.Abs(pts[1].Y - pts[0].Y) + 1);
		
			ImGearARTHotSpot newMark = (ImGearARTHotSpot)((ImGearARTMark)createData.Annotator.Templates.HotSpot).Clone();
			newMark.X			= boundsRect.Left;
			newMark.Width		= boundsRect.Width;
			newMark.Y			= boundsRect.Top;
			newMark.Height		= boundsRect.Height;
			return newMark;
		}

		public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
		{
			// Throws InvalidCastException for any mark that is not a hotspot.
			ImGearARTHotSpot hotspot = (ImGearARTHotSpot)mark;
			hotspot.X		= newBounds.Left;
			hotspot.Y		= newBounds.Top;
			hotspot.Width	= newBounds.Width;
			hotspot.Height	= newBounds.Height;
		}
		#endregion
	}
}
