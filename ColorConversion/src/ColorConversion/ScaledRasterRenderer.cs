/*
 * Scales a rectangle of a DIB onto a device rectangle in two passes. Resample fetches every source
 * row the clip region needs, turns each into 8- or 24-bit render form through FillScanline,
 * resamples it horizontally and stacks the results bottom-up in a reusable row buffer.
 * CopyScanline then builds one device line at a time from that buffer, either copying a buffered
 * row or blending two neighbouring ones vertically. The static GetRender helpers share one
 * decision tree over color space, alpha or extra channels and palette, and Resample sizes its
 * strides from them. Resample must run before CopyScanline, which reads the buffer, scales,
 * margins and slot layout Resample leaves in fields.
 */
using System;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion {
    internal class ScaledRasterRenderer {
        private ImGearDIB dib;
        private ImGearRectangle sourceRect;
        private ImGearRectangle deviceRect;
        private ImGearRectangle clipRect;
        private IImGearRGBQuad background;
        private ImGearColorProfile colorProfile;
        /// <summary>
        /// Result of NearestResampler.BuildIndexMap for device height to source height; Resample
        /// indexes it by rows counted from the bottom of the device rectangle to find the first and
        /// last source rows the clip needs.
        /// </summary>
        private int[] rowMap;
        /// <summary>
        /// Null until FillScanline first takes its export path; from then on it is reused and only
        /// its rectangles are updated.
        /// </summary>
        public ImageExport.ImageExporter resampler;
        /// <summary>
        /// Bytes per row slot in rowBuffer; twice the computed clip row stride when both axes are
        /// reduced.
        /// </summary>
        private int bufferRowStride;
        private int sourceRowCount;
        private int outputHeight;
        private int clipRowBytes;
        private int clipWidth;
        /// <summary>
        /// Holds sourceRowCount rows plus up to two margin rows; slot k holds the source row
        /// firstSourceRow − topMargin + k, counted from the image bottom. It survives across
        /// Resample calls and is reallocated only when too small.
        /// </summary>
        private byte[] rowBuffer;
        /// <summary>
        /// Accessor slots; rows[0] and rows[1] are the pair of rows currently read or blended.
        /// </summary>
        private Object[] rows;
        private ImGearArrayRef rowsRef;
        /// <summary>
        /// Bytes of the first pixel of the latest fetched scanline, captured only when scaleX is
        /// above 1.
        /// </summary>
        private int[] firstPixel;
        /// <summary>
        /// Samples of the last buffer slot, captured at the end of Resample when scaleY is above 1.
        /// </summary>
        private int[] firstRow;
        /// <summary>
        /// Per clip column blend weight: the fractional source position times 256, or times 65536
        /// for bit counts 9 to 16.
        /// </summary>
        private Int16[] weights;
        private ArrayAccessor weightAccessor;
        /// <summary>
        /// Per clip column left source pixel index, the floor of the mapped position.
        /// </summary>
        private int[] columns;
        private ArrayAccessor columnAccessor;
        /// <summary>
        /// Mapped source positions, filled only when scaleX is above 1.
        /// </summary>
        private double[] positions;
        private ArrayAccessor positionAccessor;
        private byte[] scanline;
        /// <summary>
        /// Source units per device unit: below 1 enlarges, above 1 reduces, exactly 1 copies
        /// unchanged.
        /// </summary>
        private double scaleX;
        private double scaleY;
        private double scaleArea;
        private double position;
        private double fraction;
        private Int16 weight;
        /// <summary>
        /// Reciprocal scales in fixed point; stepX and stepY carry 24 fractional bits and stepArea
        /// carries 16.
        /// </summary>
        private int stepX;
        private int stepY;
        private int stepArea;
        private int sourceHeight;
        private int sourceWidth;
        private int deviceHeight;
        private int sourceRowBytes;
        private int deviceRowBytes;
        private int deviceWidth;
        private int firstSourceRow;
        private int lastSourceRow;
        private int scanlineStride;
        /// <summary>
        /// Render bits per pixel from GetRenderBitCount, which returns 8 or 24.
        /// </summary>
        private uint bitCount;
        private int sourceBytesPerPixel;
        private int bytesPerPixel;
        /// <summary>
        /// Write accessor: during Resample it walks backwards through rowBuffer, and during
        /// CopyScanline it points at the caller's destination row.
        /// </summary>
        private ArrayAccessor output;
        /// <summary>
        /// 1 when an extra neighbour row beyond the clip's source range is buffered on that side,
        /// else 0.
        /// </summary>
        private int topMargin;
        private int bottomMargin;

        public ScaledRasterRenderer() {}

        /// <summary>
        /// Derives scales and strides, fills the per-column horizontal tables, then fetches,
        /// converts and horizontally resamples each needed source row into rowBuffer. lut,
        /// swapRedBlue, channels and state are only passed through to FillScanline.
        /// </summary>
        public void Resample(ImGearDIB source, IImGearRGBQuad backgroundColor, ImGearLUT lut, ImGearColorProfile profile, Boolean swapRedBlue, ImGearDisplayChannels channels, ImGearRectangle srcRect, ImGearRectangle devRect, ImGearRectangle clip, ImageExport.ExporterState state) {
            // Clearing the exporter makes the first FillScanline below build a new one for this
            // source.
            this.resampler = null;
            this.dib = source;
            this.sourceRect = new ImGearRectangle(srcRect);
            this.deviceRect = new ImGearRectangle(devRect);
            this.clipRect = new ImGearRectangle(clip);
            this.background = new ImGearRGBQuad(backgroundColor);
            this.colorProfile = profile;
            this.scanline = null;
            this.scanlineStride = 0;
            this.bitCount = 0u;
            this.output = null;
            Int32 column = 0;
            Int32 targetColumn = 0;
            Int32 slotCount = 0;
            Int32 offset = 0;
            Int32 left = 0;
            Int32 right = 0;
            this.sourceBytesPerPixel = 0;
            this.bytesPerPixel = 0;
            this.topMargin = 0;
            this.bottomMargin = 0;
            Int32 index;
            Int32 nextIndex;
            Int32 bottomRow;
            Int32 rowOffset = 0;
            // Rows between the clip's bottom edge and the device rectangle's bottom, since buffers
            // are indexed bottom-up; device height 200 with clip Top 50 and Height 100 gives 50.
            bottomRow = this.deviceRect.Height - (this.clipRect.Top + this.clipRect.Height);
            this.bitCount = (UInt32) GetRenderBitCount(this.dib);
            this.bytesPerPixel = (Int32) (this.bitCount / 8u);
            this.sourceBytesPerPixel = GetRenderBitCount(this.dib) / 8;
            this.sourceWidth = (Int32) this.sourceRect.Width;
            this.sourceHeight = (Int32) this.sourceRect.Height;
            // Entries of this map at the clip's lowest and highest device rows bound the source
            // rows to fetch; rowOffset stays 0.
            this.rowMap = NearestResampler.BuildIndexMap(devRect.Height, srcRect.Height);
            this.firstSourceRow = this.rowMap[bottomRow] + rowOffset;
            this.lastSourceRow = this.rowMap[bottomRow + this.clipRect.Height - 1] + rowOffset;
            // Inclusive count, so rows 10 through 29 give 20.
            this.sourceRowCount = this.lastSourceRow - this.firstSourceRow + 1;
            this.sourceRowBytes = this.sourceWidth * this.sourceBytesPerPixel;
            this.deviceWidth = (Int32) this.deviceRect.Width;
            this.deviceHeight = (Int32) this.deviceRect.Height;
            this.deviceRowBytes = this.deviceWidth * this.bytesPerPixel;
            this.clipWidth = (Int32) this.clipRect.Width;
            this.clipRowBytes = this.clipWidth * this.bytesPerPixel;
            this.outputHeight = (Int32) this.deviceRect.Height;
            // A scaleY of 0.5 means each source row covers two device rows.
            this.scaleY = this.sourceHeight / (Double) this.deviceHeight;
            this.scaleX = this.sourceWidth / (Double) this.deviceWidth;
            this.scaleArea = this.scaleX * this.scaleY;
            // With scaleX 0.5, stepX is 2 × 16777216 = 33554432.
            this.stepX = (Int32) (1.0 / this.scaleX * 16777216.0);
            this.stepY = (Int32) (1.0 / this.scaleY * 16777216.0);
            this.stepArea = (Int32) (1.0 / this.scaleArea * 65536.0);
            // Vertical reduction reserves the integer part of scaleY plus three slots, so 2.5
            // gives 5; otherwise two slots, enough for the pair CopyScanline blends.
            slotCount = this.scaleY > 1.0 ? (Int32) (this.scaleY + 3.0) : 2;
            if ((this.scaleY > 1.0) && (this.scaleX > 1.0)) {
                this.bufferRowStride = 2 * ArrayDIB.ComputeRowStride(this.clipRect.Width, GetRenderChannelCount(this.dib), GetRenderBitDepth(this.dib));
            } else {
                this.bufferRowStride = ArrayDIB.ComputeRowStride(this.clipRect.Width, GetRenderChannelCount(this.dib), GetRenderBitDepth(this.dib));
            }
            // The fetch scanline spans the full image width, not just the clip.
            this.scanlineStride = ArrayDIB.ComputeRowStride((Int32) this.dib.Width, GetRenderChannelCount(this.dib), GetRenderBitDepth(this.dib));
            // A neighbour row below firstSourceRow is buffered when one exists, so blending at the
            // clip's edge has a second row to read.
            if (this.firstSourceRow > 0) {
                this.topMargin = 1;
            }
            // Likewise one row above lastSourceRow, unless that row is already the image's last.
            if (this.lastSourceRow < (sourceRect.Height - 1)) {
                this.bottomMargin = 1;
            }
            Int32 bufferSize = this.bufferRowStride * (this.sourceRowCount + this.topMargin + this.bottomMargin);
            // A large enough existing buffer is kept, so its length may exceed bufferSize.
            if ((this.rowBuffer == null) || (this.rowBuffer.Length < bufferSize)) {
                this.rowBuffer = new byte[bufferSize];
            }
            this.rows = new Object[slotCount];
            this.rowsRef = new ImGearArrayRef(this.rows);
            this.firstPixel = new int[bytesPerPixel];
            this.firstRow = new int[this.clipWidth * bytesPerPixel];
            this.weights = new Int16[this.clipWidth];
            this.weightAccessor = ArrayAccessor.CreateAccessor(this.weights);
            this.columns = new int[this.clipWidth];
            this.columnAccessor = ArrayAccessor.CreateAccessor(this.columns);
            this.positions = new double[this.clipWidth];
            this.positionAccessor = ArrayAccessor.CreateAccessor(this.positions);
            this.scanline = new byte[this.scanlineStride + 2];
            // Starts one stride past the last slot; each row iteration steps back one stride
            // before writing, so the first fetched row lands in the last slot and later rows fill
            // towards slot 0.
            this.output = ArrayAccessor.CreateAccessor(this.rowBuffer, (this.sourceRowCount + this.topMargin + this.bottomMargin) * this.bufferRowStride);
            // Enlargement: each clip column centre maps to (column + clip.Left + 0.5) × scaleX −
            // 0.5, clamped at 0. The floor is the left pixel and the fraction is the weight. For
            // scaleX 0.5, column 3 and clip.Left 0 the position is 1.25, giving index 1 and weight
            // 0.25 × 256 = 64.
            if (this.scaleX < 1.0) {
                for (column = 0; column < this.clipWidth; column = column + 1) {
                    this.position = (column + this.clipRect.Left + 0.5) * this.scaleX - 0.5;
                    if (this.position < 0.0) {
                        this.position = 0.0;
                    }
                    index = (Int32) this.position;
                    this.fraction = this.position - index;
                    if ((this.bitCount <= 16u) && (this.bitCount >= 9u)) {
                        this.weightAccessor.Set16(column, (Int16) (this.fraction * 65536.0));
                    } else {
                        this.weightAccessor.Set16(column, (Int16) (this.fraction * 256.0));
                    }
                    this.columnAccessor.Set32(column, index);
                }
            } else if (this.scaleX > 1.0) {
                for (column = 0; column < this.clipWidth; column = column + 1) {
                    this.position = (column + this.clipRect.Left + 1) * this.scaleX;
                    index = (Int32) this.position;
                    this.positionAccessor.SetD(column, this.position);
                    this.columnAccessor.Set32(column, index);
                    this.weightAccessor.Set16(column, (Byte) ((this.position - index) * 256.0));
                }
            }
            // column counts buffered rows here. The row handed to FillScanline is counted from the
            // image top: with source Top 0, Height 100, firstSourceRow 10, 20 rows and both
            // margins 1, it runs from 69 to 90, which are bottom-up rows 30 down to 9.
            for (column = 0; column < (this.sourceRowCount + this.topMargin + this.bottomMargin); column = column + 1) {
                this.FillScanline(this.dib, lut, column + (this.sourceRect.Top + this.sourceRect.Height) - (this.firstSourceRow + this.sourceRowCount + this.bottomMargin), this.scanline, this.scanlineStride, this.bitCount, this.sourceRect, swapRedBlue, channels, state);
                // rows[0] views the fetched scanline starting at the source rectangle's left
                // pixel.
                this.rows[0] = ArrayAccessor.CreateAccessor(this.scanline, sourceRect.Left * this.bytesPerPixel);
                this.output.Offset -= this.bufferRowStride;
                this.position = 0.0;
                if (this.scaleX > 1.0) {
                    for (offset = 0; offset < this.bytesPerPixel; offset = offset + 1) {
                        this.firstPixel[offset] = ((ArrayAccessor) this.rows[0]).Get_t(offset, (Byte) 0);
                    }
                }
                // Unscaled rows are copied byte for byte into the slot.
                if (this.scaleX == 1.0) {
                    for (int byteIndex = 0; byteIndex < this.bufferRowStride; byteIndex = byteIndex + 1) {
                        this.output.Set8(byteIndex, ((ArrayAccessor) this.rows[0]).Get_t(byteIndex, (Byte) 0));
                    }
                } else {
                    for (targetColumn = 0; targetColumn < this.clipWidth; targetColumn = targetColumn + 1) {
                        if (this.scaleX < 1.0) {
                            index = this.columnAccessor.Get_t(targetColumn, 0);
                            // At the last source pixel the right neighbour is the pixel itself,
                            // which keeps reads inside the row.
                            if (index == (this.sourceWidth - 1)) {
                                nextIndex = index;
                            } else {
                                nextIndex = index + 1;
                            }
                            this.weight = this.weightAccessor.Get_t(targetColumn, (Int16) 0);
                            switch (this.bitCount) {
                                case 9u:
                                case 10u:
                                case 11u:
                                case 12u:
                                case 13u:
                                case 14u:
                                case 15u:
                                case 16u:
                                    left = ((ArrayAccessor) this.rows[0]).Get_t(index, (Int16) 0);
                                    right = ((ArrayAccessor) this.rows[0]).Get_t(nextIndex, (Int16) 0);
                                    // 16-bit samples blend as left + (weight × (right − left) >>
                                    // 16).
                                    this.output.Set16(targetColumn, (Int16) (left + (this.weight * (right - left) >> 16)));
                                    continue;
                                case 8u:
                                case 24u:
                                case 32u:
                                {
                                    for (int component = 0; component < this.bytesPerPixel; component = component + 1) {
                                        left = ((ArrayAccessor) this.rows[0]).Get_t(index * this.bytesPerPixel + component, (Byte) 0);
                                        right = ((ArrayAccessor) this.rows[0]).Get_t(nextIndex * this.bytesPerPixel + component, (Byte) 0);
                                        // Each byte channel blends on its own: left 100, right 200
                                        // and weight 64 give 100 + (64 × 100 >> 8) = 125.
                                        this.output.Set8(targetColumn * this.bytesPerPixel + component, (Byte) (left + (this.weight * (right - left) >> 8)));
                                    }
                                    continue;
                                }
                                default:
                                    continue;
                            }
                        }
                    }
                }
            }
            this.position = 0.0;
            // The last slot holds the first row fetched, which is the topmost in image order.
            this.rows[0] = ArrayAccessor.CreateAccessor(this.rowBuffer, (this.sourceRowCount - 1 + this.topMargin + this.bottomMargin) * this.bufferRowStride);
            if (this.scaleY > 1.0) {
                for (offset = 0; offset < this.clipRowBytes; offset = offset + 1) {
                    // Bytes are read when scaleX is at most 1 or above 255, and 16-bit values
                    // otherwise.
                    if ((this.scaleX <= 1.0) || (this.scaleX > 255.0)) {
                        this.firstRow[offset] = ((ArrayAccessor) this.rows[0]).Get_t(offset, (Byte) 0);
                    } else {
                        this.firstRow[offset] = ((ArrayAccessor) this.rows[0]).Get_t(offset, (Int16) 0);
                    }
                }
            }
        }

        /// <summary>
        /// Returns 8 for run-length images, for grayscale without alpha or extra channels, and for
        /// indexed images of at most 8 bits per channel whose palette is missing or a grayscale
        /// ramp in either direction. Every other case returns 24. The same tree recurs in the other
        /// GetRender helpers and in FillScanline, so changing one alone would make Resample's
        /// strides disagree with what FillScanline writes.
        /// </summary>
        public static Int32 GetRenderBitCount(ImGearDIB source) {
            if (source is RunLengthDib) {
                return 8;
            }
            var colorSpace = source.ColorSpace;
            switch (colorSpace.Value & ImGearColorSpaceIDs.ColorMask) {
                case ImGearColorSpaceIDs.Grayscale:
                    var graySpace = source.ColorSpace;
                    if (graySpace.ContainsAlpha || source.ColorSpace.ContainsExtra) {
                        return 24;
                    }
                    return 8;
                case ImGearColorSpaceIDs.Indexed:
                    if (source.BitsPerChannel <= 8L) {
                        if ((source.Palette == null) || PaletteHelper.IsGrayscaleAscending(source.Palette) || PaletteHelper.IsGrayscaleDescending(source.Palette)) {
                            return 8;
                        }
                    }
                    return 24;
            }
            return 24;
        }

        /// <summary>
        /// Gives Grayscale exactly where GetRenderBitCount gives 8, and RGB where it gives 24.
        /// </summary>
        public static ImGearColorSpace GetRenderColorSpace(ImGearDIB source) {
            var result = ImGearColorSpaceIDs.NONE;
            if (source is RunLengthDib) {
                result = ImGearColorSpaceIDs.Grayscale;
            } else {
                var colorSpace = source.ColorSpace;
                switch (colorSpace.Value & ImGearColorSpaceIDs.ColorMask) {
                    case ImGearColorSpaceIDs.Grayscale:
                        var graySpace = source.ColorSpace;
                        if (graySpace.ContainsAlpha || source.ColorSpace.ContainsExtra) {
                            result = ImGearColorSpaceIDs.RGB;
                        } else {
                            result = ImGearColorSpaceIDs.Grayscale;
                        }
                        break;
                    case ImGearColorSpaceIDs.Indexed:
                        if (source.BitsPerChannel <= 8L) {
                            if ((source.Palette == null) || PaletteHelper.IsGrayscaleAscending(source.Palette) ||
                                PaletteHelper.IsGrayscaleDescending(source.Palette)) {
                                result = ImGearColorSpaceIDs.Grayscale;
                            } else {
                                result = ImGearColorSpaceIDs.RGB;
                            }
                        } else {
                            result = ImGearColorSpaceIDs.RGB;
                        }
                        break;
                    default:
                        result = ImGearColorSpaceIDs.RGB;
                        break;
                }
            }
            return new ImGearColorSpace(result);
        }

        /// <summary>
        /// One entry per render channel, each set to 8; the indexed test compares the first entry
        /// of ChannelDepths with 8. An indexed image with a color palette gives {8, 8, 8}.
        /// </summary>
        public static int[] GetRenderChannelDepths(ImGearDIB source) {
            int depth = 0;
            int channelCount = 0;
            if (source is RunLengthDib) {
                depth = 8;
                channelCount = 1;
            } else {
                var colorSpace = source.ColorSpace;
                switch (colorSpace.Value & ImGearColorSpaceIDs.ColorMask) {
                    case ImGearColorSpaceIDs.Grayscale:
                        var graySpace = source.ColorSpace;
                        if (graySpace.ContainsAlpha || source.ColorSpace.ContainsExtra) {
                            channelCount = 3;
                        } else {
                            channelCount = 1;
                        }
                        depth = 8;
                        break;
                    case ImGearColorSpaceIDs.Indexed:
                        depth = 8;
                        if (source.ChannelDepths[0] <= 8) {
                            if ((source.Palette == null) || PaletteHelper.IsGrayscaleAscending(source.Palette) || PaletteHelper.IsGrayscaleDescending(source.Palette)) {
                                channelCount = 1;
                            } else {
                                channelCount = 3;
                            }
                        } else {
                            channelCount = 3;
                        }
                        break;
                    default:
                        depth = 8;
                        channelCount = 3;
                        break;
                }
            }
            int[] depths = new int[channelCount];
            for (int channel = 0; channel < depths.Length; channel++) {
                depths[channel] = depth;
            }
            return depths;
        }

        /// <summary>
        /// Gives 1 where GetRenderBitCount gives 8, and 3 where it gives 24.
        /// </summary>
        public static int GetRenderChannelCount(ImGearDIB source) {
            int channelCount = 0;
            if (source is RunLengthDib) {
                channelCount = 1;
            } else {
                var colorSpace = source.ColorSpace;
                switch (colorSpace.Value & ImGearColorSpaceIDs.ColorMask) {
                    case ImGearColorSpaceIDs.Grayscale:
                        var graySpace = source.ColorSpace;
                        if (graySpace.ContainsAlpha || source.ColorSpace.ContainsExtra) {
                            channelCount = 3;
                        } else {
                            channelCount = 1;
                        }
                        break;
                    case ImGearColorSpaceIDs.Indexed:
                        if (source.BitsPerChannel <= 8L) {
                            if ((source.Palette == null) || PaletteHelper.IsGrayscaleAscending(source.Palette) ||
                                PaletteHelper.IsGrayscaleDescending(source.Palette)) {
                                channelCount = 1;
                                break;
                            }
                            channelCount = 3;
                            break;
                        } else {
                            channelCount = 3;
                            break;
                        }
                    default:
                        channelCount = 3;
                        break;
                }
            }
            return channelCount;
        }

        /// <summary>
        /// Every branch yields 8.
        /// </summary>
        public static int GetRenderBitDepth(ImGearDIB source) {
            int depth = 0;
            if (source is RunLengthDib) {
                depth = 8;
            } else {
                var colorSpace = source.ColorSpace;
                switch (colorSpace.Value & ImGearColorSpaceIDs.ColorMask) {
                    case ImGearColorSpaceIDs.Grayscale:
                        depth = 8;
                        break;
                    case ImGearColorSpaceIDs.Indexed:
                        depth = 8;
                        break;
                    default:
                        depth = 8;
                        break;
                }
            }
            return depth;
        }

        /// <summary>
        /// 8, except grayscale sources above 8 bits per channel, which report their own count, such
        /// as 12.
        /// </summary>
        public static int GetRenderBitsPerChannel(ImGearDIB source) {
            int bits = 0;
            if (source is RunLengthDib) {
                bits = 8;
            } else {
                var colorSpace = source.ColorSpace;
                switch (colorSpace.Value & ImGearColorSpaceIDs.ColorMask) {
                    case ImGearColorSpaceIDs.Grayscale:
                        bits = 8;
                        if (source.BitsPerChannel > 8L) {
                            bits = (int) source.BitsPerChannel;
                        }
                        break;
                    case ImGearColorSpaceIDs.Indexed:
                        bits = 8;
                        break;
                    default:
                        bits = 8;
                        break;
                }
            }
            return bits;
        }

        /// <summary>
        /// line is counted from the clip's top edge; values outside 0 to outputHeight − 1 write
        /// nothing. A scaleY of exactly 1 copies the matching slot whole, and a scaleY below 1
        /// blends two adjacent slots.
        /// </summary>
        public void CopyScanline(ImGearArrayRef destination, int width, int line) {
            if ((line >= 0) && (line < this.outputHeight)) {
                // Replaces Resample's buffer accessor, so output now targets the caller's row.
                this.output = ArrayAccessor.CreateAccessor(destination);
                int deviceLine = line;
                if (this.scaleY == 1.0) {
                    this.rows[0] = ArrayAccessor.CreateAccessor(this.rowBuffer, (this.outputHeight - this.clipRect.Top - deviceLine - 1 - this.firstSourceRow + this.topMargin) * this.bufferRowStride);
                    Array.Copy(this.rowBuffer, (this.outputHeight - this.clipRect.Top - deviceLine - 1 - this.firstSourceRow + this.topMargin) * this.bufferRowStride, this.output.Content, this.output.Offset,
                        this.bufferRowStride);
                } else if (this.scaleY < 1.0) {
                    // Same centre mapping as the horizontal table, applied to rows counted from
                    // the top.
                    this.position = (this.clipRect.Top + deviceLine + 0.5) * this.scaleY - 0.5;
                    if (this.position < 0.0) {
                        this.position = 0.0;
                    }
                    int offset;
                    var component = 0;
                    var top = 0;
                    var bottom = 0;
                    int sourceLine = (int) this.position;
                    if ((this.bitCount <= 16u) && (this.bitCount >= 9u)) {
                        this.weight = (Int16) ((this.position - sourceLine) * 65536.0);
                    } else {
                        // Position 3.25 gives sourceLine 3 and an 8-bit weight of 64.
                        this.weight = (Byte) ((this.position - sourceLine) * 256.0);
                    }
                    // Converts sourceLine to a bottom-up row and then to its slot.
                    this.rows[0] = ArrayAccessor.CreateAccessor(this.rowBuffer, (this.sourceRect.Height - this.firstSourceRow - sourceLine - 1 + this.topMargin) * this.bufferRowStride);
                    // rows[1] is an accessor one slot stride back, which is the next source row
                    // down; the image's last row with no buffered neighbour blends with itself.
                    if ((sourceLine == (this.sourceRect.Height - 1)) && (this.topMargin == 0)) {
                        this.rows[1] = ArrayAccessor.CreateAccessor((ArrayAccessor) this.rows[0]);
                    } else {
                        this.rows[1] = ArrayAccessor.CreateAccessor((ArrayAccessor) this.rows[0], -this.bufferRowStride);
                    }
                    switch (this.bitCount) {
                        case 9u:
                        case 10u:
                        case 11u:
                        case 12u:
                        case 13u:
                        case 14u:
                        case 15u:
                        case 16u:
                        {
                            for (offset = 0; offset < this.clipWidth; offset = offset + 1) {
                                top = ((ArrayAccessor) this.rows[0]).Get_t(offset, (Int16) 0);
                                bottom = ((ArrayAccessor) this.rows[1]).Get_t(offset, (Int16) 0);
                                this.output.Set16(offset, (Int16) (top + (this.weight * (bottom - top) >> 16)));
                            }
                            return;
                        }
                        case 8u:
                        {
                            // For 8-bit rows bytesPerPixel is 1, so every byte is visited.
                            for (offset = 0; offset < this.clipRowBytes; offset = offset + this.bytesPerPixel) {
                                top = ((ArrayAccessor) this.rows[0]).Get_t(offset, (Byte) 0);
                                bottom = ((ArrayAccessor) this.rows[1]).Get_t(offset, (Byte) 0);
                                this.output.Set8(offset, (Byte) (top + (this.weight * (bottom - top) >> 8)));
                            }
                            return;
                        }
                        case 24u:
                        case 32u:
                        {
                            // Each byte channel uses the same weight: top 100, bottom 200 and
                            // weight 64 give 125.
                            for (component = 0; component < this.bytesPerPixel; component = component + 1) {
                                for (offset = 0; offset < this.clipRowBytes; offset = offset + this.bytesPerPixel) {
                                    top = ((ArrayAccessor) this.rows[0]).Get_t(offset + component, (Byte) 0);
                                    bottom = ((ArrayAccessor) this.rows[1]).Get_t(offset + component, (Byte) 0);
                                    this.output.Set8(offset + component, (Byte) (top + (this.weight * (bottom - top) >> 8)));
                                }
                            }
                            return;
                        }
                        default:
                        {
                            return;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Fills buffer with one source row, counted from the image top, in render format. Plain
        /// grayscale up to 8 bits without a LUT, and indexed images with a missing or
        /// grayscale-ramp palette, are copied as stored. Other indexed images expand through the
        /// palette to three bytes per pixel, and all remaining cases go through the ImageExport
        /// path.
        /// </summary>
        public void FillScanline(ImGearDIB source, ImGearLUT lut, int row, Byte[] buffer, int length, UInt32 bitCount, ImGearRectangle area, Boolean swapRedBlue,
            ImGearDisplayChannels channels, ImageExport.ExporterState state) {
            var destinationRect = new ImGearRectangle(0, 0, area.Width, 1);
            var deviceRow = new ImGearRectangle(0, 0, area.Width, 1);
            var sourceRow = new ImGearRectangle(area.Left, row, area.Width, 1);
            var needsExport = false;
            var isGray = false;
            ArrayAccessor raster;
            var colorSpace = source.ColorSpace;
            switch (colorSpace.Value & ImGearColorSpaceIDs.ColorMask) {
                case ImGearColorSpaceIDs.Grayscale:
                    var graySpace = source.ColorSpace;
                    if (graySpace.ContainsAlpha || source.ColorSpace.ContainsExtra) {
                        needsExport = true;
                    } else {
                        isGray = true;
                    }
                    // A LUT or a depth above 8 bits forces the export path even for plain gray.
                    if ((source.BitDepth > 8L) || (lut != null)) {
                        needsExport = true;
                    }
                    break;
                case ImGearColorSpaceIDs.Indexed:
                    // Indexed images never take the export path: a missing or grayscale-ramp
                    // palette copies the indices, and any other palette is looked up.
                    if (source.BitsPerChannel <= 8L) {
                        if ((source.Palette == null) || PaletteHelper.IsGrayscaleAscending(source.Palette) || PaletteHelper.IsGrayscaleDescending(source.Palette)) {
                            isGray = true;
                        }
                    }
                    break;
                default:
                    needsExport = true;
                    break;
            }
            if (!needsExport) {
                raster = ArrayAccessor.CreateAccessor(source.GetRaster(row));
                if (isGray) {
                    // Run-length rows are decoded from the row's runs through PixelStorage.
                    // PixelStorage.asw's result for the image width replaces the runs when
                    // PixelStorage.b returns true for them.
                    if (source is RunLengthDib) {
                        var runLength = (RunLengthDib) source;
                        var runs = runLength.RowRuns[row];
                        var emptyRuns = PixelStorage.asw(runLength.Width);
                        if (PixelStorage.b(runs)) {
                            runs = emptyRuns;
                        }
                        PixelStorage.b(runs, buffer, 0, -1);
                        return;
                    }
                    // Copies length bytes from the row start; Resample passes its scanline stride
                    // as length.
                    Array.Copy(raster.Content, raster.Offset, buffer, 0, length);
                    return;
                }
                var palette = source.Palette;
                int channelCount = source.ChannelCount;
                // Writes red, green and blue at 3 × pixel across the whole image width;
                // channelCount is the stride through the index raster.
                for (int pixel = 0; pixel < source.Width; pixel = pixel + 1) {
                    int entry = raster.Get8(pixel * channelCount);
                    buffer[3 * pixel + 2] = palette[entry].Blue;
                    buffer[3 * pixel + 1] = palette[entry].Green;
                    buffer[3 * pixel] = palette[entry].Red;
                }
                return;
            }
            // Built once per Resample with this source and the first row's rectangles; later rows
            // only move its rectangles.
            if (this.resampler == null) {
                var options = ImGearInterpolationOptions.GetDefault(ImGearInterpolations.NONE);
                this.resampler = ImageExport.a();
                this.resampler.ExporterState = state;
                var exporter = (ImageExport.fj) this.resampler;
                exporter.anr = true;
                this.resampler.Update(source, sourceRow, deviceRow, destinationRect, options, IGResampleModes.NONE, 0, 0);
            }
            this.resampler.UpdateRects(sourceRow, deviceRow, destinationRect);
            var writer = ImageExport.ate(this.resampler, lut, null, this.background, channels, this.colorProfile);
            // The writer gives several bytes per pixel but 8-bit output is wanted, so the row is
            // written three times wider into a temporary array and the first byte of each triple
            // is kept: expanded[0], [3] and [6] for the first three pixels.
            if ((writer.BytesPerPixel > 1) && (bitCount <= 8u)) {
                var expanded = new byte[buffer.Length * 3];
                writer.CopyRow(expanded, 0);
                int position;
                for (position = 0; position < buffer.Length; position++) {
                    buffer[position] = expanded[position * 3];
                }
            } else {
                writer.CopyRow(buffer, 0);
            }
            // Red and blue swap in place within each three-byte pixel, on the export path only.
            if (bitCount == 24u) {
                if (swapRedBlue) {
                    int position;
                    for (position = 0; position < length; position = position + 3) {
                        var red = buffer[position];
                        buffer[position] = buffer[position + 2];
                        buffer[position + 2] = red;
                    }
                }
            }
        }
    }
}
