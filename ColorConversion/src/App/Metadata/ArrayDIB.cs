/*
 * Stores an uncompressed DIB as one flat array whose element type follows the bits per channel
 * (byte, short or int), with the channels of a pixel side by side and each row padded to a 32-bit
 * boundary. The constructor computes the row stride once, and the accessors find a pixel at row
 * times stride plus column times channel count. Row, column, line and area copies move pixels
 * between that padded array and a packed ImGearPixelArray that has no row padding. Storage must be
 * allocated, through the constructor flag or AllocateImage, before pixels can be read or written.
 */
using System;
using ImageGear.Core;

namespace App.Metadata
{
	internal class ArrayDIB : ImageGear.Core.ImGearDIB
	{
        /// <summary>
        /// Pixel storage: a byte[], short[] or int[] of GetBufferSize() elements for 8, 16 or 32
        /// bits per channel, and null while unallocated, which is what IsEmpty reports.
        /// </summary>
        public Array Pixels;
        /// <summary>
        /// Elements per row including padding, fixed at construction; row y starts at y times this
        /// value.
        /// </summary>
        private int rowStride;

        /// <summary>
        /// Throws when fewer channels are given than the color space needs for its color and alpha
        /// channels; with allocateBits false the DIB stays empty until AllocateImage is called.
        /// </summary>
        public ArrayDIB( int width, int height, ImGearColorSpace colors, int[] channels, bool allocateBits )
            : base( width, height, colors, channels )
		{
			/* Calculate the offset to the start of each line in DIB image */
            if( channels.Length < colors.ColorChannelCount + colors.AlphaChannelCount )
			{
				ImGearException.ThrowError(
					ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
					"Specified colorspace not compatible with given channels structure.", (int)colors.Value );
			}

            // Uses the channel array and rounded bits per channel set by the base constructor, so
            // the stride counts elements of the same type that AllocateImage picks.
            rowStride = ComputeRowStride(Width, ChannelDepths.Length, BitsPerChannel);
            if(allocateBits)
            {
                AllocateImage();
            }
		}

        /// <summary>
        /// Emptiness means only that no pixel array exists; width, height and stride are set even
        /// when empty.
        /// </summary>
        public override bool IsEmpty()
		{
			return null == Pixels;
		}

        #region Public Methods
        public int GetRowStride()
        {
            return rowStride;
        }

        /// <summary>
        /// Returns the row length in array elements, not bytes: the row's bit count is rounded up
        /// to a multiple of 32 and then divided by the bits per channel.
        /// </summary>
        public static int ComputeRowStride( int width, int channelCount, int bitsPerChannel )
        {
            int dataOffset;
            // Zero bits per channel would divide by zero below, so the stride is reported as 0.
            if( bitsPerChannel == 0 )
            {
                dataOffset = 0;
            }
            else
            {
                // Addition binds tighter than &, so this is (bits + 31) & ~31. Example: width 3, 3
                // channels, 8 bits gives 72 bits, rounded up to 96, so 12 elements with 3 of them
                // padding; width 3, 1 channel, 16 bits gives 48, rounded to 64, so 4 elements.
                dataOffset = ( width * bitsPerChannel * channelCount + 31 & ~31 ) / bitsPerChannel;
            }
            return dataOffset;
        }

		/// <summary> Calculates the size of the pixel array in elements.</summary>
		/// <returns> The size of the pixel array in elements.</returns>
		public int GetBufferSize()
		{
            // The product is taken in long so that a large height times stride is caught by the
            // check below instead of wrapping to a negative int.
            long dataSize = (long)Height * (long)rowStride;
            if ( dataSize > Int32.MaxValue )
            {
                ImGearException.ThrowError(
                    ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
                    "Image dimensions are too big." );
            }
            return (int)dataSize;
		}

        /// <summary> Gets the offset of the specified row in the pixel array.</summary>
        /// <returns> The offset of the row.</returns>
        public int GetRowOffset( int row ) 
        {
            // A rows data is 32 bit aligned.
            return GetRowStride() * row;
        }

        #endregion

		#region Members overrides
        public override ImGearArrayRef GetImage()
        {
            return new ImGearArrayRef( Pixels );
        }

