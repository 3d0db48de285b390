/*
 * Holds a complex-valued raster as two row-major double planes, real and imaginary, each of width
 * × height elements, and converts between them and grayscale pages. Construction either allocates
 * zeroed planes of a given size or loads one or two equally sized single-channel grayscale pages
 * of 8, 16 or 32 bits through LoadPage. ImGearArrayRef values built on the plane arrays give
 * access to single rows of either plane. ToImage reduces both planes to one real value per pixel
 * with Convert, then stretches the range of those values linearly onto an 8- or 16-bit grayscale
 * page and reports the offset and scale it used. Initialize sets the signature that IsValid checks
 * along with the two arrays.
 */
namespace ImageGear.FreqIP
{
    using ImageGear.Core;
    using System;

    public sealed class ImGearComplexObject
    {
        /// <summary>
        /// Real parts, row-major: a pixel's element is row × width + column.
        /// </summary>
        private double[] realData;
        /// <summary>
        /// Imaginary parts in the same layout; this plane stays all zero when no imaginary page is
        /// loaded.
        /// </summary>
        private double[] imaginaryData;
        private int width;
        private int height;
        /// <summary>
        /// The value Initialize writes into signature; IsValid treats any other value as not
        /// initialized.
        /// </summary>
        private const int ValidSignature = 0x48464950;
        private int signature;

        public int Width
        {
            get
            {
                return this.width;
            }
        }

        public int Height
        {
            get
            {
                return this.height;
            }
        }

        /// <summary>
        /// Negative sizes are reported through ImGearException.ThrowError with both values in the
        /// message; a width or height of zero is accepted and gives empty planes.
        /// </summary>
        public ImGearComplexObject(int width, int height)
        {
            if ((width < 0) || (height < 0))
            {
                string str = "Invalid dimensions specified for ImGearComplexObject: [" + width.ToString() + ", " + height.ToString() + "]";
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, str);
            }
            this.Initialize(width, height);
        }

