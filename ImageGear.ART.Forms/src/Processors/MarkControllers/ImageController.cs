/*
 * Creates image marks from two corner points using the annotator's image template, and resizes
 * them by writing new bounds onto the mark.
 */
using System;
using System.Collections.Generic;

using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
	/// <summary>
	/// Summary description for ImageController.
	/// </summary>
	class ImageController : ImGearARTFormsRectangleController
	{
		#region ImGearARTFormsMarkController Members

		public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
		{
			ImGearPoint[] pts = ToArray(points);
			// Requires at least two points; the +1 makes the rectangle include both corner pixels.
			ImGearRectangle boundsRect = new ImGearRectangle(Math.Min(pts[0].X, pts[1].X), Math.Min(pts[0].Y, pts[1].Y), 
				Math.Abs(pts[1].X - pts[0].X) + 1, Math.Abs(pts[1].Y - pts[0].Y) + 1);

            ImGearARTImage newMark = (ImGearARTImage)((ImGearARTMark)createData.Annotator.Templates.Image).Clone();
			newMark.X				= boundsRect.Left;
			newMark.Width			= boundsRect.Width;
			newMark.Y				= boundsRect.Top;
			newMark.Height			= boundsRect.Height;

			// The mark's orientation comes from the annotator page's orientation, passed through
			// the base class's GetHorizontalOrientation, instead of being kept from the template.
			newMark.Orientation		= ImGearARTFormsRectangleController.GetHorizontalOrientation(createData.Annotator.Page.Orientation.Value);
			return newMark;
		}

		public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
		{
			ImGearARTImage image = (ImGearARTImage)mark;
			image.X			= newBounds.Left;
			image.Y			= newBounds.Top;
			image.Width		= newBounds.Width;
			image.Height	= newBounds.Height;
		}
		#endregion
	}
}
