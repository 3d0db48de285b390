/*
 * Clips a requested rectangle to an image and stores its edges; a null or empty rectangle selects
 * the whole image. Left and Top are pulled inside the image, and Width and Height are trimmed at
 * the right and bottom edges.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal class SourceRegion
	{
		public int Left;

		public int Top;

		public int Width;

		public int Height;

		public int Right;

		public int Bottom;

		public SourceRegion(ImGearDIB srcIGdib, IImGearRectangle rect)
		{
			if (rect != null && !rect.IsEmpty())
			{
				Left = rect.Left;
				Top = rect.Top;
				Width = rect.Width;
				Height = rect.Height;
			}
			else
			{
				Left = 0;
				Top = 0;
				Width = srcIGdib.Width;
				Height = srcIGdib.Height;
			}
			if (Left < 0)
			{
				Left = 0;
			}
			else if (Left >= srcIGdib.Width)
			{
				Left = srcIGdib.Width - 1;
			}
			if (Left + Width > srcIGdib.Width)
			{
				Width = srcIGdib.Width - Left;
			}
			if (Top < 0)
			{
				Top = 0;
			}
			else if (Top >= srcIGdib.Height)
			{
				Top = srcIGdib.Height - 1;
			}
			if (Top + Height > srcIGdib.Height)
			{
				Height = srcIGdib.Height - Top;
			}
			// Right and Bottom are inclusive: width 100, Left 90 and Width 20 give Width 10 and
			// Right 99.
			Right = Left + Width - 1;
			Bottom = Top + Height - 1;
		}
	}
}
