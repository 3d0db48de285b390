/*
 * Reads interleaved pixels of an ArrayDIB and turns each one into 8-bit output values for display
 * or export. CreateRetriever picks a byte, short or int subclass from the deepest channel, and
 * each subclass fills PixelBuffer with one 8-bit value per channel, either scaled from the
 * channel's range or looked up in the LUT. GetPixel passes the retriever to the color transform
 * chosen in the constructor, writes the transformed pixel into content, then applies extra-channel
 * processing and the optional contrast LUT. DirectBytePixelRetriever skips all of this and copies
 * a single byte per pixel.
 */
using App.Metadata;

namespace ColorConversion
{
    internal abstract class PixelRetriever : PixelConverter
    {
        protected PixelTransform ColorTransform;
        /// <summary>
        /// Per-channel divisor and rounding addend used to scale channel values down to 0 to 255,
        /// looked up from the DIB's channel depths.
        /// </summary>
        protected uint[] ChannelScales;
        protected uint[] ChannelOffsets;
        /// <summary>
        /// One byte per channel of the current pixel; Pixel returns this same array, not a copy.
        /// </summary>
        protected byte[] PixelBuffer;

        public abstract void RetrievePixel(int offset);
        
        public byte[] Pixel
        {
            get { return PixelBuffer; }
        }

        public PixelRetriever(ArrayDIB dib, ImageGear.Core.ImGearColorProfile ColorProfile, ImageGear.Core.ImGearLUT LUT, ImageGear.Core.ImGearMultichannelLUT ContrastLUT, ImageGear.Core.ImGearDisplayChannels dispChannels, ResampleEngine.ExporterState exporterState) :
            base(dib, LUT, ContrastLUT, dispChannels, exporterState)
        {
            PixelBuffer = new byte[ChannelCount];

            ChannelScales = ChannelMapper.LookUpMaxValues(dib.ChannelDepths);
			ChannelOffsets = ChannelMapper.LookUpRoundingOffsets(dib.ChannelDepths);

			// A signed image without a LUT gets a signed transform; an image with a LUT, or an
			// unsigned image, gets the profile transform built for the image width and channel
			// count.
			if (dib.Signed && Lut == null)
            {
                // If dib is signed and there is no LUT
                this.ColorTransform = PixelTransform.GetSignedTransform(dib.ColorSpace.Value, exporterState == null ? null : exporterState.ann);
            }
            else
            {
                this.ColorTransform = PixelTransform.GetProfileTransform(
                dib.ColorSpace.Value,
                ColorProfile,
                dib.Width,
                dib.ChannelCount,
                exporterState == null ? null : exporterState.ann);
            }
        }

        public override void ResetRow(int nRowNumber)
        {
            if(this.ColorTransform != null)
                this.ColorTransform.ResetRow(nRowNumber);
        }

        public override void GetPixel(byte[] content, int offset, int row, int column)
        {
            // PreTransform is given this retriever and the element offset of the row start;
            // Transform then reads the channel bytes from PixelBuffer starting at index 0.
            this.ColorTransform.PreTransform(this, row * RowStride, ChannelCount, row, column);

            this.ColorTransform.Transform(PixelBuffer, 0, content, offset);

            if(this.extraChannelProcessor != null)
                this.extraChannelProcessor.b(PixelBuffer, 0, content, offset);
			
            // The contrast LUT treats content at offset, offset+1 and offset+2 as blue, green and
            // red, and each lookup is indexed by the byte already written there.
            if (this.ContrastLut != null)
            {
                content[offset] = (byte)this.ContrastLut.BlueLUT[content[offset]];
                content[offset + 1] = (byte)this.ContrastLut.GreenLUT[content[offset + 1]];
                content[offset + 2] = (byte)this.ContrastLut.RedLUT[content[offset + 2]];
            }
        }

        public static PixelRetriever CreateRetriever(ArrayDIB dib, ImageGear.Core.ImGearColorProfile colorProfile, ImageGear.Core.ImGearLUT lut, ImageGear.Core.ImGearMultichannelLUT contrastLut, ImageGear.Core.ImGearDisplayChannels displayChannels, ResampleEngine.ExporterState exporterState)
        {
            // Dispatches on the deepest channel after BitUtils.RoundUpToChunk. Any result other
            // than 8, 16 or 32 goes to ThrowError with the unrounded depth, and the null return
            // follows that call.
            switch (BitUtils.RoundUpToChunk(BitUtils.GetMaxOf(dib.ChannelDepths)))
            {
			case 8:
				return new BytePixelRetriever(dib, colorProfile, lut, contrastLut, displayChannels, exporterState);
			case 16:
				return new ShortPixelRetriever(dib, colorProfile, lut, contrastLut, displayChannels, exporterState);
			case 32:
				return new IntPixelRetriever(dib, colorProfile, lut, contrastLut, displayChannels, exporterState);
			default:
				ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Max. channel depth exceeds supported value.", BitUtils.GetMaxOf(dib.ChannelDepths));
				return null;
            }
        }
    }

    internal class BytePixelRetriever : PixelRetriever
    {
        private byte[] pixels;
        
        public BytePixelRetriever(ArrayDIB dib, ImageGear.Core.ImGearColorProfile ColorProfile, ImageGear.Core.ImGearLUT LUT, ImageGear.Core.ImGearMultichannelLUT ContrastLUT, ImageGear.Core.ImGearDisplayChannels dispChannels, ResampleEngine.ExporterState exporterState) :
            base(dib, ColorProfile, LUT, ContrastLUT, dispChannels, exporterState)
        {
            this.pixels = (byte[])(object)dib.Pixels;
        }

