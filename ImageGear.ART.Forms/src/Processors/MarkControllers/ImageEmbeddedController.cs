/*
 * Creates and resizes embedded image marks. The first two drag points define an inclusive
 * rectangle. The user then picks a file, page 0 of that file is loaded, and the page is stored in
 * a clone of the annotator's ImageEmbedded template placed over that rectangle. UpdateBounds
 * copies new bounds onto an existing mark.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using ImageGear.ART.Forms.Processors;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
	internal class ImageEmbeddedController : ImGearARTFormsRectangleController
	{
		public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
		{
            // Only the first two points are read, and fewer than two throws. For points (10,20)
            // and (4,25), the rectangle has Left 4, Top 20, Width 7 and Height 6, because the +1
            // counts both end pixels.
            ImGearPoint[] pointsArray = ToArray( points );

			// create rectangle structure
            ImGearRectangle ImGearRect = new ImGearRectangle( 
                    Math.Min( pointsArray[0].X, pointsArray[1].X ),
                    Math.Min( pointsArray[0].Y, pointsArray[1].Y ),
                    Math.Abs( pointsArray[1].X - pointsArray[0].X ) + 1,
                    Math.Abs( pointsArray[1].Y - pointsArray[0].Y ) + 1 );
			
			// read the PAGE from the file
			OpenFileDialog openDlg = new OpenFileDialog();
			openDlg.Title = "Load Image for Embedding";
			openDlg.Filter = "All Files (*.*)|*.*";
			openDlg.DefaultExt = "*.*";
			openDlg.FilterIndex = 1;
			openDlg.RestoreDirectory = true;
			// Cancelling the dialog returns null, so no mark is created.
			if (openDlg.ShowDialog() == DialogResult.OK)
			{
				using (System.IO.FileStream f = new System.IO.FileStream( openDlg.FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read))
				{
					// Reads page index 0 from the opened stream.
					ImGearPage ImGearPage = ImGearFileFormats.LoadPage(f, 0);

					// create Image Embedded ART object
					ImGearARTImageEmb theImage = (ImGearARTImageEmb)createData.Annotator.Templates.ImageEmbedded.Clone();
					theImage.X = ImGearRect.Left;
					theImage.Width = ImGearRect.Width;
					theImage.Y = ImGearRect.Top;
					theImage.Height = ImGearRect.Height;
					// The mark's orientation is derived from the page orientation through
					// GetHorizontalOrientation.
					theImage.Orientation = GetHorizontalOrientation(createData.Annotator.Page.Orientation.Value);
					theImage.Page = ImGearPage;
					// Returning inside the using block disposes the file stream as the method
					// exits.
					return theImage;
				}
			}
			else
			{
                openDlg.Dispose();
				return null;
			}
		}

		public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
		{
			ImGearARTImageEmb imageMark = (ImGearARTImageEmb)mark;
			// Copies position and size as given, with no min/abs normalization or +1 like
			// CreateMark applies.
			imageMark.X = newBounds.Left;
			imageMark.Y = newBounds.Top;
			imageMark.Width = newBounds.Width;
			imageMark.Height = newBounds.Height;
		}
	}
}
