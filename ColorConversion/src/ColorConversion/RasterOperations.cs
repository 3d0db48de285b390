/*
 * Provides channel-level raster operations and blending, all as row-by-row passes. These include
 * building a page from separate channel references, splitting a page into grayscale pages,
 * inserting, removing, cloning, copying and swapping channels, and blending one image into a
 * region of another. Each operation moves RowAccessor readers and a streaming writer to a row with
 * MoveTo, and each Read fills RowBuffer.pf with one pixel. The code fills the writer's pf, Write
 * emits one pixel, and FlushRow ends the row. Because the writer advances column by column, region
 * operations also copy the pixels outside the region so the writer stays in step.
 */
namespace ColorConversion {
    using App.Metadata;
    using ImageGear.Core;
    using ImageGear.Processing;
    using System;
    using System.Runtime;

    internal sealed class RasterOperations {
        private RasterOperations() {
        }

        /// <summary>
        /// Builds a page whose channel m comes from Channels[m], keeping each source channel's
        /// depth. Width and height come from the first reference only; AreSameSize can check the
        /// inputs first.
        /// </summary>
        public static ImGearRasterPage ComposeChannels(ImGearColorSpace Format, ImGearChannelRef[] Channels) {
            // Format is adjusted by reference to fit the channel count before the page is created.
            AdjustColorSpace(ref Format, Channels.Length);
            int width = Channels[0].Content.DIB.Width;
            int height = Channels[0].Content.DIB.Height;
            int[] valueDepths = new int[Channels.Length];
            RowAccessor[] readers = new RowAccessor[Channels.Length];
            for (int i = 0; i < Channels.Length; i++) {
                valueDepths[i] = Channels[i].Content.DIB.ChannelDepths[Channels[i].Number];
                readers[i] = RowAccessor.CreateRowAccessor(Channels[i].Content.DIB, Channels[i].Number);
            }

            ImGearRasterPage page = new ImGearRasterPage(width, height, Format, valueDepths, true);

            RowAccessor writer = RowAccessor.CreateStreamingRowAccessor(page.DIB);

            for (int j = 0; j < height; j++) {
                writer.MoveTo(j);
                for (int k = 0; k < Channels.Length; k++) {
                    readers[k].MoveTo(j);
                }
                for (int l = 0; l < width; l++) {
                    for (int m = 0; m < Channels.Length; m++) {
                        // Each reader is bound to one channel, so element 0 of its read is that
                        // channel's value; each Read also moves the reader one pixel on.
                        writer.RowBuffer.pf[m] = readers[m].RowBuffer.Read()[0];
                    }
                    writer.RowBuffer.Write();
                }
                writer.FlushRow();
            }
            return page;
        }

        /// <summary>
        /// Produces one single-channel grayscale page per channel of Content, each at that
        /// channel's depth. Every source pixel is read once and its values are fanned out to the
        /// pages.
        /// </summary>
        public static ImGearChannelRef[] SplitChannels(ImGearRasterPage Content) {
            int width = Content.DIB.Width;
            int height = Content.DIB.Height;
            ImGearColorSpace space = new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale);
            int channelCount = Content.DIB.ChannelCount;
            int[] channelDepths = Content.DIB.ChannelDepths;
            // One depth array is reused for every page, with only its single entry changed per
            // channel.
            int[] valueDepths = new int[1];
            ImGearChannelRef[] channels = new ImGearChannelRef[channelCount];
            RowAccessor[] writers = new RowAccessor[channelCount];
            for (int i = 0; i < channelCount; i++) {
                valueDepths[0] = channelDepths[i];
                channels[i].Content = new ImGearRasterPage(width, height, space, valueDepths, true);
                writers[i] = RowAccessor.CreateStreamingRowAccessor(channels[i].Content.DIB, channels[i].Number);
            }

            RowAccessor reader = RowAccessor.CreateRowAccessor(Content.DIB);

            for (int j = 0; j < height; j++) {
                reader.MoveTo(j);
                for (int k = 0; k < channelCount; k++) {
                    writers[k].MoveTo(j);
                }
                for (int l = 0; l < width; l++) {
                    // A single read per pixel fills pf with all channels, which are then passed in
                    // slot 0 to the matching writers.
                    reader.RowBuffer.Read();
                    for (int m = 0; m < channelCount; m++) {
                        writers[m].RowBuffer.pf[0] = reader.RowBuffer.pf[m];
                        writers[m].RowBuffer.Write();
                    }
                }
                for (int n = 0; n < channelCount; n++) {
                    writers[n].FlushRow();
                }
            }
            return channels;
        }

