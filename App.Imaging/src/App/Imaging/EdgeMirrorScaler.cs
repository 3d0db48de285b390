/*
 * Resamples the red, green and blue channels of a page separately, in four quadrants around a
 * centre point, while keeping a border of original pixels. The constructor converts the page to
 * RGB if needed, works out the widest border that any channel's scale asks for, and copies the
 * four edge strips of that width. Each channel whose scale is not 1 is copied, passed through
 * DoResize with its scale as the bicubic weight, and written back. The strips are then merged over
 * the edges and the original colour space is restored, all in place on the given page.
 */
using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
    internal class EdgeMirrorScaler
    {
        #region Private methods

        /// <summary>
        /// Each of the four pieces spans one image corner and centerPoint. Flipping puts the
        /// centerPoint corner at the origin before resampling, and the same flips afterwards
        /// restore the orientation before the piece is merged back.
        /// </summary>
        private void DoResize(ImGearRasterPage chan, ImGearPoint centerPoint, double smoothCoeff)
        {
            ImGearRasterPage chan1 =
                chan.DuplicateRect(new ImGearRectangle(new ImGearPoint(0, 0), centerPoint));
            ImGearRasterPage chan2 =
                chan.DuplicateRect(new ImGearRectangle(new ImGearPoint(chan.DIB.Width - 1, 0), centerPoint));
            ImGearRasterPage chan3 =
                chan.DuplicateRect(new ImGearRectangle(new ImGearPoint(0, chan.DIB.Height - 1), centerPoint));
            ImGearRasterPage chan4 = chan.DuplicateRect(
                new ImGearRectangle(new ImGearPoint(chan.DIB.Width - 1, chan.DIB.Height - 1), centerPoint));
            // To bring its centerPoint corner to (0,0), chan1 needs both flips, chan3 and chan2
            // need one each, and chan4 needs none.
            ImGearProcessing.Flip(chan1, ImGearFlipModes.VERTICAL);
            ImGearProcessing.Flip(chan1, ImGearFlipModes.HORIZONTAL);
            ImGearProcessing.Flip(chan3, ImGearFlipModes.VERTICAL);
            ImGearProcessing.Flip(chan2, ImGearFlipModes.HORIZONTAL);
            var resamp = new ImGearBicubicInterpolationOptions();
            resamp.W0 = smoothCoeff;
            resamp.W1 = smoothCoeff;
            int border = 0;
            ImGearProcessing.Resize(chan1, chan1.DIB.Width - border, chan1.DIB.Height - border, resamp);
            ImGearProcessing.Resize(chan2, chan2.DIB.Width - border, chan2.DIB.Height - border, resamp);
            ImGearProcessing.Resize(chan3, chan3.DIB.Width - border, chan3.DIB.Height - border, resamp);
            ImGearProcessing.Resize(chan4, chan4.DIB.Width - border, chan4.DIB.Height - border, resamp);
            ImGearProcessing.Flip(chan1, ImGearFlipModes.VERTICAL);
            ImGearProcessing.Flip(chan1, ImGearFlipModes.HORIZONTAL);
            ImGearProcessing.Flip(chan3, ImGearFlipModes.VERTICAL);
            ImGearProcessing.Flip(chan2, ImGearFlipModes.HORIZONTAL);

            // Left pieces go back at x 0 and right ones at centerPoint.X; top pieces go back at y
            // 0 and bottom ones at centerPoint.Y.
            ImGearRasterProcessing.Merge(chan, chan1, 0, 0, ImGearMergeModes.OVER);
            ImGearRasterProcessing.Merge(chan, chan2, centerPoint.X, 0, ImGearMergeModes.OVER);
            ImGearRasterProcessing.Merge(chan, chan3, 0, centerPoint.Y, ImGearMergeModes.OVER);
            ImGearRasterProcessing.Merge(chan, chan4, centerPoint.X, centerPoint.Y, ImGearMergeModes.OVER);
        }

        #endregion

        #region Public Constructor

        /// <summary>
        /// Constructor of the EdgeMirrorScaler class.
        /// </summary>
        /// <param name="page">The source image to be processed.</param>
        /// <param name="scale">The array containing percentage values of a red, green, blue channel.</param>
        /// <param name="centerPoint">The center point.</param>
        public EdgeMirrorScaler(ImGearRasterPage page, double[] scale, ImGearPoint centerPoint)
        {
            var maxSize = 0;

            var width = page.DIB.Width;
            var height = page.DIB.Height;
            var initialColorSpace = page.DIB.ColorSpace.Value;

            if (initialColorSpace != ImGearColorSpaceIDs.RGB)
                ImGearRasterProcessing.ConvertColorSpace(page, new ImGearColorSpace(ImGearColorSpaceIDs.RGB));

            for (var i = 0; i < 3; i++)
            {
                // For example, scale 1.25 gives 0.2, so a 1000 by 800 page asks for 200 and 160
                // and maxSize becomes the larger, 200; scales of 1 or less never raise it above 0.
                var sizeDelta = 1 - 1 / scale[i];

                if ((sizeDelta * width) > maxSize)
                    maxSize = (int)(sizeDelta * width);
                if ((sizeDelta * height) > maxSize)
                    maxSize = (int)(sizeDelta * height);
            }

            // The strips are copied before any channel changes, so their overlapping corners hold
            // the same original pixels and the merge order below does not matter.
            ImGearRasterPage sidePageTop =
                page.DuplicateRect(new ImGearRectangle(new ImGearPoint(0, 0), new ImGearPoint(width - 1, maxSize)));
            ImGearRasterPage sidePageBottom =
                page.DuplicateRect(new ImGearRectangle(new ImGearPoint(0, height - 1 - maxSize), new ImGearPoint(width - 1, height - 1)));
            ImGearRasterPage sidePageLeft =
                page.DuplicateRect(new ImGearRectangle(new ImGearPoint(0, 0), new ImGearPoint(maxSize, height - 1)));
            ImGearRasterPage sidePageRight =
                page.DuplicateRect(new ImGearRectangle(new ImGearPoint(width - 1 - maxSize, 0), new ImGearPoint(width - 1, height - 1)));

            for (var i = 0; i < 3; i++)
            {
                if (scale[i] != 1)
                {
                    ImGearRasterPage tempChannel = ImGearRasterProcessing.CreateChannelCopy(page, i);
                    DoResize(tempChannel, centerPoint, scale[i]);
                    ImGearRasterProcessing.UpdateChannelFrom(new ImGearChannelRef(page, i), new ImGearChannelRef(tempChannel));
                }
            }

            ImGearRasterProcessing.Merge(page, sidePageTop, 0, 0, ImGearMergeModes.OVER);
            ImGearRasterProcessing.Merge(page, sidePageLeft, 0, 0, ImGearMergeModes.OVER);
            ImGearRasterProcessing.Merge(page, sidePageRight, width - 1 - maxSize, 0, ImGearMergeModes.OVER);
            ImGearRasterProcessing.Merge(page, sidePageBottom, 0, height - 1 - maxSize, ImGearMergeModes.OVER);

            // initialColorSpace was read before the conversion, so this restores the caller's
            // colour space.
            if (initialColorSpace != ImGearColorSpaceIDs.RGB)
                ImGearRasterProcessing.ConvertColorSpace(page, new ImGearColorSpace(initialColorSpace));
        }

        #endregion
    }
}
