using System;
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion
{
	/// <summary>
	/// Iteratively moves each 8-bit grayscale pixel one level toward its neighbours within a
	/// rectangle, working in padded scratch buffers. The static fields make this class unsuitable
	/// for concurrent use.
	/// </summary>
	internal class GrayscaleSmoother
	{
        private static int channelsPerPixel;
		private static int bitsPerChannel;

        public static ImGearDIB SmoothGrayscale( ImGearDIB src, int cycles, IImGearRectangle rect )
        {
            if( IsGrayscale8Bit( src ) == false )
                ImGearException.ThrowError( ImGearErrorCodes.REQUIRE_8BIT_GRAYSCALE_1CHANNEL );

            channelsPerPixel = 1;
            bitsPerChannel = 8;
            ImGearRectangle dstRect = RectangleHelper.ResolveRectangle( src, rect );

            int rectWidth = dstRect.Width;
            int rectHeight = dstRect.Height;

            // Data storage which is used during each iteration. 
            Array temp1 = null;
            Array temp2 = null;

            switch( bitsPerChannel )
            {
                case 8:
                    // The buffers have one extra pixel on every side, so neighbour reads at the
                    // rectangle edge stay inside the array. The border stays zero throughout.
                    temp1 = new byte[ ( rectWidth + 2 ) * ( rectHeight + 2 ) * channelsPerPixel ];
                    temp2 = new byte[ ( rectWidth + 2 ) * ( rectHeight + 2 ) * channelsPerPixel ];
                    break;
            }

            // Clear the temporary data storages.
            Array.Clear( temp1, 0, temp1.Length );
            Array.Clear( temp2, 0, temp2.Length );

            // For now let's to suppose that src is 1 channel 8bit/channel.
            CopyImageFromSrc( src, temp1, dstRect);

            // Each cycle runs four directional passes; zero cycles copy the area back unchanged.
            for ( int i = 0; i < cycles; ++i )
            {
                SharpenIteration( temp1, temp2, rectWidth, rectHeight );
            }

            //Copy the result to source
            CopyImageToDst( src, temp1, dstRect);

            return src;
        }

		/// <summary>
		/// Copies values from the DIB to a byte array which has an empty border row and column on each side
        /// to prevent memory access violation during edge detection.
		/// </summary>
		private static void CopyImageFromSrc( ImGearDIB src, Array allocatedMemory, IImGearRectangle dstRect )
		{
			int extWidth = dstRect.Width + 2;
			int extHeight = dstRect.Height + 2;
			int ptrAllocated = 0;

            // Bottom and Top are passed as the start and end rows; GetAreaCopy orders the corners,
            // so either order works.
            ImGearPixelArray srcAreaPixelArr = src.GetAreaCopy(dstRect.Left, dstRect.Bottom, dstRect.Right, dstRect.Top);

			switch ( bitsPerChannel )
			{
				case 8:
                    byte[] allocatedBytePtr = (byte[])allocatedMemory;
                    for ( int i = 1; i < extHeight - 1; i++ )
                    {
                        for ( int j = 1; j < extWidth - 1; j++ )
						{
                            // Pixels go into the inner region only; row i of the padded buffer is
                            // extWidth elements long.
                            allocatedBytePtr[ i * extWidth + j ] = (byte)srcAreaPixelArr.Data.GetValue(ptrAllocated++);
                        }
                    }
					break;
			}
        }

        /// <summary>
        /// Copies the inner part of the working buffer back to the area of src given by dstRect.
        /// </summary>
        private static void CopyImageToDst( ImGearDIB src, Array allocatedMemory, IImGearRectangle dstRect )
        {
            int rectWidth = dstRect.Width;
            int rectHeight = dstRect.Height;
            int ptrAllocated = 0;
            ImGearPixelArray pixelsArray = new ImGearPixelArray(rectWidth * rectHeight, 1, 8);
            rectWidth += 2;
            rectHeight += 2;

            switch ( bitsPerChannel )
            {
                case 8:
                    byte[] allocatedBytePtr = (byte[])allocatedMemory;
                    for ( int i = 1; i < rectHeight - 1; i++ )
                    {
                        for ( int j = 1; j < rectWidth - 1; j++ )
                        {
                            pixelsArray.Data.SetValue( allocatedBytePtr[i * rectWidth + j], ptrAllocated++);
                        }
                    }
                    break;
            }
            src.UpdateAreaFrom(dstRect.Left, dstRect.Bottom, dstRect.Right, dstRect.Top, pixelsArray);
        }

		/// <summary>
		/// A single iteration is decomposed to 4 partial iterations. At each partial iteration data from
		/// memInput is tranferred into memOutput. Afterward the data is transferred from memOutput to memInput.
		/// After these two memory copies we have one partial iteration. Each of the partial iterations
		/// uses different edge detection filters which are applied to memInput.
		/// </summary>
		private static void SharpenIteration( Array memInput, Array memOutput, int rectWidth, int rectHeight )
		{
            // The four directions are horizontal, vertical and the two diagonals. Each direction
            // is processed in both senses in SharpenPass.
            SharpenPass( memInput, memOutput, rectWidth, rectHeight,  1, 0);
            SharpenPass( memInput, memOutput, rectWidth, rectHeight,  0, 1);
            SharpenPass( memInput, memOutput, rectWidth, rectHeight,  1, 1);
            SharpenPass( memInput, memOutput, rectWidth, rectHeight,  1,-1);
		}

        private static void SharpenPass( Array memInput, Array memOutput, int rectWidth, int rectHeight,
                                         int nOffset, int nStride )
        {
            // High passes run before low passes; each call reads memInput, writes memOutput, then
            // writes the result back to memInput.
            HighPassSharpen( memInput, memOutput, rectWidth, rectHeight, nOffset, nStride );
            HighPassSharpen( memInput, memOutput, rectWidth, rectHeight, -nOffset, -nStride );
            LowPassSharpen( memInput, memOutput, rectWidth, rectHeight, -nOffset, -nStride );
            LowPassSharpen( memInput, memOutput, rectWidth, rectHeight, nOffset, nStride );
        }

		/// <summary>
		/// A single partial iteration. High edge detection of the DIB.
		/// </summary>
		private static void HighPassSharpen( Array memInput, Array memOutput, int width, int height, int offset, int stride )
		{
            int i, j;
			
			/* Offset to middle pixels. */
			int memPtr = width + 2 + 1;

			/* Calculate the offset for wich pixels are compared. */
			/* Column difference */
			int d;
			/* Line difference */
			int c = offset * ( width + 2 ) + stride;
			
			/* Fanally calculte the diffs. */
			d = -c;

			/* Store the values of the offsets. */
            int memPtr5 = memPtr;
            int memPtr6 = memPtr;
            int memPtr7 = memPtr6 + d;
            int memPtr8 = memPtr5 + d;
            int memPtr9 = memPtr5 + c;
			int tt1 = memPtr;
			int tt3 = memPtr8;
            int tt2 = memPtr5;

            byte[] allocatedBytePtr;
            byte[] allocatedBytePtr2;
			byte ptr_1;

			switch ( bitsPerChannel )
			{
				case 8:
                    allocatedBytePtr = (byte[])memInput;
                    allocatedBytePtr2 = (byte[])memOutput;
                    /* First do the largest. If in the average neighboor is
					   pixel which is bigger than the current with at least 
					   two units increment it with one. */
                    for ( i = 0; i < height; ++i )
                    {
                        for ( j = 0; j < width; ++j )
                        {
                            ptr_1 = allocatedBytePtr[memPtr6];
                            // The comparison is done in int, so ptr_1 + 2 cannot wrap. A pixel at
                            // 255 is raised only if its neighbour is at least 257, which never
                            // happens.
                            if( allocatedBytePtr[memPtr8] >= ptr_1 + 2 )
                            {
                                ptr_1 += (byte)1;
                            }
                            allocatedBytePtr2[memPtr5] = ptr_1; /* Calculate max for every pixel. */
                            ++memPtr5;
                            ++memPtr6;
                            ++memPtr8;
                        }
                        memPtr5 += 2;
                        memPtr6 += 2;
                        memPtr8 += 2;
                    }
					memPtr6 = tt1;
					memPtr5 = tt2;
					memPtr8 = tt3;
					for ( i = 0; i < height; i++ )
					{
						for ( j = 0; j < width; j++ )
						{
                            ptr_1 = allocatedBytePtr2[memPtr5];
                            // The second sweep reads the first sweep's output on both sides, c and
                            // -c, so a pixel rises only when both neighbours allow it.
                            if( allocatedBytePtr2[memPtr9] >= ptr_1 &&
                                allocatedBytePtr2[memPtr7] > ptr_1 )
                            {
                                ptr_1 += (byte)1;
                            }
                            allocatedBytePtr[memPtr6] = ptr_1;
                            ++memPtr6;
                            ++memPtr5;
                            ++memPtr7;
                            ++memPtr9;
						}
                        memPtr6 += 2;
                        memPtr5 += 2;
                        memPtr7 += 2;
                        memPtr9 += 2;
					}
					break;
			}
		}

		/// <summary>
		/// A single partial iteration. Low edge detection of the DIB.
		/// </summary>
		private static void LowPassSharpen( Array memInput, Array memOutput, int width, int height, int offset, int stride )
		{
            int i, j;

			/* Offset to middle pixels. */
			int memPtr = width + 2 + 1;

			/* Calculate the offset for wich pixels are compared. */
			/* Column difference */
			int d;
			/* Line difference */
			int c = offset * ( width + 2 ) + stride;

			/* Fanally calculte the diffs. */
			d = -c;

			/* Store the values of the offsets. */
            int memPtr5 = memPtr;
            int memPtr6 = memPtr;
            int memPtr7 = memPtr6 + d;
            int memPtr8 = memPtr5 + d;
            int memPtr9 = memPtr5 + c;
			int tt1 = memPtr;
			int tt3 = memPtr8;
            int tt2 = memPtr5;

            byte[] allocatedBytePtr;
            byte[] allocatedBytePtr2;
			byte ptr_1;

			switch ( bitsPerChannel )
			{
				case 8:
                    allocatedBytePtr = (byte[])memInput;
                    allocatedBytePtr2 = (byte[])memOutput;

                    /* First do the lowest. If in the average neighboor is
					   pixel which is smallerthan the current with at least 
					   two units decrement it with one. */
                    for ( i = 0; i < height; ++i )
                    {
                        for ( j = 0; j < width; ++j )
                        {
                            ptr_1 = allocatedBytePtr[memPtr6];
                            // A pixel at 0 or 1 is never lowered, because the condition requires a
                            // neighbour value at or below -1 or -2.
                            if( allocatedBytePtr[memPtr8] <= ptr_1 - 2)
                            {
                                --ptr_1;
                            }
                            allocatedBytePtr2[memPtr5] = ptr_1;  /* Calculate min for every pixel. */
                            ++memPtr5;
                            ++memPtr6;
                            ++memPtr8;
                        }
                        memPtr5 += 2;
                        memPtr6 += 2;
                        memPtr8 += 2;
                    }

					memPtr6 = tt1;
					memPtr5 = tt2;
					memPtr8 = tt3;
					for ( i = 0; i < height; i++ )
					{
						for ( j = 0; j < width; j++ )
						{
                            ptr_1 = allocatedBytePtr2[memPtr5];
                            if( allocatedBytePtr2[memPtr9] <= ptr_1 &&
                                allocatedBytePtr2[memPtr7] < ptr_1 )
                            {
                                --ptr_1;
                            }
                            allocatedBytePtr[memPtr6] = ptr_1;
                            ++memPtr6;
                            ++memPtr5;
                            ++memPtr7;
                            ++memPtr9;
						}
                        memPtr6 += 2;
                        memPtr5 += 2;
                        memPtr7 += 2;
                        memPtr9 += 2;
					}
					break;
			}
		}

        /// <summary>
        /// Checks if pointed DIB corresponds to 8 bits per channel single channel grayscale image.
        /// </summary>
        /// <returns>Returns true if pointed ImGearDIB corresponds to mentioned above image type, otherwise false.</returns>
        public static bool IsGrayscale8Bit( ImGearDIB src )
        {
            ImGearColorSpace colorSpace = src.ColorSpace;
            int chCount = src.ChannelCount, bitDepth = src.BitDepth;
            // Only an exact single 8-bit grayscale channel qualifies; 16-bit grayscale and
            // grayscale with alpha are rejected.
            if ( ( ( colorSpace.Value != ImGearColorSpaceIDs.Grayscale ) ||
                ( chCount != 1 ) || ( bitDepth != 8 ) ) )
            {
                return false;
            }

            return true;
        }
	}
}