        /// <summary>
        /// The real page fixes the size. A null or empty imaginary page is ignored and leaves that
        /// plane zero, while an imaginary page of a different size is rejected. Initialize runs
        /// first because LoadPage writes into the planes it allocates.
        /// </summary>
        public ImGearComplexObject(ImGearPage realPage, ImGearPage imaginaryPage)
        {
            if ((realPage == null) || realPage.DIB.IsEmpty())
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Invalid realPage parameter for ImGearComplexObject");
            }
            int realWidth = realPage.DIB.Width;
            int realHeight = realPage.DIB.Height;
            bool hasImaginary = false;
            if ((imaginaryPage != null) && !imaginaryPage.DIB.IsEmpty())
            {
                int imaginaryWidth = imaginaryPage.DIB.Width;
                int imaginaryHeight = imaginaryPage.DIB.Height;
                if ((realWidth != imaginaryWidth) || (realHeight != imaginaryHeight))
                {
                    ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "realPage and imaginaryPage has different width/height for ImGearComplexObject");
                }
                hasImaginary = true;
            }
            this.Initialize(realWidth, realHeight);
            this.LoadPage(realPage, true);
            if (hasImaginary)
            {
                this.LoadPage(imaginaryPage, false);
            }
        }

        /// <summary>
        /// Both planes get width × height elements, which C# sets to zero; a 640 × 480 object holds
        /// 307200 values per plane.
        /// </summary>
        private void Initialize(int width, int height)
        {
            this.signature = ValidSignature;
            this.width = width;
            this.height = height;
            this.realData = new double[this.width * this.height];
            this.imaginaryData = new double[this.width * this.height];
        }

        /// <summary>
        /// Returns true only when the signature matches and both planes exist.
        /// </summary>
        public bool IsValid()
        {
            if (this.signature != ValidSignature)
            {
                return false;
            }
            if (this.realData == null)
            {
                return false;
            }
            return (null != this.imaginaryData);
        }

        /// <summary>
        /// The reference is built on the real plane at element rowNumber × width, so row 2 of a
        /// width-10 object starts at 20. Rows outside 0..height − 1 are reported as invalid.
        /// </summary>
        public ImGearArrayRef GetRealDataRaster(int rowNumber)
        {
            if ((rowNumber < 0) || (rowNumber >= this.height))
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "row number is invalid");
            }
            return new ImGearArrayRef(this.realData, rowNumber * this.width);
        }

        /// <summary>
        /// Uses the same indexing and range check as GetRealDataRaster, applied to the imaginary
        /// plane.
        /// </summary>
        public ImGearArrayRef GetImaginaryDataRaster(int rowNumber)
        {
            if ((rowNumber < 0) || (rowNumber >= this.height))
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "row number is invalid");
            }
            return new ImGearArrayRef(this.imaginaryData, rowNumber * this.width);
        }

        /// <summary>
        /// Discards the offset and scale that the full overload reports.
        /// </summary>
        public ImGearPage ToImage(ImGearCoObjConvType conversionType)
        {
            double minValue;
            double scale;
            return this.ToImage(conversionType, out minValue, out scale);
        }

        /// <summary>
        /// The pixel count, not the data, picks the depth. Each value v is written as (v − min) ×
        /// scale and truncated, so a caller can approximate v as level / scale + min.
        /// </summary>
        public ImGearPage ToImage(ImGearCoObjConvType conversionType, out double minValue, out double scale)
        {
            int row;
            int column;
            int count = this.width * this.height;
            double[] dataArray = new double[count];
            this.Convert(dataArray, conversionType);
            // Finds the minimum and maximum of the converted values, seeded with element 0.
            double lowest = dataArray[0];
            double highest = dataArray[0];
            for (row = 1; row < count; row++)
            {
                if (dataArray[row] < lowest)
                {
                    lowest = dataArray[row];
                }
                if (dataArray[row] > highest)
                {
                    highest = dataArray[row];
                }
            }
            int bitsPerChannel;
            uint maxLevel;
            // A 16 × 16 object has 256 pixels and gets 8 bits with a top level of 255; a 17 × 16
            // object gets 16 bits with a top level of 65535.
            if (count <= 0x100)
            {
                bitsPerChannel = 8;
                maxLevel = 0xff;
            }
            else
            {
                bitsPerChannel = 0x10;
                maxLevel = 0xffff;
            }
            // When every value is equal the divisor is zero, so a factor of 1 is used and
            // every pixel gets the lowest level.
            double factor = (highest > lowest) ? (maxLevel / (highest - lowest)) : 1.0;
            // A one-channel grayscale page at the chosen depth and the object's size.
            ImGearRasterPage resultPage = new ImGearRasterPage(this.width, this.height, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), new int[] { bitsPerChannel }, true);
            switch (bitsPerChannel)
            {
                case 8:
                {
                    row = 0;
                    while (row < this.height)
                    {
                        // Each row is written through the page's raster reference at its Offset,
                        // which follows the page's own row layout.
                        ImGearArrayRef raster = ((ImGearPage) resultPage).DIB.GetRaster(row);
                        byte[] content = (byte[]) raster.Content;
                        int rowStart = row * this.width;
                        column = 0;
                        while (column < this.width)
                        {
                            // With values from −2 to 6 the factor is 255 / 8 = 31.875, so −2
                            // becomes 0, 6 becomes 255, and 2 becomes 127.5, truncated to 127.
                            content[raster.Offset + column] = (byte) ((dataArray[rowStart + column] - lowest) * factor);
                            column++;
                        }
                        row++;
                    }
                    break;
                }
                case 0x10:
                {
                    row = 0;
                    while (row < this.height)
                    {
                        ImGearArrayRef raster = ((ImGearPage) resultPage).DIB.GetRaster(row);
                        short[] content = (short[]) raster.Content;
                        int rowStart = row * this.width;
                        column = 0;
                        while (column < this.width)
                        {
                            // The full 0..65535 range is written through ushort into a short,
                            // so values above 32767 keep their unsigned bit pattern.
                            content[raster.Offset + column] = (short) (ushort) ((dataArray[rowStart + column] - lowest) * factor);
                            column++;
                        }
                        row++;
                    }
                    break;
                }
                case 0x20:
                {
                    row = 0;
                    while (row < this.height)
                    {
                        ImGearArrayRef raster = ((ImGearPage) resultPage).DIB.GetRaster(row);
                        int[] content = (int[]) raster.Content;
                        int rowStart = row * this.width;
                        column = 0;
                        while (column < this.width)
                        {
                            content[raster.Offset + column] = (int) ((dataArray[rowStart + column] - lowest) * factor);
                            column++;
                        }
                        row++;
                    }
                    break;
                }
            }
            // Reports the offset and factor used above so that the caller can map levels back to
            // values.
            minValue = lowest;
            scale = factor;
            return resultPage;
        }

        /// <summary>
        /// Fills output, in the planes' layout, with one value per element derived from both parts.
        /// Each handled type returns, so only an unhandled type reaches the error at the end.
        /// </summary>
        private void Convert(double[] output, ImGearCoObjConvType conversionType)
        {
            switch (conversionType)
            {
                // REAL and IMAGINARY copy their plane unchanged.
                case ImGearCoObjConvType.REAL:
                {
                    for (int row = 0; row < this.height; row++)
                    {
                        int start = row * this.width;
                        for (int column = 0; column < this.width; column++)
                        {
                            output[start + column] = this.realData[start + column];
                        }
                    }
                    return;
                }
                case ImGearCoObjConvType.IMAGINARY:
                {
                    for (int row = 0; row < this.height; row++)
                    {
                        int start = row * this.width;
                        for (int column = 0; column < this.width; column++)
                        {
                            output[start + column] = this.imaginaryData[start + column];
                        }
                    }
                    return;
                }
                // The magnitude sqrt(re² + im²); re 3 with im 4 gives 5.
                case ImGearCoObjConvType.MAGNITUDE:
                {
                    for (int row = 0; row < this.height; row++)
                    {
                        int start = row * this.width;
                        for (int column = 0; column < this.width; column++)
                        {
                            output[start + column] = Math.Sqrt((this.realData[start + column] * this.realData[start + column]) + (this.imaginaryData[start + column] * this.imaginaryData[start + column]));
                        }
                    }
                    return;
                }
                case ImGearCoObjConvType.PHASE:
                {
                    for (int row = 0; row < this.height; row++)
                    {
                        int start = row * this.width;
                        for (int column = 0; column < this.width; column++)
                        {
                            // The phase is reported as 0 only when both parts are zero.
                            if ((this.realData[start + column] == 0.0) && (this.imaginaryData[start + column] == 0.0))
                            {
                                output[start + column] = 0.0;
                            }
                            else
                            {
                                // Math.Atan2 returns the angle in radians, between −π and π; re 0
                                // with im 1 gives π / 2.
                                output[start + column] = Math.Atan2(this.imaginaryData[start + column], this.realData[start + column]);
                            }
                        }
                    }
                    return;
                }
                // Base-10 log of re² + im²; re 3 with im 4 gives log10(25) ≈ 1.398. A zero pair
                // would give negative infinity, so it is replaced with 0, which keeps the minimum
                // found in ToImage finite.
                case ImGearCoObjConvType.LOGMAG:
                {
                    for (int row = 0; row < this.height; row++)
                    {
                        int start = row * this.width;
                        for (int column = 0; column < this.width; column++)
                        {
                            if ((this.realData[start + column] == 0.0) && (this.imaginaryData[start + column] == 0.0))
                            {
                                output[start + column] = 0.0;
                            }
                            else
                            {
                                output[start + column] = Math.Log10((this.realData[start + column] * this.realData[start + column]) + (this.imaginaryData[start + column] * this.imaginaryData[start + column]));
                            }
                        }
                    }
                    return;
                }
                // log10(magnitude + 1) never goes below 0, so no zero check is needed; re 3 with
                // im 4 gives log10(6) ≈ 0.778.
                case ImGearCoObjConvType.LOGMAGP1:
                {
                    for (int row = 0; row < this.height; row++)
                    {
                        int start = row * this.width;
                        for (int column = 0; column < this.width; column++)
                        {
                            output[start + column] = Math.Log10(Math.Sqrt((this.realData[start + column] * this.realData[start + column]) + (this.imaginaryData[start + column] * this.imaginaryData[start + column])) + 1.0);
                        }
                    }
                    return;
                }
                // The squared magnitude without a root; re 3 with im 4 gives 25.
                case ImGearCoObjConvType.MAGSQ:
                {
                    for (int row = 0; row < this.height; row++)
                    {
                        int start = row * this.width;
                        for (int column = 0; column < this.width; column++)
                        {
                            output[start + column] = (this.realData[start + column] * this.realData[start + column]) + (this.imaginaryData[start + column] * this.imaginaryData[start + column]);
                        }
                    }
                    return;
                }
                case ImGearCoObjConvType.LOGMAGSQ:
                {
                    for (int row = 0; row < this.height; row++)
                    {
                        int start = row * this.width;
                        for (int column = 0; column < this.width; column++)
                        {
                            // Only an exact zero at both parts is mapped to 0, like PHASE.
                            if ((this.realData[start + column] == 0.0) && (this.imaginaryData[start + column] == 0.0))
                            {
                                output[start + column] = 0.0;
                            }
                            else
                            {
                                output[start + column] = Math.Log10((this.realData[start + column] * this.realData[start + column]) + (this.imaginaryData[start + column] * this.imaginaryData[start + column]));
                            }
                        }
                    }
                    return;
                }
                // log10(re² + im² + 1). The zero check returns 0, the same as log10(1), and re 3
                // with im 4 gives log10(26) ≈ 1.415.
                case ImGearCoObjConvType.LOGMAGSQP1:
                {
                    for (int row = 0; row < this.height; row++)
                    {
                        int start = row * this.width;
                        for (int column = 0; column < this.width; column++)
                        {
                            if ((this.realData[start + column] == 0.0) && (this.imaginaryData[start + column] == 0.0))
                            {
                                output[start + column] = 0.0;
                            }
                            else
                            {
                                output[start + column] = Math.Log10(((this.realData[start + column] * this.realData[start + column]) + (this.imaginaryData[start + column] * this.imaginaryData[start + column])) + 1.0);
                            }
                        }
                    }
                    return;
                }
            }
            ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Invalid conversion type for complex object");
        }

        /// <summary>
        /// Each imaginary value is truncated to int before the test, so values strictly between −1
        /// and 1 count as zero; a plane holding only 0.7 returns false. The scan stops at the first
        /// nonzero entry.
        /// </summary>
        public bool WithImaginaryData()
        {
            for (int i = 0; i < (this.width * this.height); i++)
            {
                if (((int) this.imaginaryData[i]) != 0)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Copies one grayscale page into the real or imaginary plane, converting each sample to
        /// double according to the page's signedness and depth.
        /// </summary>
        private void LoadPage(ImGearPage page, bool isReal)
        {
            if ((page == null) || page.DIB.IsEmpty())
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Page is invalid");
            }
            ImGearColorSpace colorSpace = page.DIB.ColorSpace;
            int channelCount = page.DIB.ChannelCount;
            int bitDepth = page.DIB.BitDepth;
            bool isGray = (colorSpace.Value == ImGearColorSpaceIDs.Grayscale) && (channelCount == 1);
            // Rejects anything other than one-channel grayscale at 8, 16 or 32 bits, using the
            // dedicated error code.
            if (((isGray && (bitDepth != 8)) && ((bitDepth != 16) && (bitDepth != 0x20))) || !isGray)
            {
                ImGearException.ThrowError(ImGearErrorCodes.REQUIRE_8_16_32BIT_GRAYSCALE_1CHANNEL);
            }
            int pageWidth = page.DIB.Width;
            int pageHeight = page.DIB.Height;
            double[] target = isReal ? this.realData : this.imaginaryData;
            // For signed pages, 8-bit samples arrive as bytes and are read through sbyte, so 0xFF
            // loads as −1; 16- and 32-bit samples already come in signed arrays.
            if (page.DIB.Signed)
            {
                switch (bitDepth)
                {
                    case 8:
                    {
                        for (int row = 0; row < pageHeight; row++)
                        {
                            ImGearArrayRef raster = page.DIB.GetRaster(row);
                            byte[] content = (byte[]) raster.Content;
                            // Rows are placed using this object's width; pages passed to the
                            // constructor match the object's size.
                            int start = row * this.width;
                            for (int column = 0; column < pageWidth; column++)
                            {
                                target[start + column] = (sbyte) content[raster.Offset + column];
                            }
                        }
                        break;
                    }
                    case 16:
                    {
                        for (int row = 0; row < pageHeight; row++)
                        {
                            ImGearArrayRef raster = page.DIB.GetRaster(row);
                            short[] content = (short[]) raster.Content;
                            int start = row * this.width;
                            for (int column = 0; column < pageWidth; column++)
                            {
                                target[start + column] = content[raster.Offset + column];
                            }
                        }
                        break;
                    }
                    case 0x20:
                    {
                        for (int row = 0; row < pageHeight; row++)
                        {
                            ImGearArrayRef raster = page.DIB.GetRaster(row);
                            int[] content = (int[]) raster.Content;
                            int start = row * this.width;
                            for (int column = 0; column < pageWidth; column++)
                            {
                                target[start + column] = content[raster.Offset + column];
                            }
                        }
                        break;
                    }
                }
                return;
            }
            // For unsigned pages, 16- and 32-bit samples arrive in signed arrays and are read
            // through ushort or uint, so a stored −1 loads as 65535 or 4294967295.
            switch (bitDepth)
            {
                case 8:
                {
                    for (int row = 0; row < pageHeight; row++)
                    {
                        ImGearArrayRef raster = page.DIB.GetRaster(row);
                        byte[] content = (byte[]) raster.Content;
                        int start = row * this.width;
                        for (int column = 0; column < pageWidth; column++)
                        {
                            target[start + column] = content[raster.Offset + column];
                        }
                    }
                    break;
                }
                case 16:
                {
                    for (int row = 0; row < pageHeight; row++)
                    {
                        ImGearArrayRef raster = page.DIB.GetRaster(row);
                        short[] content = (short[]) raster.Content;
                        int start = row * this.width;
                        for (int column = 0; column < pageWidth; column++)
                        {
                            target[start + column] = (ushort) content[raster.Offset + column];
                        }
                    }
                    break;
                }
                case 0x20:
                {
                    for (int row = 0; row < pageHeight; row++)
                    {
                        ImGearArrayRef raster = page.DIB.GetRaster(row);
                        int[] content = (int[]) raster.Content;
                        int start = row * this.width;
                        for (int column = 0; column < pageWidth; column++)
                        {
                            target[start + column] = (uint) content[raster.Offset + column];
                        }
                    }
                    break;
                }
            }
        }
    }
}
