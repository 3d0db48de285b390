/*
 * Creates note marks from the two corners of a dragged rectangle by cloning the annotator's note
 * template and placing the clone there. UpdateBounds later copies new bounds straight onto the
 * note.
 */
using System;
using System.Collections.Generic;
using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    internal class AttachANoteController : TextBaseController
    {
        public override ImGearARTMark CreateMark( IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData )
        {
            ImGearPoint[] markPoints = ImGearARTFormsMarkController.ToArray( points );

            // Normalizes the corners and counts both end pixels, so (10,20) and (4,5) give left 4,
            // top 5, width 7 and height 16. At least two points are required.
            ImGearRectangle rect = new ImGearRectangle( Math.Min( markPoints[0].X, markPoints[1].X ),
            Math.Min( markPoints[0].Y, markPoints[1].Y ),
            Math.Abs( markPoints[1].X - markPoints[0].X ) + 1,
            Math.Abs( markPoints[1].Y - markPoints[0].Y ) + 1 );

            ImGearARTNote note = (ImGearARTNote)createData.Annotator.Templates.Note.Clone();
            note.X = rect.Left;
            note.Width = rect.Width;
            note.Y = rect.Top;
            note.Height = rect.Height;
            return note;
        }

        public override void UpdateBounds( ImGearARTMark mark, IImGearRectangle newBounds )
        {
            ImGearARTNote note = (ImGearARTNote)mark;
            note.X = newBounds.Left;
            note.Y = newBounds.Top;
            note.Width = newBounds.Width;
            note.Height = newBounds.Height;
        }
    }
}
