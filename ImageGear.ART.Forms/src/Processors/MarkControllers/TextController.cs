/*
 * Controller for text marks with an optional callout. Creation clones the text template into the
 * rectangle spanned by two points and takes its orientation from the page. The callout tip is a
 * separate handle: ManageCursor marks it as PointId 0, and Resize then moves only the callout,
 * leaving other handles to the base controller.
 */
using System;
using System.Collections.Generic;

using ImageGear.ART;
using ImageGear.Core;
using System.Windows.Forms;
using System.Drawing;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    class TextController : TextBaseController
    {
        public override void DrawPreview(IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData)
        {
            DrawText(previewData.Graphics, ToArray(points));
        }

        public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
		{
			
            // PointId -1 means a base-class handle, so the base resize runs. Any other id moves
            // the callout tip, stored relative to the text's top-left. Example: text at (100,50)
            // and point (130,90) give callout (30,40).
            if (markControllerData.PointId == -1)
            {
                base.Resize(mark,point,markControllerData);
                return;
            }
			ImGearARTText text = (ImGearARTText)mark;
            text.Callout.X = point.X - text.X;
            text.Callout.Y = point.Y - text.Y;
		}

		public override void ManageCursor(ImGearARTMark mark, ImGearPoint mousePoint, ImGearARTFormsMarkControllerData markControllerData)
		{
			ImGearARTText text = (ImGearARTText)mark;
            // The first base call sets the cursor for the body handles; the callout check below
            // can then claim the point, and the base runs once more afterwards.
            base.ManageCursor(mark, mousePoint, markControllerData);
			if (text.Callout != null)
			{
                ImGearARTFormsMarkController.UpdateCursor(new ImGearPoint(text.X + text.Callout.X, text.Y + text.Callout.Y), mousePoint,markControllerData);
                // A hand cursor means the mouse is over the callout tip, so PointId 0 sends the
                // next Resize to the callout; otherwise -1 sends it to the base.
                if(markControllerData.Cursor==Cursors.Hand)
                {
                    markControllerData.PointId=0;
                }
                else
                {
                    markControllerData.PointId=-1;
                }
			}
			base.ManageCursor(mark, mousePoint,markControllerData);
		}

        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            ImGearPoint[] imageGearPoints=ToArray(points);
			// Corners in any order, both endpoints inclusive via +1, as in the ellipse
			// controllers.
			ImGearRectangle rect=new ImGearRectangle(
				Math.Min(imageGearPoints[0].X, imageGearPoints[1].X), 
				Math.Min(imageGearPoints[0].Y, imageGearPoints[1].Y), 
				Math.Abs(imageGearPoints[1].X - imageGearPoints[0].X)+1, 
				Math.Abs(imageGearPoints[1].Y - imageGearPoints[0].Y)+1);

            ImGearARTText newText = (ImGearARTText)createData.Annotator.Templates.Text.Clone();
            newText.X = rect.Left;
            newText.Width = rect.Width;
            newText.Y = rect.Top;
            newText.Height = rect.Height;
            // The text's orientation comes from the page's orientation through
            // GetHorizontalOrientation.
            newText.Orientation = ImGearARTFormsRectangleController.GetHorizontalOrientation(createData.Annotator.Page.Orientation.Value);
            return newText;
        }

        public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
        {
            ImGearARTText text = (ImGearARTText)mark;
            text.X = newBounds.Left;
            text.Y = newBounds.Top;
            text.Width = newBounds.Width;
            text.Height = newBounds.Height;
        }

    }
}
