using ImageGear.ART.Forms.Processors;
using ImageGear.Core;
using System;
using System.Collections.Generic;
using ImageGear.Display;
using System.Drawing;
using System.Runtime.CompilerServices;
namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Controller for polyline and freehand mark.
	/// </summary>
	public abstract class ImGearARTFormsPolyController : ImGearARTFormsMarkController
	{
		/// <summary>
		/// Manages the cursor depending on the current mouse point.
		/// </summary>
		/// <param name="mark">The mark.</param>
		/// <param name="mousePoint">Current mouse point.</param>
		/// <param name="markControllerData">The mark controller data.</param>
		public override void ManageCursor(ImGearARTMark mark, ImGearPoint mousePoint, ImGearARTFormsMarkControllerData markControllerData)
		{
			int i = 0;
			// The mark is cast to ImGearARTSelection, so any mark passed here must implement it or
			// the cast throws.
			foreach (ImGearPoint point in ((ImGearARTSelection)mark).SelectionPoints)
			{
				if (UpdateCursor(point, mousePoint, markControllerData))
				{
					// The first matching point wins; PointId is left unchanged when no point is
					// near the mouse.
					markControllerData.PointId = i;
					break;
				}
				i++;
			}
		}

		/// <summary>
		/// Draws the preview of mark that is going to be created.
		/// </summary>
		/// <param name="points">The current points.</param>
		/// <param name="previewData">The preview data.</param>
		public override void DrawPreview(IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData)
		{
			DrawPolyline(previewData.Graphics, previewData.Annotator, ToArray(points));
		}

		/// <summary>
		/// Determines whether mark, specified by points, can be created.
		/// </summary>
		/// <param name="points">Current points.</param>
		/// <param name="createData">The <see cref="ImGearARTFormsCreateMarkData"/> instance containing mark creation information.</param>
		/// <returns><c>true</c> if mark can be created otherwise <c>false</c></returns>
		public override bool CanCreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
		{
			ImGearPoint[] pointsArray = ToArray(points);
			// Points must contain at least two elements
			// First click must not be double to enable closing of polyline mark
			return (pointsArray.Length >= 2 && createData.MouseArgs.EventData.Clicks > 1);
		}

		#region Helpers

		internal static bool MustClosePolyMark(ImGearARTForms artForms, IEnumerable<ImGearPoint> points)
		{
			// A closed template always closes; otherwise auto-close applies only when the last
			// point is within PolyMarkPointRadiusThreshold of the first, e.g. (0,0) to (3,4) is
			// distance 5.
			if (artForms.PolyMarkCurrentTemplateClosed)
				return true;

			if (artForms.IsPolylineAutoCloseEnabled)
			{
				// An empty point sequence makes the index lookups below throw.
				ImGearPoint[] pointsArray = ToArray(points);

				double dX = pointsArray[pointsArray.Length - 1].X - pointsArray[0].X;
				double dY = pointsArray[pointsArray.Length - 1].Y - pointsArray[0].Y;
				double distanceBetweenEndPoints = Math.Sqrt(dX * dX + dY * dY);
				if (distanceBetweenEndPoints <= artForms.PolyMarkPointRadiusThreshold)
					return true;
			}

			return false;
		}

		internal static ImGearPoint[] GetDevicePoints(ImGearARTForms artForms, ImGearPoint[] imagePoints)
		{
			// Copying into a new array keeps the conversion from changing the caller's image
			// points.
			ImGearPoint[] points = new ImGearPoint[imagePoints.Length];
			for (int i = 0; i < imagePoints.Length; i++)
			{
				points[i].X = imagePoints[i].X;
				points[i].Y = imagePoints[i].Y;
			}

			artForms.Page.ConvertCoordinates(artForms.PageView,
				artForms.PageView.Display,
				null,
				ImGearCoordConvModes.ImageToDevice,
				points);

			return points;
		}

		internal static void DrawPolyline(Graphics gr, ImGearARTForms artForms, ImGearPoint[] points)
		{
			Pen pen = new Pen(MarkColor);
			Point[] pointsToDraw = new Point[points.Length];
			int i = 0;
			foreach (ImGearPoint point in points)
				pointsToDraw[i++] = new Point(point.X, point.Y);

			// DrawLines needs at least two points, so previews with fewer fail here.
			gr.DrawLines(pen, pointsToDraw);

			// The closing segment joins the last point back to the first only when the mark will
			// be closed.
			if (MustClosePolyMark(artForms, points))
				gr.DrawLine(pen, pointsToDraw[points.Length - 1], pointsToDraw[0]);
		}

		#endregion
	}
}
