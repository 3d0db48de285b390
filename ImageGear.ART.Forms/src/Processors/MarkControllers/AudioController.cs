/*
 * Creates audio marks from a dragged rectangle and applies new bounds to them when they are
 * resized.
 */
using System;
using System.Collections.Generic;

using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
	/// <summary>
	/// Summary description for AudioController.
	/// </summary>
	class AudioController : ImGearARTFormsRectangleController
	{
		#region ImGearARTFormsMarkController Members

		public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
		{
			ImGearPoint[] pts = ToArray(points);
			// Only the first two points are used, so at least two are required. Points (10,20) and
			// (4,25) give left 4, top 20, width 7 and height 6; the +1 counts both end pixels.
			ImGearRectangle boundsRect = new ImGearRectangle(Math.Min(pts[0].X, pts[1].X), Math.Min(pts[0].Y, pts[1].Y), 
				Math.Abs(pts[1].X - pts[0].X) + 1, Math.Abs(pts[1].Y - pts[0].Y) + 1);
		
			ImGearARTAudio newMark = (ImGearARTAudio)((ImGearARTMark)createData.Annotator.Templates.Audio).Clone();
			newMark.X			= boundsRect.Left;
			newMark.Width		= boundsRect.Width;
			newMark.Y			= boundsRect.Top;
			newMark.Height		= boundsRect.Height;
			return newMark;
		}

		public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
		{
			// The cast fails if the mark is not an ImGearARTAudio.
			ImGearARTAudio audio = (ImGearARTAudio)mark;
			audio.X			= newBounds.Left;
			audio.Y			= newBounds.Top;
			audio.Width		= newBounds.Width;
			audio.Height	= newBounds.Height;
		}
		#endregion
	}
}