        public override void RetrievePixel(int offset)
        {
            for (int i = 0; i < ChannelCount; i++)
            {
                if(Lut == null)
                {
                    // Scales by (255*v + offset)/scale: when v equals the channel's scale and the
                    // offset is smaller than it, the result is exactly 255. offset advances once
                    // per channel, so channels are read as consecutive interleaved elements.
                    base.PixelBuffer[i] = ClampToByte((uint)(255 * this.pixels[offset++] + (int)base.ChannelOffsets[i]) / base.ChannelScales[i]);
                }
                else
                {
                    base.PixelBuffer[i] = (byte)Lut[this.pixels[offset++]];
                }
            }
        }
    }

    internal class ShortPixelRetriever : PixelRetriever
    {
        private short[] pixels;
        private bool isSigned;

        public ShortPixelRetriever(ArrayDIB dib, ImageGear.Core.ImGearColorProfile ColorProfile, ImageGear.Core.ImGearLUT LUT, ImageGear.Core.ImGearMultichannelLUT ContrastLUT, ImageGear.Core.ImGearDisplayChannels dispChannels, ResampleEngine.ExporterState exporterState) :
            base(dib, ColorProfile, LUT, ContrastLUT, dispChannels, exporterState)
        {
            this.pixels = (short[])(object)dib.Pixels;
            this.isSigned = dib.Signed;
        }

        public override void RetrievePixel(int offset)
        {
            for (int i = 0; i < ChannelCount; i++)
            {
                if (Lut == null)
                {
                    // The ushort cast treats values above 32767 as unsigned; 255*65535 = 16711425
                    // still fits in an int.
                    base.PixelBuffer[i] = ClampToByte((uint)(255 * (ushort)this.pixels[offset++] + (int)base.ChannelOffsets[i]) / base.ChannelScales[i]);
                }
                else
                {
                    base.PixelBuffer[i] = this.isSigned ? (byte)Lut[this.pixels[offset++]] : (byte)Lut[(ushort)this.pixels[offset++]];
                }
            }
        }
    }

    internal class IntPixelRetriever : PixelRetriever
    {
        private int[] pixels;
        private bool isSigned;
        private bool isHighBitGrayscale;

        public IntPixelRetriever(ArrayDIB dib, ImageGear.Core.ImGearColorProfile ColorProfile, ImageGear.Core.ImGearLUT LUT, ImageGear.Core.ImGearMultichannelLUT ContrastLUT, ImageGear.Core.ImGearDisplayChannels dispChannels, ResampleEngine.ExporterState exporterState) :
            base(dib, ColorProfile, LUT, ContrastLUT, dispChannels, exporterState)
        {
            this.pixels = (int[])(object)dib.Pixels;
            this.isSigned = dib.Signed;
			this.isHighBitGrayscale = ((dib.ColorSpace.Value & ImageGear.Core.ImGearColorSpaceIDs.ColorMask) == ImageGear.Core.ImGearColorSpaceIDs.Grayscale && dib.BitDepth > 16);
        }

        public override void RetrievePixel(int offset)
        {
            for (int i = 0; i < ChannelCount; i++)
            {
                // The value is widened to ulong because 255 times a large 32-bit value overflows
                // 32 bits: 255*4294967295 is about 1.1e12.
                if(Lut == null)
                {
                    // LUT not exists
                    base.PixelBuffer[i] = ClampToByte((255 * ((ulong)((uint)this.pixels[offset++])) + base.ChannelOffsets[i]) / base.ChannelScales[i]);
                }
                else if (this.isHighBitGrayscale)
                {
                    // we can get here only if LUT exists
                    // if image is signed - preserved existing behaviour
                    // image isn't signed we need to put LUT field value - not signed.
                    if(this.isSigned)
                    {
                        base.PixelBuffer[i] = (byte)Lut[this.pixels[offset++]];
                    }
                    else
                    {
                        base.PixelBuffer[i] = (byte)Lut[((uint)this.pixels[offset++])];
                    }                        
                }
                else
                {
                    // All remaining LUT cases index with the signed int value.
                    base.PixelBuffer[i] = (byte)Lut[this.pixels[offset++]];
                }
            }
        }
    }

    /// <summary>
    /// Bypasses scaling, LUTs and color transforms. GetPixel copies only the first element of the
    /// pixel at (row, column), found at row*RowStride + column*ChannelCount, into content[offset].
    /// </summary>
    internal class DirectBytePixelRetriever : PixelConverter
    {
        private byte[] pixels;

        public DirectBytePixelRetriever(ArrayDIB dib, ImageGear.Core.ImGearColorProfile ColorProfile, ImageGear.Core.ImGearLUT LUT, ImageGear.Core.ImGearMultichannelLUT ContrastLUT, ImageGear.Core.ImGearDisplayChannels dispChannels, ResampleEngine.ExporterState exporterState) :
            base(dib, LUT, ContrastLUT, dispChannels, exporterState)
        {
            this.pixels = (byte[])(object)dib.Pixels;
        }

        /// <summary>
        /// Empty: there is no per-row state to reset.
        /// </summary>
        public override void ResetRow(int nRowNumber)
        {
        }

        public override void GetPixel(byte[] content, int offset, int row, int column)
        {
            content[offset] = this.pixels[(row * RowStride + (column * ChannelCount))];
        }
    }
}
