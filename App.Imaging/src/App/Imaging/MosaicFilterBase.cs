/*
 * Normalises the mosaic parameters before any filtering. Absent parameter objects become defaults,
 * and cells are made at least as large as borders. Missing border and fill colours become new
 * pixels shaped like the source. The last processed channel is clamped to fit both colours. The
 * source DIB and a new random number generator are kept for derived classes.
 */
using App.Metadata;
using System;
using BagOperations;
using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
    class MosaicFilterBase : ColorConversion.ChannelStatistics
    {
        protected ImGearMosaicFillParams FillParams;
        protected ImGearMosaicCellParams CellParams;
        protected ImGearMosaicBorderParams BorderParams;
        protected ImGearMosaicShadowParams ShadowParams;
        protected ArrayDIB SourceDib;
        protected Random RandomSource;
        public MosaicFilterBase(ArrayDIB srcdib, ImGearMosaicFillParams fillParams,
            ImGearMosaicCellParams cellParams, ImGearMosaicBorderParams borderParams,
            ImGearMosaicShadowParams shadowParams, int channel, int count, IImGearRectangle rect)
            : base(srcdib, channel, count, rect)
        {
            // Objects passed in are stored, not copied, so the size and colour changes below also
            // appear in the caller's objects.
            if (fillParams != null) FillParams = fillParams;
            else
                FillParams = new ImGearMosaicFillParams();

            if (cellParams != null) CellParams = cellParams;
            else
                CellParams = new ImGearMosaicCellParams();

            if (borderParams != null) BorderParams = borderParams;
            else
                BorderParams = new ImGearMosaicBorderParams();

            if (shadowParams != null) ShadowParams = shadowParams;
            else
                ShadowParams = new ImGearMosaicShadowParams();

            // Cell size never falls below border size: a cell width of 4 with a border width of 6
            // becomes 6.
            if (CellParams.Width < BorderParams.Width)
                CellParams.Width = BorderParams.Width;
            if (CellParams.Height < BorderParams.Height)
                CellParams.Height = BorderParams.Height;
            // A missing colour gets the source's channel count and bits per channel, so it has one
            // entry for each channel of the image.
            if (BorderParams.Color == null)
                BorderParams.Color = new ImGearPixel(srcdib.ChannelCount, srcdib.BitsPerChannel);
            if (FillParams.Color == null)
                FillParams.Color = new ImGearPixel(srcdib.ChannelCount, srcdib.BitsPerChannel);

            // In case the user asks for more channels than are there
            if (BorderParams.Color.ChannelCount <= LastChannel)
                LastChannel = BorderParams.Color.ChannelCount - 1;
            // After both checks LastChannel is under the channel count of each colour, so
            // indexing either colour stays in range.
            if (FillParams.Color.ChannelCount <= LastChannel)
                LastChannel = FillParams.Color.ChannelCount - 1;



            SourceDib = srcdib;
            RandomSource = new Random();
        }
    }
}