        /// <summary>
        /// Returns a new DIB with NewChannel's channel at index Channel and the source channels
        /// from Channel onward shifted up by one. Channel must be in 0..ChannelCount; ChannelCount
        /// itself appends the new channel at the end.
        /// </summary>
        public static ImGearDIB InsertChannel(ImGearDIB Source, int Channel, ImGearChannelRef NewChannel) {
            int channelCount = Source.ChannelCount;
            int[] channelDepths = Source.ChannelDepths;
            int[] valueDepths = new int[channelCount + 1];
            // For example, depths [8, 8, 8] with Channel 1 and a 16-bit new channel give [8, 16,
            // 8, 8].
            for (int i = 0; i < Channel; i++) {
                valueDepths[i] = channelDepths[i];
            }
            for (int i = Channel; i < channelCount; i++) {
                valueDepths[i + 1] = channelDepths[i];
            }
            valueDepths[Channel] = NewChannel.Content.DIB.ChannelDepths[NewChannel.Number];

            ImGearColorSpace space = Source.ColorSpace;
            AdjustColorSpace(ref space, valueDepths.Length);
            int width = Source.Width;
            int height = Source.Height;
            ImGearDIB dib = ImGearDIB.Create(width, height, space, valueDepths, true);
            ImGearDIB.CopyAttributes(dib, Source);
            RowAccessor sourceReader = RowAccessor.CreateRowAccessor(Source);
            RowAccessor channelReader = RowAccessor.CreateRowAccessor(NewChannel.Content.DIB, NewChannel.Number);
            RowAccessor writer = RowAccessor.CreateStreamingRowAccessor(dib);
            for (int i = 0; i < height; i++) {
                writer.MoveTo(i);
                sourceReader.MoveTo(i);
                channelReader.MoveTo(i);
                for (int j = 0; j < width; j++) {
                    sourceReader.RowBuffer.Read();
                    channelReader.RowBuffer.Read();
                    // Each pixel gets the same shift as the depth array: earlier channels keep
                    // their slot, the rest move up one, and the new value fills the gap.
                    for (int k = 0; k < Channel; k++) {
                        writer.RowBuffer.pf[k] = sourceReader.RowBuffer.pf[k];
                    }
                    for (int k = Channel; k < channelCount; k++) {
                        writer.RowBuffer.pf[k + 1] = sourceReader.RowBuffer.pf[k];
                    }
                    writer.RowBuffer.pf[Channel] = channelReader.RowBuffer.pf[0];
                    writer.RowBuffer.Write();
                }
                writer.FlushRow();
            }
            return dib;
        }


        /// <summary>
        /// Returns a new DIB without channel Channel, with later channels moved down one; [8, 8,
        /// 16, 8] minus Channel 2 becomes [8, 8, 8].
        /// </summary>
        public static ImGearDIB RemoveChannel(ImGearDIB Source, int Channel) {
            int channelCount = Source.ChannelCount;
            int[] channelDepths = Source.ChannelDepths;
            int[] valueDepths = new int[Source.ChannelCount - 1];
            for (int i = 0; i < Channel; i++) {
                valueDepths[i] = channelDepths[i];
            }
            for (int i = Channel + 1; i < channelCount; i++) {
                valueDepths[i - 1] = channelDepths[i];
            }
            ImGearColorSpace space = Source.ColorSpace;
            AdjustColorSpace(ref space, valueDepths.Length);
            int width = Source.Width;
            int height = Source.Height;
            ImGearDIB dib = ImGearDIB.Create(width, height, space, valueDepths, true);
            ImGearDIB.CopyAttributes(dib, Source);
            RowAccessor reader = RowAccessor.CreateRowAccessor(Source);
            RowAccessor writer = RowAccessor.CreateStreamingRowAccessor(dib);

            for (int i = 0; i < height; i++) {
                writer.MoveTo(i);
                reader.MoveTo(i);
                for (int j = 0; j < width; j++) {
                    reader.RowBuffer.Read();
                    for (int k = 0; k < Channel; k++) {
                        writer.RowBuffer.pf[k] = reader.RowBuffer.pf[k];
                    }
                    for (int k = Channel + 1; k < channelCount; k++) {
                        writer.RowBuffer.pf[k - 1] = reader.RowBuffer.pf[k];
                    }
                    writer.RowBuffer.Write();
                }
                writer.FlushRow();
            }
            return dib;
        }