        /// <summary>
        /// The reference's offset is GetRowOffset(row), and callers add column times channel count
        /// to it; the row is not range-checked here.
        /// </summary>
        public override ImGearArrayRef GetRaster( int row )
        {
            return new ImGearArrayRef( Pixels, GetRowOffset( row ) );
        }

		/// <summary>
		/// Returns a new pixel holding the channel values at (XPos, YPos), or throws when the DIB
		/// is empty or the position lies outside the image.
		/// </summary>
		public override ImGearPixel GetPixelCopy( int XPos, int YPos )
		{
            int channelCount = ChannelDepths.Length;
            ImGearPixel pixel = new ImGearPixel( channelCount, BitsPerChannel );
            if( IsEmpty() == false &&
                0 <= XPos && XPos < Width &&
                0 <= YPos && YPos < Height )
            {
                // Example: stride 12 and 3 channels put (2, 1) at 12 + 6 = 18, covering elements
                // 18 to 20.
                int offset = GetRowOffset( YPos ) + XPos * channelCount;

                Array.Copy( Pixels, offset, pixel.Channels, 0, channelCount );
            }
            else
            {
                ImGearException.ThrowError(
                    ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
            }

            return pixel;
		}

		/// <summary>
		/// The pixel must match this DIB's channel count and bits per channel; a mismatch or an
		/// out-of-range position throws instead of writing.
		/// </summary>
		public override void UpdatePixelFrom( int XPos, int YPos, ImGearPixel Pixel )
		{
            int channelCount = ChannelDepths.Length;
            if ( 0 <= XPos && XPos < Width &&
                 0 <= YPos && YPos < Height &&
                 channelCount == Pixel.ChannelCount &&
                 Pixel.BitsPerChannel == BitsPerChannel )
			{
                int offset = GetRowOffset( YPos ) + XPos * channelCount;

                Array.Copy( Pixel.Channels, 0, Pixels, offset, channelCount );
			}
			else
			{
                ImGearException.ThrowError(
                    ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
            }
		}

        /// <summary>
        /// Copies PointCount pixels of row YPos, starting at XPos, into a packed array. A negative
        /// XPos is moved to 0 and a run past the right edge is cut short, so Width 10, XPos 7,
        /// PointCount 5 copies 3 pixels; a bad row or no pixels left throws.
        /// </summary>
        public override ImGearPixelArray GetRowCopy( int XPos, int YPos, int PointCount )
        {
            int channelsQty = ChannelDepths.Length;
            int bitDepth = BitsPerChannel;

            if(XPos < 0)
            {
                XPos = 0;
            }
            if(XPos + PointCount > Width)
            {
                PointCount = Width - XPos;
            }

            ImGearPixelArray pixelsArray = new ImGearPixelArray( PointCount, channelsQty, bitDepth );
            if( 0 <= YPos && YPos < Height && 0 < PointCount)
            {
                ImGearArrayRef rasterRef = GetRaster(YPos);
                int offset = rasterRef.Offset + XPos * channelsQty;
                Array.Copy( rasterRef.Content, offset, pixelsArray.Data, 0, PointCount * channelsQty );
            } 
            else
            {
                ImGearException.ThrowError(
                    ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE );
            }

            return pixelsArray;
        }

        /// <summary>
        /// Writes PixArray's pixels into row YPos from XPos on, clipped the same way as GetRowCopy,
        /// so only the pixels that fit inside the width are written.
        /// </summary>
        public override void UpdateRowFrom( int XPos, int YPos, ImGearPixelArray PixArray )
        {
            int channelsQty = ChannelDepths.Length;
            int bitDepth = BitsPerChannel;
            int pointCount = PixArray.PixelCount;

            if( XPos < 0 )
            {
                XPos = 0;
            }

            if( XPos + pointCount > Width )
            {
                pointCount = Width - XPos;
            }

            if( 0 <= YPos && YPos < Height && 0 < pointCount )
            {
                ImGearArrayRef rasterRef = GetRaster(YPos);
                int offset = rasterRef.Offset + XPos * channelsQty;
                // The same element type allows one block copy; otherwise each channel value is
                // read through the pixel array's indexer and cast to this DIB's element type.
                if( rasterRef.Content.GetType() == PixArray.Data.GetType() )
                {
                    // This copies only the clipped pointCount pixels.
                    Array.Copy( PixArray.Data, 0, rasterRef.Content, offset, pointCount * channelsQty );
                }
                else
                {
                    // The branches follow AllocateImage: 8 bits means byte[], 16 bits means
                    // short[], and any other depth is treated as int[].
                    if( bitDepth == 8 )
                    {
                        byte[] bytes = (byte[])rasterRef.Content;
                        for( int i = 0; i < pointCount; ++i)
                        {
                            for(int j = 0; j < channelsQty; ++j)
                            {
                                bytes[offset] = (byte)PixArray[i, j];
                                ++offset;
                            }
                        }
                    } 
                    else if(bitDepth == 16)
                    {
                        short[] shorts = (short[])rasterRef.Content;
                        for( int i = 0; i < pointCount; ++i)
                        {
                            for(int j = 0; j < channelsQty; ++j)
                            {
                                shorts[offset] = (short)PixArray[i, j];
                                ++offset;
                            }
                        }
                    }
                    else
                    {
                        int[] integers = (int[])rasterRef.Content;
                        for( int i = 0; i < pointCount; ++i)
                        {
                            for(int j = 0; j < channelsQty; ++j)
                            {
                                integers[offset] = PixArray[i, j];
                                ++offset;
                            }
                        }
                    }
                }

            } 
            else
            {
                ImGearException.ThrowError(
                    ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
            }
        }

        /// <summary>
        /// Copies PointCount pixels down column XPos from row YPos into a packed array, clipping
        /// rows to the image the way GetRowCopy clips columns; a bad column or no rows left throws.
        /// </summary>
        public override ImGearPixelArray GetColumnCopy( int XPos, int YPos, int PointCount )
        {
            int i;

            int bitsPerChannel = BitsPerChannel;
            int channelsQty = ChannelDepths.Length;
            // Recomputes the stride in bytes and converts it to elements; for 8, 16 and 32 bits
            // this equals rowStride, e.g. width 3, 1 channel, 16 bits gives 8 bytes and then 4
            // elements.
            int rowLength = ( ( Width * ChannelCount * BitsPerChannel + 31 ) & (~31) ) >> 3;
            rowLength /= BitsPerChannel / 8;

            if( YPos < 0 )
            {
                YPos = 0;
            }

            if( YPos + PointCount > Height )
            {
                PointCount = Height - YPos;
            }

            ImGearPixelArray pixelsArray = new ImGearPixelArray( PointCount, channelsQty, bitsPerChannel );

            if( 0 <= XPos && XPos < Width && 0 < PointCount )
            {
                ImGearArrayRef rasterRef = GetRaster(YPos);
                // Start of the first pixel; each later pixel lies one row length further on.
                int offset = rasterRef.Offset + XPos * channelsQty;

                int j;
                int lineLength = rowLength;
                int indexInPixArr = 0;

                // Both casts expect arrays of this depth's element type; any other type makes the
                // cast throw.
                if ( bitsPerChannel == 8 )
                {
                    byte[] content = (byte[])rasterRef.Content;
                    byte[] arrayContent = (byte[])pixelsArray.Data;
                    for( i = 0; i < PointCount; ++i )
                    {
                        for(j = 0; j < channelsQty; ++j)
                        {
                            arrayContent[indexInPixArr++] = content[offset + j];
                        }
                        offset += lineLength;
                    }
                }
                else if ( bitsPerChannel == 16 )
                {
                    short[] content = (short[])rasterRef.Content;
                    short[] arrayContent = (short[])pixelsArray.Data;
                    for( i = 0; i < PointCount; ++i )
                    {
                        for(j = 0; j < channelsQty; ++j)
                        {
                            arrayContent[indexInPixArr++] = content[offset + j];
                        }
                        offset += lineLength;
                    }
                }
                else
                {
                    int[] content = (int[])rasterRef.Content;
                    int[] arrayContent = (int[])pixelsArray.Data;
                    for( i = 0; i < PointCount; ++i )
                    {
                        for(j = 0; j < channelsQty; ++j)
                        {
                            arrayContent[indexInPixArr++] = content[offset + j];
                        }
                        offset += lineLength;
                    }
                }
            } 
            else
            {
                ImGearException.ThrowError(
                    ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
            }

            return pixelsArray;
        }

        /// <summary>
        /// Writes PixArray's pixels down column XPos from row YPos, clipping rows as GetColumnCopy
        /// does; PixArray.Data must hold the same element type as Pixels, because both are cast to
        /// one array type.
        /// </summary>
        public override void UpdateColumnFrom( int XPos, int YPos, ImGearPixelArray PixArray )
        {
            int i;

            int channelsQty = ChannelDepths.Length;
            int bitDepth = BitsPerChannel;
            int pointCount = PixArray.PixelCount;

            if( YPos < 0 )
            {
                YPos = 0;
            }

            if( YPos + pointCount > Height )
            {
                pointCount = Height - YPos;
            }

            if( 0 <= XPos && XPos < Width && 0 < pointCount )
            {
                ImGearArrayRef rasterRef = GetRaster(YPos);
                int j;
                // Gives the same start as the raster's offset plus the column, matching
                // GetColumnCopy.
                int offset = GetRowOffset( YPos ) + XPos * channelsQty;
                int lineLength = GetRowStride();

                int indexInPixArr = 0;

                if ( bitDepth == 8 )
                {
                    byte[] content = (byte[])rasterRef.Content;
                    byte[] arrayContent = (byte[])PixArray.Data;
                    for( i = 0; i < pointCount; ++i )
                    {
                        for(j = 0; j < channelsQty; ++j)
                        {
                            content[offset + j] = arrayContent[indexInPixArr++];
                        }
                        offset += lineLength;
                    }
                }
                else if ( bitDepth == 16 )
                {
                    short[] content = (short[])rasterRef.Content;
                    short[] arrayContent = (short[])PixArray.Data;
                    for( i = 0; i < pointCount; ++i )
                    {
                        for(j = 0; j < channelsQty; ++j)
                        {
                            content[offset + j] = arrayContent[indexInPixArr++];
                        }
                        offset += lineLength;
                    }
                }
                else
                {
                    int[] content = (int[])rasterRef.Content;
                    int[] arrayContent = (int[])PixArray.Data;
                    for( i = 0; i < pointCount; ++i )
                    {
                        for(j = 0; j < channelsQty; ++j)
                        {
                            content[offset + j] = arrayContent[indexInPixArr++];
                        }
                        offset += lineLength;
                    }
                }
            } 
            else
            {
                ImGearException.ThrowError(
                    ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE );
            }
        }

        /// <summary>
        /// Samples the straight path from (x1, y1) toward (x2, y2) with an incremental error walk,
        /// and throws if any of the four coordinates is outside the image. It returns max(|dx|,
        /// |dy|) pixels: the start is included, the end is not, and equal endpoints give an empty
        /// array.
        /// </summary>
        public override ImGearPixelArray GetLineCopy( int x1, int y1, int x2, int y2 )
        {
            if( 0 > x1 || Width <= x1 ||
                0 > y1 || Height <= y1 ||
                0 > x2 || Width <= x2 ||
                0 > y2 || Height <= y2 )
            {
                ImGearException.ThrowError(
                    ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE );
            }

            int i;

            int[] channels = ChannelDepths;
            int chCount = channels.Length;
            int bitsLength = BitsPerChannel;
            int x = 0, y = 0;
            int dx = x2 - x1;
            int dy = y2 - y1;
            // The step per axis is +1, 0 or -1, taken from the sign of the difference; the
            // differences are then made absolute.
            int incx = ( dx > 0 ) ? 1 : ( ( dx == 0 ) ? 0 : -1 );
            int incy = ( dy > 0 ) ? 1 : ( ( dy == 0 ) ? 0 : -1 );

            if ( dx < 0 )
            {
                dx = -dx;
            }

            if ( dy < 0 )
            {
                dy = -dy;
            }

            // The longer axis sets the number of samples and advances by one pixel per sample.
            int num = ( dx > dy ) ? dx : dy;

            int index = 0;
            int rowLength = GetRowStride();
            int pixelLength = chCount;
            ImGearPixelArray pixArr = new ImGearPixelArray( num, chCount, bitsLength );
            ImGearArrayRef rasterRef = GetRaster(y1);
            int rasterPtr = rasterRef.Offset;

            // X-major walk: y gathers dy per sample, and the row pointer moves one row each time
            // it exceeds num. Example from (0,0) to (4,2): num is 4 and the copied pixels are
            // (0,0), (1,0), (2,0), (3,1).
            if ( dx > dy )
            {
                for( i = 0; i < num; ++i )
                {
                    Array.Copy( rasterRef.Content, rasterPtr + x1 * pixelLength, pixArr.Data, index, pixelLength );
                    index += pixelLength;
                    x1 += incx;
                    y += dy;

                    if ( y > num )
                    {
                        y -= num;
                        rasterPtr += incy * rowLength;
                    }
                }
            }
            else
            {
                // Y-major walk, also taken when dx equals dy: the row moves on every sample, and x
                // advances when the dx accumulator exceeds num.
                for( i = 0; i < num; ++i )
                {
                    Array.Copy( rasterRef.Content, rasterPtr + x1 * pixelLength, pixArr.Data, index, pixelLength );
                    index += pixelLength;
                    rasterPtr += incy * rowLength;
                    x += dx;

                    if (x > num)
                    {
                        x -= num;
                        x1 += incx;
                    }
                }
            }

            return pixArr;
        }

		/// <summary>
		/// Writes along the same walk as GetLineCopy, touching the same positions in the same
		/// order; PixArray.Data must hold at least num times the channel count elements.
		/// </summary>
		public override void UpdateLineFrom(int x1, int y1, int x2, int y2, ImGearPixelArray PixArray)
		{
			if( 0 > x1 || Width <= x1 ||
				0 > y1 || Height <= y1 ||
				0 > x2 || Width <= x2 ||
				0 > y2 || Height <= y2 )
			{
				ImGearException.ThrowError(
					ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE );
			}

			int i;
			
			int[] channels = ChannelDepths;
			int chCount = channels.Length;
			int x = 0, y = 0;
			int dx = x2 - x1;
			int dy = y2 - y1;
			int incx = ( dx > 0 ) ? 1 : ( ( dx == 0 ) ? 0 : -1 );
			int incy = ( dy > 0 ) ? 1 : ( ( dy == 0 ) ? 0 : -1 );
			
			if ( dx < 0 )
			{
				dx = -dx;
			}

			if ( dy < 0 )
			{
				dy = -dy;
			}

			int num = ( dx > dy ) ? dx : dy;

			int index = 0;
			int rowLength = GetRowStride();
			int pixelLength = chCount;
			ImGearArrayRef rasterRef = GetRaster(y1);
			int rasterPtr = rasterRef.Offset;

			if ( dx > dy )
			{
				for( i = 0; i < num; ++i )
				{
					Array.Copy( PixArray.Data, index, rasterRef.Content, rasterPtr + x1 * pixelLength, pixelLength );
                    index += pixelLength;
					x1 += incx;
					y += dy;

					if ( y > num )
					{
						y -= num;
						rasterPtr += incy * rowLength;
					}
				}
			}
			else
			{
				for( i = 0; i < num; ++i )
				{
					Array.Copy( PixArray.Data, index, rasterRef.Content, rasterPtr + x1 * pixelLength, pixelLength );
					index += pixelLength;
					rasterPtr += incy * rowLength;
					x += dx;

					if (x > num)
					{
						x -= num;
						x1 += incx;
					}
				}
			}
		}

        /// <summary>
        /// Copies the rectangle between two corners, inclusive, into a packed array row by row. The
        /// corners are first clamped to the image (x1 and y1 to at least 0, x2 and y2 to the last
        /// column and row) and then swapped if reversed.
        /// </summary>
        public override ImGearPixelArray GetAreaCopy( int x1, int y1, int x2, int y2 )
        {
            if ( x1 < 0 )
            {
                x1 = 0;
            }
            if ( y1 < 0 )
            {
                y1 = 0;
            }
            if ( x2 >= Width )
            {
                x2 = Width - 1;
            }
            if ( y2 >= Height )
            {
                y2 = Height - 1;
            }

            int temp;
            int chCount = ChannelDepths.Length;
            int bitsLength = BitsPerChannel;
            if ( x2 < x1 )
            {
                temp = x2;   x2 = x1;   x1 = temp;
            }
            if ( y2 < y1 )
            {
                temp = y2;   y2 = y1;   y1 = temp;
            }

            // Example: x from 1 to 3 and y from 0 to 1 with 3 channels give 3 pixels and 9
            // elements per row, and 6 pixels or 18 elements in all.
            int totalWidth = x2 - x1 + 1;
            int pixelWidth = totalWidth * chCount;
            int pixelCount = totalWidth * ( y2 - y1 + 1 );
            ImGearPixelArray pixArr = new ImGearPixelArray( pixelCount, chCount, bitsLength );
            int index = 0;

            // Each source row is read from its padded position but written packed, so index moves
            // by pixelWidth and not by the stride.
            for ( int i = y1; i <= y2; ++i )
            {
                ImGearArrayRef rasterRef = GetRaster(i);
                int ptr = rasterRef.Offset + x1 * chCount;
                Array.Copy( rasterRef.Content, ptr, pixArr.Data, index, pixelWidth );

                index += pixelWidth;
            }

            return pixArr;
        }

        /// <summary>
        ///     Updates pointed area in image by values passed.
        /// </summary>
        /// <param name="x1">X coordinate of the upper left corner.</param>
        /// <param name="y1">Y coordinate of the upper left corner.</param>
        /// <param name="x2">X coordinate of the lower right corner.</param>
        /// <param name="y2">Y coordinate of the lower right corner.</param>
        /// <param name="PixArray">Storage of pixel values</param>
		public override void UpdateAreaFrom( int x1, int y1, int x2, int y2, ImGearPixelArray PixArray )
		{
			// Unlike GetAreaCopy, this only orders the corners, and any corner outside the image
			// throws instead of being clamped.
			int temp;
			if ( x2 < x1 )
			{
				temp = x2;   x2 = x1;   x1 = temp;
			}
			if ( y2 < y1 )
			{
				temp = y2;   y2 = y1;   y1 = temp;
			}

			if( 0 > x1 || Width <= x1 ||
				0 > x2 || Width <= x2 ||
				0 > y1 || Height <= y1 ||
				0 > y2 || Height <= y2 )
			{
				ImGearException.ThrowError(
					ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE );
			}

			int i;

            int chCount = ChannelDepths.Length;

			int totalWidth = x2 - x1 + 1;
            int pixelWidth = totalWidth * chCount;

			int index = 0;

			// PixArray.Data is read as packed rows of pixelWidth elements, the layout GetAreaCopy
			// produces, so it must hold at least (y2 - y1 + 1) times pixelWidth elements.
			for ( i = y1; i <= y2; ++i )
			{
				ImGearArrayRef rasterRef = GetRaster(i);
                int ptr = rasterRef.Offset + x1 * chCount;
				Array.Copy( PixArray.Data, index, rasterRef.Content, ptr, pixelWidth );

				index += pixelWidth;
			}
        }

		#endregion

		#region Protected Methods
        /// <summary>
        /// Replaces any existing storage with a new zero-filled array sized by GetBufferSize; bits
        /// per channel other than 8, 16 or 32 leave Pixels null, so IsEmpty stays true.
        /// </summary>
        public override void AllocateImage()
        {
            Pixels = null;

            switch (BitsPerChannel)
            {
                case 8:
                    Pixels = new byte[GetBufferSize()];
                    break;
                case 16:
                    Pixels = new short[GetBufferSize()];
                    break;
                case 32:
                    Pixels = new int[GetBufferSize()];
                    break;
            }
        }

        #endregion
        /// <summary>
        /// The base CopyPixels calls this only after checking that both DIBs have the same type and
        /// size, which makes the cast and the full-array copy fit; if either side is empty, nothing
        /// is copied.
        /// </summary>
        protected override void CopyImageTo( ImGearDIB dib )
        {
            if( ( IsEmpty() == false ) &&
                ( dib.IsEmpty() == false ) )
            {
                Pixels.CopyTo( ((ArrayDIB)dib).Pixels, 0 );
            }
        }

    }
}
