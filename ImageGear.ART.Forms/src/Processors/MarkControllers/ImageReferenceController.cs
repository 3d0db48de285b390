/*
 * Creates an image-reference mark over a dragged rectangle after asking the user to pick a file.
 * The mark's orientation is taken from the page orientation through GetHorizontalOrientation.
 * UpdateBounds copies new bounds onto the mark.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    internal class ImageReferenceController : ImGearARTFormsRectangleController
    {
        public override ImGearARTMark CreateMark( IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData )
        {
            ImGearPoint[] markPoints = ImGearARTFormsMarkController.ToArray( points );

            // The smaller coordinates give the top-left corner and both end pixels are counted, so
            // each side is the coordinate difference plus one.
            var rect = new ImGearRectangle( Math.Min( markPoints[0].X, markPoints[1].X ),
                Math.Min( markPoints[0].Y, markPoints[1].Y ),
                Math.Abs( markPoints[1].X - markPoints[0].X ) + 1,
                Math.Abs( markPoints[1].Y - markPoints[0].Y ) + 1 );

            var dialog = new OpenFileDialog();
            dialog.Title = "Load Image Reference";
            dialog.Filter = "All Files (*.*)|*.*";
            dialog.DefaultExt = "*.*";
            dialog.FilterIndex = 1;
            dialog.RestoreDirectory = true;
            // Cancelling the dialog yields null, so callers of CreateMark must accept getting no
            // mark.
            if ( dialog.ShowDialog() == DialogResult.OK )
            {
                var mark = new ImGearARTImageRef( (ImGearRectangle)rect, dialog.FileName );
                // Orientation comes from the page's current orientation through the base rectangle
                // controller's helper.
                mark.Orientation = GetHorizontalOrientation( createData.Annotator.Page.Orientation.Value );
                return mark;
            }
            else
            {
                dialog.Dispose();
            }
            return null;
        }

        public override void UpdateBounds( ImGearARTMark mark, IImGearRectangle newBounds )
        {
            ImGearARTImageRef imageRef = (ImGearARTImageRef)mark;

            imageRef.X = newBounds.Left;
            imageRef.Y = newBounds.Top;
            imageRef.Width = newBounds.Width;
            imageRef.Height = newBounds.Height;
        }

    }
}