        /// <summary>
        /// Copies one channel into a new single-channel grayscale page at the same depth and size.
        /// </summary>
        public static ImGearChannelRef CloneChannel(ImGearChannelRef Src) {
            int width = Src.Content.DIB.Width;
            int height = Src.Content.DIB.Height;
            ImGearColorSpace space = new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale);
            int[] valueDepths = new int[1];
            valueDepths[0] = Src.Content.DIB.ChannelDepths[Src.Number];
            
            ImGearChannelRef copy = new ImGearChannelRef(new ImGearRasterPage(width, height, space, valueDepths, true));
            RowAccessor reader = RowAccessor.CreateRowAccessor(Src.Content.DIB, Src.Number);
            RowAccessor writer = RowAccessor.CreateStreamingRowAccessor(copy.Content.DIB);
            for (int i = 0; i < Src.Content.DIB.Height; i++) {
                reader.MoveTo(i);
                writer.MoveTo(i);
                for (int j = 0; j < Src.Content.DIB.Width; j++) {
                    writer.RowBuffer.Write(reader.RowBuffer.Read());
                }
                writer.FlushRow();
            }
            return copy;
        }

        /// <summary>
        /// The loops follow the destination's size, so the source channel must be at least as wide
        /// and as tall.
        /// </summary>
        public static void CopyChannel(ImGearChannelRef DstRef, ImGearChannelRef SrcRef) {
            RowAccessor reader = RowAccessor.CreateRowAccessor(SrcRef.Content.DIB, SrcRef.Number);
            RowAccessor writer = RowAccessor.CreateStreamingRowAccessor(DstRef.Content.DIB, DstRef.Number);
            int width = DstRef.Content.DIB.Width;
            int height = DstRef.Content.DIB.Height;
            for (int i = 0; i < height; i++) {
                reader.MoveTo(i);
                writer.MoveTo(i);
                for (int j = 0; j < width; j++) {
                    writer.RowBuffer.Write(reader.RowBuffer.Read());
                }
                writer.FlushRow();
            }
        }

        /// <summary>
        /// Exchanges two channels of one DIB in place; equal indices leave it untouched.
        /// </summary>
        public static void SwapChannels(ImGearDIB DstContent, int lChannel, int rChannel)
        {
            if (lChannel != rChannel)
            {
                // The two depth entries are exchanged before any accessor is created on
                // DstContent.
                int[] channelDepths = DstContent.ChannelDepths;
                int depth = channelDepths[rChannel];
                channelDepths[rChannel] = channelDepths[lChannel];
                channelDepths[lChannel] = depth;
                RowAccessor gsInL = RowAccessor.CreateRowAccessor(DstContent, lChannel);
                RowAccessor gsOutL = RowAccessor.CreateStreamingRowAccessor(DstContent, lChannel);
                RowAccessor gsInR = RowAccessor.CreateRowAccessor(DstContent, rChannel);
                RowAccessor gsOutR = RowAccessor.CreateStreamingRowAccessor(DstContent, rChannel);
                for (int i = 0; i < DstContent.Height; i++)
                {
                    gsInL.MoveTo(i);
                    gsOutL.MoveTo(i);
                    gsInR.MoveTo(i);
                    gsOutR.MoveTo(i);
                    for (int j = 0; j < DstContent.Width; j++)
                    {
                        // Both channels are read before either is written, so each writer receives
                        // the other channel's original value for this pixel.
                        gsInL.RowBuffer.Read();
                        gsInR.RowBuffer.Read();
                        gsOutL.RowBuffer.Write(gsInR.RowBuffer.pf);
                        gsOutR.RowBuffer.Write(gsInL.RowBuffer.pf);
                    }
                    gsOutL.FlushRow();
                    gsOutR.FlushRow();
                }
            }
        }

        /// <summary>
        /// Mixes blendImage into image inside area, with blendImage's pixel (0, 0) placed on the
        /// area's top-left corner. Channels below saveChannels and from copyChannels onward keep
        /// image's values; only the channels in between are blended.
        /// </summary>
        public static void BlendRegion(ImGearDIB image, double imageWeight, ImGearDIB blendImage, double blendWeight, ImGearRectangle area, int saveChannels, int copyChannels)
        {
            // The weights are percentages clamped to 0..100, and they do not have to sum to 100.
            imageWeight = Math.Max(0d, Math.Min(100d, imageWeight));
            blendWeight = Math.Max(0d, Math.Min(100d, blendWeight));
            RowAccessor blendReader = RowAccessor.CreateRowAccessor(blendImage);
            RowAccessor reader = RowAccessor.CreateRowAccessor(image);
            RowAccessor writer = RowAccessor.CreateStreamingRowAccessor(image);
            RectangleHelper.IntersectOrCopy(image, ref area);
            // For example, area Left 10, area width 50 and blendImage width 20 give Right = 10 - 1
            // + 20 = 29, ending the region at blendImage's last column.
            area.Right = area.Left - 1 + Math.Min(area.Width, blendImage.Width);
            area.Bottom = area.Top - 1 + Math.Min(area.Height, blendImage.Height);
            for (int i = area.Top; i <= area.Bottom; i++) {
                // blendImage rows are counted from the top of the area.
                blendReader.MoveTo(i - area.Top);
                reader.MoveTo(i);
                writer.MoveTo(i);
                int j;
                // The pixels left of the area are copied through unchanged, which brings both the
                // reader and the writer to column area.Left.
                for (j = 0; j < area.Left; j++) {
                    writer.RowBuffer.Write(reader.RowBuffer.Read());
                }
                for (j = area.Left; j <= area.Right; j++) {
                    reader.RowBuffer.Read();
                    blendReader.RowBuffer.Read();
                    for (int k = 0; k < saveChannels; k++) {
                        writer.RowBuffer.pf[k] = reader.RowBuffer.pf[k];
                    }
                    for (int k = saveChannels; k < copyChannels; k++) {
                        // For example, weights 70 and 30 with values 200 and 100 give (14000 +
                        // 3000) / 100 = 170; the cast to uint truncates any fraction.
                        writer.RowBuffer.pf[k] = (uint) (((imageWeight * reader.RowBuffer.pf[k]) + (blendReader.RowBuffer.pf[k] * blendWeight)) / 100d);
                    }
                    for (int k = copyChannels; k < writer.RowBuffer.pf.Length; k++) {
                        writer.RowBuffer.pf[k] = reader.RowBuffer.pf[k];
                    }
                    writer.RowBuffer.Write();
                }
                // The rest of the row is copied so the flushed row is complete.
                for (j = area.Right + 1; j < image.Width; j++) {
                    writer.RowBuffer.Write(reader.RowBuffer.Read());
                }
                writer.FlushRow();
            }
        }

        /// <summary>
        /// Composites src over dst inside dstRect using src's alpha, for a dst with no alpha
        /// channel. Here srcX and srcY are the first source column and row, not positions on dst.
        /// </summary>
        private static void CompositeRegionWithoutAlpha(ImGearDIB dst, ImGearDIB src, int srcX, int srcY, ImGearRectangle dstRect) {
            RowAccessor reader = RowAccessor.CreateRowAccessor(dst);
            RowAccessor writer = RowAccessor.CreateStreamingRowAccessor(dst);
            RowAccessor srcReader = RowAccessor.CreateRowAccessor(src);
            int alphaIndex = src.ColorSpace.AlphaIndex;
            bool isPremultiplied = src.ColorSpace.IsPremultiplied;
            // The maximum value for the alpha channel's depth serves as the full weight.
            uint divisor = MathHelper.MaxValuesByBitDepth[src.ChannelDepths[alphaIndex]];
            for (int i = dstRect.Top; i <= dstRect.Bottom; i++) {
                reader.MoveTo(i);
                writer.MoveTo(i);
                srcReader.MoveTo(srcY);
                for (int j = 0; j < dstRect.Left; j++) {
                    writer.RowBuffer.Write(reader.RowBuffer.Read());
                }
                int dstX = dstRect.Left;
                int srcColumn = srcX;
                while (dstX <= dstRect.Right) {
                    // The source is read at an explicit column because its span starts at srcX
                    // rather than 0.
                    srcReader.RowBuffer.Read(srcColumn);
                    reader.RowBuffer.Read();
                    // A premultiplied source color already includes its alpha, so it gets full
                    // weight; a straight source color is weighted by its alpha.
                    uint srcWeight = isPremultiplied ? divisor : srcReader.RowBuffer.pf[alphaIndex];
                    // The destination keeps the share that the source alpha leaves.
                    uint dstWeight = divisor - srcReader.RowBuffer.pf[alphaIndex];
                    for (int k = 0; k < alphaIndex; k++) {
                        // With divisor 255 and alpha 64, a straight source 200 over 100 gives (64
                        // * 200 + 191 * 100) / 255 = 125, and a premultiplied source 50 gives (255
                        // * 50 + 191 * 100) / 255 = 124. The products are taken in ulong.
                        writer.RowBuffer.pf[k] = (uint) ((((srcWeight * ((ulong) srcReader.RowBuffer.pf[k])) + (((ulong) reader.RowBuffer.pf[k]) * ((ulong) dstWeight))) / ((ulong) divisor)));
                    }
                    writer.RowBuffer.Write();
                    dstX++;
                    srcColumn++;
                }
                for (int j = dstRect.Right + 1; j < dst.Width; j++) {
                    writer.RowBuffer.Write(reader.RowBuffer.Read());
                }
                writer.FlushRow();
                // The source row advances together with the destination row.
                srcY++;
            }
        }

        /// <summary>将图像在某点绘制拼贴另一图像</summary>
        /// <param name="dst">合并绘制之后的图像</param>
        /// <param name="src">要合并的图像（合并一部分进去）</param>
        /// <param name="srcX">要合并的图像左上角在合并绘制之后的图像上的横坐标</param>
        /// <param name="srcY">要合并的图像左上角在合并绘制之后的图像上的纵坐标</param>
        /// <param name="dstRect">合并绘制之后的图像上需要合并的区域</param>
        public static void CompositeRegion(ImGearDIB dst, ImGearDIB src, int srcX, int srcY, ImGearRectangle dstRect) {
            // The region is first clipped to dst, then narrowed to the part that src covers.
            RectangleHelper.IntersectOrCopy(dst, ref dstRect);
            int srcLeft;
            // For example, dstRect.Left 10 with srcX 4 skips the first 6 source columns; with srcX
            // 15 the region starts at column 15 and at source column 0.
            if (srcX < dstRect.Left) {
                srcLeft = dstRect.Left - srcX;
            }
            else {
                srcLeft = 0;
                dstRect.Left = srcX;
            }
            int srcRow;
            if (srcY < dstRect.Top) {
                srcRow = dstRect.Top - srcY;
            }
            else {
                srcRow = 0;
                dstRect.Top = srcY;
            }
            // For example, srcX 15 and src.Width 20 put src's last column at 34, so Right is
            // capped there.
            if (dstRect.Right >= (srcX + src.Width)) {
                dstRect.Right = (srcX + src.Width) - 1;
            }
            if (dstRect.Bottom >= (srcY + src.Height)) {
                dstRect.Bottom = (srcY + src.Height) - 1;
            }
            // Without a destination alpha channel the integer weighted blend is used; otherwise an
            // AlphaCompositor is chosen from both color spaces' premultiplied flags.
            if (!dst.ColorSpace.ContainsAlpha) {
                CompositeRegionWithoutAlpha(dst, src, srcLeft, srcRow, dstRect);
            }
            else {
                RowAccessor reader = RowAccessor.CreateRowAccessor(dst);
                RowAccessor writer = RowAccessor.CreateStreamingRowAccessor(dst);
                RowAccessor srcReader = RowAccessor.CreateRowAccessor(src);
                // The maximum used to scale alpha comes from the depth of dst's channel 0.
                AlphaCompositor compositor = AlphaCompositor.Create(dst.ColorSpace, src.ColorSpace, MathHelper.MaxValuesByBitDepth[dst.ChannelDepths[0]]);
                for (int i = dstRect.Top; i <= dstRect.Bottom; i++) {
                    reader.MoveTo(i);
                    writer.MoveTo(i);
                    srcReader.MoveTo(srcRow);
                    int index = srcLeft;
                    for (int j = 0; j < dstRect.Left; j++) {
                        writer.RowBuffer.Write(reader.RowBuffer.Read());
                    }
                    for (int j = dstRect.Left; j <= dstRect.Right; j++) {
                        // Each call combines the dst pixel just read with the src pixel at column
                        // index and fills the writer's pf, which Write then emits.
                        compositor.Apply(writer.RowBuffer.pf, reader.RowBuffer.Read(), srcReader.RowBuffer.Read(index));
                        writer.RowBuffer.Write();
                        index++;
                    }
                    for (int j = dstRect.Right + 1; j < dst.Width; j++) {
                        writer.RowBuffer.Write(reader.RowBuffer.Read());
                    }
                    writer.FlushRow();
                    srcRow++;
                }
            }
        }


        /// <summary>
        /// Format is passed by reference, and the steps run in order. Two flag bits are cleared
        /// when alpha is present but there is no channel beyond the color channels. The NONE check
        /// sees that result, and the extra-channel step sees the possibly NONE value.
        /// </summary>
        private static void AdjustColorSpace(ref ImGearColorSpace Format, int Channels) {
            if (Format.ContainsAlpha && (Channels <= Format.ColorChannelCount)) {
                Format.Value &= (ImGearColorSpaceIDs) ~0x200;
                Format.Value &= (ImGearColorSpaceIDs) ~0x100;
            }
            if (Channels < Format.ColorChannelCount) {
                Format.Value = ImGearColorSpaceIDs.NONE;
            }
            if (0 < Format.GetExtraChannelCount(Channels)) {
                Format.Value |= ImGearColorSpaceIDs.Extra;
            } else {
                Format.Value &= (ImGearColorSpaceIDs) ~0x400;
            }
        }

        public static bool AreSameSize(ImGearChannelRef[] channels) {
            // Null or empty input counts as not the same size.
            if ((channels == null) || (channels.Length == 0)) {
                return false;
            }
            int width = channels[0].Content.DIB.Width;
            int height = channels[0].Content.DIB.Height;
            // Every reference is compared with the first one, so a single reference returns true.
            foreach (ImGearChannelRef channel in channels) {
                if ((channel.Content.DIB.Width != width) || (channel.Content.DIB.Height != height)) {
                    return false;
                }
            }
            return true;
        }

        public static bool HaveSameDimensions(ImGearChannelRef First, ImGearChannelRef Second) {
            return ((First.Content.DIB.Width == Second.Content.DIB.Width) && (First.Content.DIB.Height == Second.Content.DIB.Height));
        }

        /// <summary>在从图像内容中读到的像素值上绘制另一个图像的像素值（可能是半透明）</summary>
        public abstract class AlphaCompositor {
            /// <summary>
            /// The alpha index applies to every pixel array passed to Apply; the channels before it
            /// are colors, and Apply never writes result entries after it.
            /// </summary>
            protected int alphaIndex;
            /// <summary>
            /// It is stored as a double so that an alpha value divided by it gives a fraction from
            /// 0 to 1.
            /// </summary>
            protected double highestColor;

            protected AlphaCompositor(int alphaIndex, uint highestColor) {
                this.alphaIndex = alphaIndex;
                this.highestColor = (double) highestColor;
            }

            /// <summary>
            /// Source is the destination pixel being drawn on and alpha is the pixel drawn over it;
            /// result receives the combined channels up to alphaIndex.
            /// </summary>
            public abstract void Apply(uint[] result, uint[] source, uint[] alpha);
            /// <summary>
            /// The two color spaces come in the same order as Apply's arguments. Their
            /// premultiplied flags select one of four formulas, and source's AlphaIndex is used for
            /// both pixels.
            /// </summary>
            public static AlphaCompositor Create(ImGearColorSpace source, ImGearColorSpace alpha, uint highestColor) {
                if (source.IsPremultiplied) {
                    if (alpha.IsPremultiplied) {
                        return new PremultipliedCompositor(source.AlphaIndex, highestColor);
                    }
                    return new PremultipliedSourceCompositor(source.AlphaIndex, highestColor);
                }
                if (alpha.IsPremultiplied) {
                    return new MixedAlphaCompositor(source.AlphaIndex, highestColor);
                }
                return new UnpremultipliedCompositor(source.AlphaIndex, highestColor);
            }
        }

        public class UnpremultipliedCompositor : AlphaCompositor {
            public UnpremultipliedCompositor(int alphaIndex, uint highestColor) : base(alphaIndex, highestColor) {
            }

            public override void Apply(uint[] result, uint[] source, uint[] alpha) {
                double sourceAlpha = source[this.alphaIndex] / this.highestColor;
                double overlayAlpha = alpha[this.alphaIndex] / this.highestColor;
                for (int i = 0; i < this.alphaIndex; i++) {
                    // Straight-alpha over: each color is weighted by its alpha and the sum is
                    // divided by the combined alpha. At 255, a backdrop of 100 with alpha 255 and
                    // an overlay of 200 with alpha 51 (0.2) give (40 + 80) / 1 = 120.
                    result[i] = (uint) (((alpha[i] * overlayAlpha) + (source[i] * sourceAlpha * (1.0 - overlayAlpha))) / ((sourceAlpha + overlayAlpha) - (sourceAlpha * overlayAlpha)));
                }
                // The combined alpha is a + b - ab of the two fractions, scaled back to
                // highestColor and truncated; the other three compositors use the same formula.
                result[this.alphaIndex] = (uint) (this.highestColor * ((sourceAlpha + overlayAlpha) - (sourceAlpha * overlayAlpha)));
            }
        }

        public class MixedAlphaCompositor : AlphaCompositor {
            public MixedAlphaCompositor(int alphaIndex, uint highestColor) : base(alphaIndex, highestColor) {
            }

            public override void Apply(uint[] result, uint[] source, uint[] alpha) {
                double sourceAlpha = source[this.alphaIndex] / this.highestColor;
                double overlayAlpha = alpha[this.alphaIndex] / this.highestColor;
                for (int i = 0; i < this.alphaIndex; i++) {
                    // The overlay color already includes its alpha, so it is added as is; dividing
                    // by the combined alpha then gives a straight result.
                    result[i] = (uint) (((alpha[i] + (source[i] * sourceAlpha * (1.0 - overlayAlpha))) / ((sourceAlpha + overlayAlpha) - (sourceAlpha * overlayAlpha))));
                }
                result[this.alphaIndex] = (uint) (this.highestColor * ((sourceAlpha + overlayAlpha) - (sourceAlpha * overlayAlpha)));
            }
        }

        public class PremultipliedSourceCompositor : AlphaCompositor {
            public PremultipliedSourceCompositor(int alphaIndex, uint highestColor) : base(alphaIndex, highestColor) {
            }

            public override void Apply(uint[] result, uint[] source, uint[] alpha) {
                double sourceAlpha = source[this.alphaIndex] / this.highestColor;
                double overlayAlpha = alpha[this.alphaIndex] / this.highestColor;
                for (int i = 0; i < this.alphaIndex; i++) {
                    // The premultiplied backdrop is scaled by the share the overlay leaves, and
                    // the straight overlay is weighted by its alpha, so the result stays
                    // premultiplied.
                    result[i] = (uint) ((alpha[i] * overlayAlpha) + (source[i] * (1.0 - overlayAlpha)));
                }
                result[this.alphaIndex] = (uint) (this.highestColor * ((sourceAlpha + overlayAlpha) - (sourceAlpha * overlayAlpha)));
            }
        }

        public class PremultipliedCompositor : AlphaCompositor {
            public PremultipliedCompositor(int alphaIndex, uint highestColor) : base(alphaIndex, highestColor) {
            }

            public override void Apply(uint[] result, uint[] source, uint[] alpha) {
                double sourceAlpha = source[this.alphaIndex] / this.highestColor;
                double overlayAlpha = alpha[this.alphaIndex] / this.highestColor;
                for (int i = 0; i < this.alphaIndex; i++) {
                    // Both colors are premultiplied: the result is the overlay plus the backdrop
                    // scaled by 1 minus the overlay alpha.
                    result[i] = (uint) (alpha[i] + (source[i] * (1.0 - overlayAlpha)));
                }
                result[this.alphaIndex] = (uint) (this.highestColor * ((sourceAlpha + overlayAlpha) - (sourceAlpha * overlayAlpha)));
            }
        }
    }
}
