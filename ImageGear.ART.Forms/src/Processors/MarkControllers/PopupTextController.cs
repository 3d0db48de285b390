/*
 * Handles popup text marks, which are placed with a single click rather than a drag. Creation
 * clones the popup template, puts its top-left corner at the click and sizes it from a fixed 150
 * by 100 screen-pixel box converted to image coordinates. No drag preview is drawn. Resizing goes
 * to the base controller only when PointId is -1, and moving the mark keeps its anchor at the same
 * place on the image.
 */
using System;
using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    internal class PopupTextController : TextBaseController
    {
        public override void Resize( ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData )
        {
            // -1 equals ~0, the PointId default, so only that id reaches the base resize and any
            // other id is ignored.
            if ( markControllerData.PointId == -1 )
                base.Resize( mark, point, markControllerData );
        }





        public override void ManageCursor( ImGearARTMark mark, ImGearPoint mousePoint, ImGearARTFormsMarkControllerData markControllerData )
        {
            base.ManageCursor( mark, mousePoint, markControllerData );
        }






        /// <summary>
        /// Allows creation once a point is collected, because the size comes from a fixed default
        /// rather than a dragged rectangle.
        /// </summary>
        public override bool CanCreateMark( IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData )
        {
            return ImGearARTFormsMarkController.ToArray( points ).Length > 0;
        }





        /// <summary>
        /// Left empty, so nothing is drawn while points are collected.
        /// </summary>
        public override void DrawPreview( IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData )
        {

        }





        public override ImGearARTMark CreateMark( IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData )
        {
            ImGearPoint[] markPoints = ImGearARTFormsMarkController.ToArray( points );

            ImGearARTPopupText note = (ImGearARTPopupText)createData.Annotator.Templates.PopupText.Clone();
            // Sets position, size and anchor. If the page view, display, page or DIB is missing,
            // the clone keeps the template's bounds.
            SetPopupBounds( note, points, createData );
            note.Orientation = ImGearARTFormsRectangleController.GetHorizontalOrientation( createData.Annotator.Page.Orientation.Value );
            return note;
        }







        /// <summary>
        /// X plus AnchorX is kept constant. Moving the mark from X 100 to 130 gives an offset of
        /// 30, so an AnchorX of 20 becomes -10 and the anchor stays at 120.
        /// </summary>
        public override void UpdateBounds( ImGearARTMark mark, IImGearRectangle rect )
        {
            var textMark = mark as ImGearARTPopupText;
            int offsetLeft = rect.Left - textMark.X;
            int offsetTop = rect.Top - textMark.Y;
            textMark.AnchorX -= offsetLeft;
            textMark.AnchorY -= offsetTop;
            textMark.X = rect.Left;
            textMark.Y = rect.Top;
            textMark.Width = rect.Width;
            textMark.Height = rect.Height;
        }



        private ImGearARTMark SetPopupBounds( ImGearARTMark mark, IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData )
        {
            ImGearPoint[] markPoints = ImGearARTFormsMarkController.ToArray( points );

            if ( createData != null && createData.Annotator != null && createData.Annotator.PageView != null && createData.Annotator.PageView.Display != null )
            {
                ImGearPageDisplay imGearPageDisplay = createData.Annotator.PageView.Display;
                if ( imGearPageDisplay != null && imGearPageDisplay.Page != null && imGearPageDisplay.Page.DIB != null )
                {
                    // The two corners are converted in place, and only their difference is used,
                    // so the box is 150 by 100 screen pixels expressed in image units.
                    ImGearPoint[] defaultPoints = new ImGearPoint[] { new ImGearPoint( 0, 0 ), new ImGearPoint( 150, 100 ) };
                    imGearPageDisplay.ConvertCoordinates( createData.Annotator.PageView, ImGearCoordConvModes.FromScreenToDIB, defaultPoints );

                    ImGearARTPopupText textMark = mark as ImGearARTPopupText;
                    if ( textMark != null )
                    {
                        // The click becomes the top-left corner, and the anchor is reset to 0,0,
                        // which is its offset from that corner.
                        textMark.X = markPoints[0].X;
                        textMark.Y = markPoints[0].Y;
                        textMark.Width = Math.Abs( ( defaultPoints[0].X - defaultPoints[1].X ) );
                        textMark.Height = Math.Abs( ( defaultPoints[0].Y - defaultPoints[1].Y ) );
                        textMark.AnchorX = 0;
                        textMark.AnchorY = 0;
                    }
                }
            }
            // Returns the same mark it was given, and CreateMark ignores the result.
            return mark;
        }
    }
}
