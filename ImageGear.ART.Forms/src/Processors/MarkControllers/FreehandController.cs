/*
 * Creates and resizes freehand line marks. A mark is built from at least two points and takes its
 * color, width and visibility from a clone of the annotator's Freehand template. Whether the line
 * is closed is decided from the points converted to device space.
 */
using System.Collections.Generic;
using System.Windows.Forms;

using ImageGear.Core;

using Point = System.Drawing.Point;


namespace ImageGear.ART.Forms.Processors.MarkControllers
{
	internal class FreehandController : ImGearARTFormsPolyController
	{
		public override bool CanCreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
		{
			ImGearPoint[] pointsArray = ToArray( points );

			// Zero or one point produces no mark.
			return (pointsArray.Length >= 2);
		}

		public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
		{
			ImGearARTFreeLine freeline = (ImGearARTFreeLine)mark;
			// Moves only the point whose index the controller data holds.
			freeline.SetPoint( markControllerData.PointId, point );
		}

		public override ImGearARTMark CreateMark( IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData )
		{
            ImGearPoint[] pointsArray = ToArray( points );

			ImGearPoint[] devicePoints = GetDevicePoints( createData.Annotator, pointsArray );

			ImGearARTPolyline tline = (ImGearARTPolyline)createData.Annotator.Templates.Freehand.Clone();

			ImGearARTFreeLine freeline = new ImGearARTFreeLine(
                    pointsArray,
					tline.Color, tline.Width, false,
					MustClosePolyMark( createData.Annotator, devicePoints ) );
            freeline.Visible = tline.Visible;

			// Legacy appearance mode replaces the template's color and width with fixed values.
			if (ImGearART.IsLegacyAppearanceModeEnabled)
			{
				freeline.Color = new ImageGear.Core.ImGearRGBQuad(0xFF, 0, 0);
				freeline.Width = 2;
			}

			return freeline;
		}
	}
}
