/*
 * Reads and writes layered PSD raster images through the RasterFormatBase hooks, with length
 * fields of 4 or 8 bytes chosen by the header version. Decoding runs in three steps. DecodeHeader
 * parses the 26-byte header, color mode data, image resources and the layer and mask section into
 * a PsdImageHeader. CreatePage sizes a layered page from GetChannelLayout. DecodePixels then reads
 * the composite and each layer row by row through ReadChannels and ReadChannelLine, which decode
 * raw, RLE and zlib data with an optional delta predictor. DecodeHeader leaves the stream at the
 * composite pixel data, and GetChannelLayout rewrites the header fields e and ka (and can set ke),
 * so these steps must run in order on one header and stream. Saving goes through SavePage and
 * WriteLayerAndMaskInfo, which write zero length placeholders and patch them once the data behind
 * them is known.
 */
namespace ImageFormats
{
    using System;
    using System.Collections;
    using App.Metadata;
    using App.Core;
    using Codecs;
    using ImageGear.Core;
    using ImageGear.Formats;
    using ImageGear.Processing;
    using ImageGear.Processing.Layers;

    internal partial class PsdCodec : RasterFormatBase
    {
        /// <summary>
        /// Maps the requested compression to a PSD compression stored in the options' kh field and
        /// returns null for any other compression. It then lists the pixel formats a save may use
        /// and lets RasterConversion.PrepareForSaveWithOptions convert the page toward one of them.
        /// Every listed format is 8 bits per channel except the 1-bit indexed one.
        /// </summary>
        public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
        {
            PsdDecodeOptions options = (PsdDecodeOptions)frmtOptions;
            switch (compression)
            {
                case ImGearCompressions.NONE:
                    options.kh = PSD_Compressions.NONE;
                    break;
                case ImGearCompressions.RLE:
                    options.kh = PSD_Compressions.RLE;
                    break;
                case ImGearCompressions.DEFLATE:
                    options.kh = PSD_Compressions.DEFLATE_PRED;
                    break;
                default:
                    return null;
            }
            ArrayList formats = new ArrayList();
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.Gy, 8, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.Gy | ImGearColorSpaceIDs.Extra, 8, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.Gy | ImGearColorSpaceIDs.Alpha, 8, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.Gy | ImGearColorSpaceIDs.Alpha | ImGearColorSpaceIDs.Extra, 8, 0, null));
            // Plain 8-bit RGB is left out of the list when the page has alpha, more than one color
            // channel and a first channel deeper than 8 bits, e.g. 16-bit RGBA. The RGB variants
            // with Alpha or Extra stay available in that case.
            bool allowRgb = true;
            if (page.DIB != null)
            {
                ImGearColorSpace colorSpace = page.DIB.ColorSpace;
                if (colorSpace.ContainsAlpha)
                {
                    if (page.DIB.ColorSpace.ColorChannelCount > 1 && page.DIB.ChannelDepths[0] > 8)
                    {
                        allowRgb = false;
                    }
                }
            }
            if (allowRgb)
            {
                formats.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
            }
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.RGB | ImGearColorSpaceIDs.Extra, 8, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.RGB | ImGearColorSpaceIDs.Alpha, 8, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.RGB | ImGearColorSpaceIDs.Alpha | ImGearColorSpaceIDs.Extra, 8, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.CMYK, 8, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.CMYK | ImGearColorSpaceIDs.Extra, 8, 0, null));
            // CompleteConstruction follows allocateBuffers, so a caller that only needs the
            // conversion decision can skip buffer allocation.
            ConversionResult.CreationOptions creation = default(ConversionResult.CreationOptions);
            creation.CompleteConstruction = allocateBuffers;
            // Without save options the conversion mode is the enum default, and the color space is
            // standardized. With save options it is standardized unless the caller asks to embed
            // the color profile.
            creation.ConversionMode = saveOptions != null ? saveOptions.ConversionMode : default(ImGearRasterConversionModes);
            creation.SupportedPixelFormats = formats;
            creation.StandardizeColorSpace = saveOptions == null || !saveOptions.EmbedColorProfile;
            return RasterConversion.PrepareForSaveWithOptions(page, creation);
        }

        public PsdCodec()
        {
            this.RegisterFormat();
            this.r();
        }

        /// <summary>
        /// Reads six bytes from the current position and reports a match when they start with
        /// PhotoshopConstants.PsdSignature and the sixth byte is 1. With the layout read by
        /// PSD_FILE_HDR.ReadFrom (a four-byte signature followed by a big-endian 16-bit version),
        /// that byte is the low byte of the version, so a header with version 2 is not accepted
        /// here.
        /// </summary>
        public override bool CanBeDetected(EndianStream stream)
        {
            bool detected = false;
            if (stream.CheckLength(6L))
            {
                byte[] signature = stream.ReadBytes(6);
                if (MatchesPrefix(ImageResourceCodec.PhotoshopConstants.PsdSignature, signature) && signature[5] == 1)
                {
                    detected = true;
                }
            }
            return detected;
        }

        /// <summary>
        /// Builds an empty layered page for a header from DecodeHeader. Its color space and
        /// per-channel depths come from GetChannelLayout and define both the DIB and the
        /// composition settings. The profile, alpha names and display info are then pulled from the
        /// Photoshop resources in the metadata tree, and the DIB's extra-channel descriptions are
        /// derived from them. Layers are not added here; ReadImageData adds them while reading
        /// pixels.
        /// </summary>
        public override ImGearRasterPage CreatePage(FormatInfoBase header)
        {
            PsdImageHeader psdHeader = (PsdImageHeader)header;
            FormatInfoBase headerBase = psdHeader;
            int[] depths = null;
            ImGearLayeredPage page = null;
            // Index -1 takes jx when a layer was selected, otherwise the file's own channels. The
            // call also writes header.e (channels left after the mode's color channels) and
            // header.ka, which the extra-channel code below reads.
            ChannelLayout layout = GetChannelLayout(psdHeader, -1);
            if (layout.io.Length > 0)
            {
                ImGearColorSpace colorSpace = new ImGearColorSpace(layout.a);
                layout.ip = 0;
                depths = layout.io;
                ImGearSize size = default(ImGearSize);
                size.cX = (int)psdHeader.a.dwColumns;
                size.cY = (int)psdHeader.a.dwRows;
                // Width and height come from the header; DecodeHeader has already replaced them
                // with the selected layer's width and height when a layer was chosen.
                page = new ImGearLayeredPage(size.cX, size.cY, colorSpace, depths, false);
                page.DIB.ImageResolution = psdHeader.ju;
                page.Metadata.Child = headerBase.Metadata;
                page.CompositionDimensions = size;
                page.CompositionChanellDepths = depths;
                page.CompositionColorSpace = colorSpace;
                // The resources subtree is present only when DecodeHeader read metadata. When it
                // is absent, kc and kb keep the values DecodeHeader read directly from resources
                // 1006 and 1007.
                ImGearMetadataTree resources = (ImGearMetadataTree)headerBase.Metadata.Children.LookUp(ImGearPSDTagIDs.PHOTOSHOP_RESOURCES);
                if (resources != null)
                {
                    ImGearMetadataTree profileTree = (ImGearMetadataTree)resources.Children.LookUp(ImGearPHOTOSHOPTagIDs.ICCProfile);
                    if (profileTree != null)
                    {
                        // Index 1 is taken as the data leaf, matching resource trees whose first
                        // child is the size leaf and second the raw data, as BuildImageResources
                        // builds them. Any other shape leaves the profile unset.
                        ImGearMetadataLeaf profileLeaf = profileTree.Children[1] as ImGearMetadataLeaf;
                        if (profileLeaf != null)
                        {
                            // A profile that fails to parse only raises a CANT_READ_PROFILE
                            // warning, so the page still loads without a profile.
                            try
                            {
                                page.ColorProfile = new ImGearColorProfile((byte[])profileLeaf.Data);
                            }
                            catch (Exception ex)
                            {
                                ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PROFILE, ex.Message);
                            }
                        }
                    }
                    ImGearMetadataTree namesTree = (ImGearMetadataTree)resources.Children.LookUp(ImGearPHOTOSHOPTagIDs.ALPHA_NAMES);
                    if (namesTree != null)
                    {
                        ImGearMetadataLeaf namesLeaf = namesTree.Children[1] as ImGearMetadataLeaf;
                        if (namesLeaf != null)
                        {
                            psdHeader.kc = TiffCodec.TiffHeader.CreateExtraChannelsNames((byte[])namesLeaf.Data);
                        }
                    }
                    ImGearMetadataTree displayTree = (ImGearMetadataTree)resources.Children.LookUp(ImGearPHOTOSHOPTagIDs.DISPLAY_INFO);
                    if (displayTree != null)
                    {
                        ImGearMetadataLeaf displayLeaf = displayTree.Children[1] as ImGearMetadataLeaf;
                        if (displayLeaf != null)
                        {
                            psdHeader.kb = (byte[])displayLeaf.Data;
                        }
                    }
                }
                // Extra-channel info is built for the composite (no selected layer). With display
                // info in kb, TiffCodec.ParseExtraChannels reads it together with the names in kc;
                // without it, CreateAlphaChannels receives the extra-channel count e. A selected
                // layer gets parsed info only when ka is set.
                ImGearExtraChannelInfo[] extraInfo = null;
                if (psdHeader.jx == null)
                {
                    if (psdHeader.kb != null)
                    {
                        // Traditional is the default. ke switches it to Alpha, and ka, tested
                        // last, overrides both with Unknown.
                        TiffCodec.ExtraChannelFirstChannelInfo firstChannel = TiffCodec.ExtraChannelFirstChannelInfo.Traditional;
                        if (psdHeader.ke)
                        {
                            firstChannel = TiffCodec.ExtraChannelFirstChannelInfo.Alpha;
                        }
                        if (psdHeader.ka)
                        {
                            firstChannel = TiffCodec.ExtraChannelFirstChannelInfo.Unknown;
                        }
                        extraInfo = TiffCodec.ParseExtraChannels(psdHeader.kb, psdHeader.kc, firstChannel);
                    }
                    else
                    {
                        extraInfo = TiffCodec.CreateAlphaChannels(psdHeader.e);
                    }
                }
                else if (psdHeader.ka)
                {
                    // Here the display info in kb is not used; a zero-filled 14-byte block with no
                    // names is parsed instead.
                    extraInfo = TiffCodec.ParseExtraChannels(new byte[14], (string[])null, TiffCodec.ExtraChannelFirstChannelInfo.Unknown);
                }
                // The info is attached only to ArrayDIB pages that have at least one extra
                // channel; otherwise it is dropped.
                if (page.DIB is ArrayDIB && psdHeader.e > 0)
                {
                    page.DIB.ExtraChannelInfo = extraInfo;
                }
            }
            return page;
        }

        /// <summary>
        /// Layers are delivered inside one layered page, so the count is fixed at 1 whatever the
        /// stream holds.
        /// </summary>
        public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
        {
            return 1;
        }

        /// <summary>
        /// Runs the full DecodeHeader with metadata reading on and stores the result in the
        /// options' a field. It returns a PsdThumbnailHeader only when resource 1033 or 1036
        /// supplied a thumbnail with a nonzero dwSize, and null otherwise.
        /// </summary>
        public override BasicFormatInfo DecodeThumbnailHeader(EndianStream stream, int pageNum, bool readMetaData, Codecs.FormatOptions frmtOptions)
        {
            PsdImageHeader header = (PsdImageHeader)DecodeHeader(stream, pageNum, true, frmtOptions);
            PsdDecodeOptions options = (PsdDecodeOptions)frmtOptions;
            options.a = header;
            if (options.a != null && options.a.jt.dwSize > 0u)
            {
                BasicFormatInfo thumbnail = new PsdThumbnailHeader(options.a.jt);
                return thumbnail;
            }
            return null;
        }

        /// <summary>
        /// A null header is ignored; otherwise the thumbnail's JPEG bytes are decoded into page.
        /// </summary>
        public override void DecodeThumbnailPixels(ImGearRasterPage page, EndianStream stream, BasicFormatInfo header)
        {
            PsdThumbnailHeader thumbnail = (PsdThumbnailHeader)header;
            if (thumbnail != null)
            {
                thumbnail.LoadThumbnailPixels(page, stream);
            }
        }

        /// <summary>
        /// The page is an empty 8-bit RGB page of the thumbnail's size, filled later by
        /// DecodeThumbnailPixels.
        /// </summary>
        public override ImGearRasterPage CreateThumbnailPage(BasicFormatInfo header)
        {
            PsdThumbnailHeader thumbnail = (PsdThumbnailHeader)header;
            return thumbnail.CreateRasterPage();
        }

        /// <summary>
        /// Parses the stream up to the pixel data into a PsdImageHeader, in file order: the 26-byte
        /// header, color mode data, image resources, then the layer and mask section. The options'
        /// ki field selects a layer, with -1 meaning the composite only; a chosen layer replaces
        /// the header's dimensions and pixel source. Metadata leaves are added only when
        /// ReadMetaData is set, but resolution, names, display info, profile and thumbnail are
        /// taken from the resources either way. On return the stream sits just after the
        /// composite's compression code, or at the selected layer's first channel data;
        /// ReadChannels starts from there.
        /// </summary>
        public override FormatInfoBase DecodeHeader(EndianStream igStream, int PageNumIn, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
        {
            PsdDecodeOptions options = (PsdDecodeOptions)frmtOptions;
            int index;
            int channel;
            PsdImageHeader header = new PsdImageHeader();
            FormatInfoBase headerBase = header;
            int startPosition;
            uint colorDataLength;
            ImageResourceCodec.PSD_RESOLUTION resolution = default(ImageResourceCodec.PSD_RESOLUTION);
            bool hasResolution = false;
            int colorChannels = 0;
            headerBase.Palette = null;
            // kf is copied from the options. Later it makes GetChannelLayout and ReadChannels
            // treat extra channels as alpha.
            header.kf = options.kj;
            bool compositeOnly = false;
            int layerIndex = -1;
            // A ki of -1 asks for the composite only. The layer section is still parsed, and the
            // counts jv and b are zeroed at the end.
            if (options.ki == -1)
            {
                compositeOnly = true;
            }
            else
            {
                layerIndex = options.ki;
            }
            resolution.hRes = 0u;
            resolution.vRes = 0u;
            resolution.hResUnit = 0;
            resolution.vResUnit = 0;
            resolution.heightUnit = 0;
            resolution.widthUnit = 0;
            // The root PSD metadata tree is created even when ReadMetaData is false, because
            // CreatePage looks up the resources among its children.
            headerBase.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.PSD, 16);
            ImGearMetadataTree headerTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD, 2150);
            headerBase.Metadata.Children.Add(headerTree);
            header.jz = null;
            // Resolution defaults to a denominator of 1 in inches; only resource 1005 supplies
            // numerators below.
            header.ju.XDenominator = 1;
            header.ju.YDenominator = 1;
            header.ju.Units = ImGearResolutionUnits.INCHES;
            // c stays -1 until a layer index with pixel data is accepted.
            header.c = -1;
            // Every PSD field is read big-endian. ReadChannelLine switches to little-endian only
            // around zlib decoding and then restores this order.
            igStream.ByteOrder = IGByteOrder.BIG_ENDIAN;
            startPosition = (int)igStream.Position;
            // ReadFrom consumes 4 + 2 + 6 + 2 + 4 + 4 + 2 + 2 = 26 bytes. The check below throws
            // INVALID_HEADER_FOR_FORMAT when the stream delivered a different count.
            header.a.ReadFrom(igStream);
            if (ReadMetaData)
            {
                headerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2100, header.a.aSignature, ImGearNativeDataTypes.RAW_DATA, false));
                headerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2101, header.a.wVersion, ImGearNativeDataTypes.UINT16, false));
                headerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2151, header.a.aReserved, ImGearNativeDataTypes.RAW_DATA, false));
                headerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2152, header.a.wChannels, ImGearNativeDataTypes.UINT16, false));
                headerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2102, header.a.dwRows, ImGearNativeDataTypes.UINT32, false));
                headerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2103, header.a.dwColumns, ImGearNativeDataTypes.UINT32, false));
                headerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2104, header.a.wDepth, ImGearNativeDataTypes.UINT16, false));
                headerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2105, header.a.wMode, ImGearNativeDataTypes.UINT16, false));
            }
            if (igStream.Position - startPosition != 26L)
            {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Can't read header.", (int)(igStream.Position - startPosition));
            }
            // Sets the number of color channels by mode: 3, 5, 6 and 9 give 3, 4 gives 4, and
            // every other mode gives 1. Mode 9 also builds the 1024-entry gamma table that the
            // L*a*b* conversion in ReadChannels applies.
            switch (header.a.wMode)
            {
                case 3:
                case 5:
                case 6:
                    colorChannels = 3;
                    break;
                case 4:
                    colorChannels = 4;
                    break;
                case 9:
                    header.jz = CreateGammaTable(1024);
                    colorChannels = 3;
                    break;
                default:
                    colorChannels = 1;
                    break;
            }
            // The color mode data is a 32-bit length followed by that many bytes; with metadata
            // on, the whole block is kept as one leaf.
            colorDataLength = (uint)igStream.ReadInt32();
            startPosition = (int)igStream.Position;
            if (colorDataLength != 0u)
            {
                byte[] colorData = igStream.ReadBytes((int)colorDataLength);
                // Mode 2 reads a planar table: reds first, greens at +256, blues at +512. The loop
                // stops before the blue index would pass the data, so a 768-byte table fills all
                // 256 entries (the last blue index is 767), and a shorter table leaves the
                // remaining palette entries zeroed.
                if (header.a.wMode == 2)
                {
                    headerBase.Palette = new ImGearRGBQuad[256];
                    for (index = 0; index + 512 < (long)colorDataLength && index < 256; index++)
                    {
                        headerBase.Palette[index].Red = colorData[index];
                        headerBase.Palette[index].Green = colorData[index + 256];
                        headerBase.Palette[index].Blue = colorData[index + 512];
                        headerBase.Palette[index].Reserved = (byte)0;
                    }
                }
                if (ReadMetaData)
                {
                    ImGearMetadataTree colorDataTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD, 2109);
                    headerBase.Metadata.Children.Add(colorDataTree);
                    colorDataTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2109, colorData, ImGearNativeDataTypes.INT8, false));
                }
            }
            // Mode 0 always gets a two-entry palette, index 0 white and index 1 black, replacing
            // anything read above.
            if (header.a.wMode == 0)
            {
                headerBase.Palette = new ImGearRGBQuad[2];
                headerBase.Palette[0].Red = (byte)255;
                headerBase.Palette[0].Green = (byte)255;
                headerBase.Palette[0].Blue = (byte)255;
                headerBase.Palette[0].Reserved = (byte)0;
                headerBase.Palette[1].Red = (byte)0;
                headerBase.Palette[1].Green = (byte)0;
                headerBase.Palette[1].Blue = (byte)0;
                headerBase.Palette[1].Reserved = (byte)0;
            }
            PSD_RESOURCE resource = default(PSD_RESOURCE);
            // The image resources section is a 32-bit length followed by signed resource blocks.
            uint resourcesLength = (uint)igStream.ReadInt32();
            int resourcesStart = (int)igStream.Position;
            // ImageResourceCodec first parses the whole section into a metadata tree. The stream
            // is then sent back to the section start and walked again here, to pull out the few
            // resources this codec uses itself.
            ImGearMetadataTree resourcesTree = ImageResourceCodec.ReadImageResources(igStream, ImGearMetadataFormats.PSD, 2110, (int)resourcesLength);
            if (ReadMetaData && resourcesTree != null)
            {
                headerBase.Metadata.Children.Add(resourcesTree);
            }
            igStream.Seek(resourcesStart, IGSeekOrigin.BEGIN);
            while (igStream.Position < resourcesStart + (long)resourcesLength)
            {
                startPosition = (int)igStream.Position;
                // A block with the wrong signature, or with data running past the end of the
                // stream, ends the walk; the seek after the loop still lands on the section end.
                if (!ReadResource(igStream, ref resource))
                {
                    break;
                }
                switch (resource.wID)
                {
                    // Resource 1005 is used only when its data is exactly 16 bytes: for each axis
                    // a 32-bit value and two 16-bit unit fields. The values are converted after
                    // the layer section.
                    case 1005:
                        if (resource.dwDataLen == 16u)
                        {
                            hasResolution = true;
                            resolution.hRes = (uint)igStream.ReadInt32();
                            resolution.hResUnit = (ushort)igStream.ReadInt16();
                            resolution.widthUnit = (ushort)igStream.ReadInt16();
                            resolution.vRes = (uint)igStream.ReadInt32();
                            resolution.vResUnit = (ushort)igStream.ReadInt16();
                            resolution.heightUnit = (ushort)igStream.ReadInt16();
                        }
                        break;
                    // Resources 1033 and 1036 supply a thumbnail when their data exceeds the
                    // 28-byte header read here. lOffset records where the image bytes start;
                    // LoadThumbnailPixels seeks there and decodes them as JPEG.
                    case 1033:
                    case 1036:
                        if (resource.dwDataLen > 28u)
                        {
                            header.jt.dwFormat = (uint)igStream.ReadInt32();
                            header.jt.dwWidth = (uint)igStream.ReadInt32();
                            header.jt.dwHeight = (uint)igStream.ReadInt32();
                            header.jt.dwWidthBytes = (uint)igStream.ReadInt32();
                            header.jt.dwSize = (uint)igStream.ReadInt32();
                            header.jt.dwCompSize = (uint)igStream.ReadInt32();
                            header.jt.wBpp = (ushort)igStream.ReadInt16();
                            header.jt.wPlans = (ushort)igStream.ReadInt16();
                            header.jt.lOffset = (int)igStream.Position;
                        }
                        break;
                    // Resource 1006 holds names for the extra channels, stored in kc; CreatePage
                    // may replace them from the metadata tree.
                    case 1006:
                        if (resource.dwDataLen > 0u)
                        {
                            byte[] namesData = igStream.ReadBytes((int)resource.dwDataLen);
                            header.kc = TiffCodec.TiffHeader.CreateExtraChannelsNames(namesData);
                        }
                        break;
                    // Resource 1007 is kept raw in kb and later parsed by
                    // TiffCodec.ParseExtraChannels in CreatePage.
                    case 1007:
                        if (resource.dwDataLen > 0u)
                        {
                            header.kb = igStream.ReadBytes((int)resource.dwDataLen);
                        }
                        break;
                    // Resource 1039 is parsed into a color profile stored in kg; a parse failure
                    // is a warning, not an error.
                    case 1039:
                        if (resource.dwDataLen > 0u)
                        {
                            byte[] profileData = igStream.ReadBytes((int)resource.dwDataLen);
                            try
                            {
                                ImGearColorProfile profile = new ImGearColorProfile(profileData);
                                header.kg = profile;
                            }
                            catch (Exception ex)
                            {
                                ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PROFILE, ex.Message);
                            }
                        }
                        break;
                    // Other resources are read and discarded; the position is reset after the
                    // switch in any case.
                    default:
                        igStream.ReadBytes((int)resource.dwDataLen);
                        break;
                }
                // ReadResource consumed 11 + name bytes, which equals 10 + dwNameLen, so this
                // lands on the next block. Example: a stored name length of 0 becomes 1 pad byte,
                // dwNameLen 2 and a 12-byte header; with 16 data bytes the next block starts 28
                // bytes later. The reset also covers cases above that read fewer bytes than
                // dwDataLen.
                int resourceSize = 10 + (int)resource.dwNameLen + (int)resource.dwDataLen;
                igStream.Position = startPosition + resourceSize;
            }
            // Jumps to the section's declared end, whatever the walk consumed.
            igStream.Seek(resourcesStart + resourcesLength, IGSeekOrigin.BEGIN);
            ushort layerCount = 0;
            // The layer and mask section length is 4 bytes, or 8 when the version is 2. header.d
            // is where the section ends, rounded up to an even offset; DecodeHeader seeks there
            // for the composite data unless a layer is selected.
            long layerInfoLength = ReadLength(igStream, header.a);
            header.d = (int)(igStream.Position + layerInfoLength);
            if ((layerInfoLength & 1L) != 0L)
            {
                header.d++;
            }
            if (layerInfoLength != 0L)
            {
                // A zero length for the layer info means any layers live in an Lr16 tagged block
                // further on. WriteLayerAndMaskInfo always writes zero here and places its layers
                // in such a block.
                long layersLength = ReadLength(igStream, header.a);
                ExtendedResourceBlock layer16Block = null;
                ArrayList additionalBlocks = null;
                bool layersFound = true;
                if (layersLength == 0L)
                {
                    // Skips a 32-bit field; WriteLayerAndMaskInfo writes a zero mask length in
                    // this place.
                    igStream.ReadInt32();
                    // These are the bytes left for tagged blocks after the two length fields just
                    // read. Example: a section length of 1000 in version 1 leaves 1000 - 4 - 4 =
                    // 992 bytes.
                    long remaining = layerInfoLength - LengthFieldSize(header.a) - 4L;
                    additionalBlocks = new ArrayList();
                    // The scan stops once 4 or fewer bytes remain, too few for another block
                    // header.
                    while (remaining > 4L)
                    {
                        ExtendedResourceBlock block = new ExtendedResourceBlock();
                        // block is typed as ExtendedResourceBlock, so its hiding ReadWithOffset
                        // runs. Only the signature, key and length are read, and je records where
                        // the body starts.
                        block.ReadWithOffset(igStream, header.a);
                        string key = block.GetKeyName();
                        // For Lr16 only the 16-bit layer count at the start of the body is read.
                        // The layer records themselves are read after the scan, starting at je +
                        // 2.
                        if (key == "Lr16")
                        {
                            long blockSize = block.GetTotalSize();
                            // Block bodies are padded to a multiple of 4. Example: jc = 10 gives
                            // 10 & 3 = 2, so 2 pad bytes are added and the data length is 12. With
                            // a 4-byte length field, 8 + 4 + 12 = 24 is subtracted from remaining.
                            if ((block.jc & 3u) != 0u)
                            {
                                blockSize += 4u - (block.jc & 3u);
                            }
                            remaining -= blockSize;
                            long dataLength = block.jc;
                            if ((block.jc & 3u) != 0u)
                            {
                                dataLength += 4u - (block.jc & 3u);
                            }
                            long nextPosition = igStream.Position + dataLength;
                            layerCount = (ushort)igStream.ReadInt16();
                            igStream.Position = nextPosition;
                            layer16Block = block;
                        }
                        else
                        {
                            // Any other block has its body loaded into jd from je for the
                            // additional-info metadata, and the stream then skips the padded body.
                            block.ReadStoredLength(igStream);
                            long blockSize = block.GetTotalSize();
                            if ((block.jc & 3u) != 0u)
                            {
                                blockSize += 4u - (block.jc & 3u);
                            }
                            remaining -= blockSize;
                            long dataLength = block.jc;
                            if ((block.jc & 3u) != 0u)
                            {
                                dataLength += 4u - (block.jc & 3u);
                            }
                            long nextPosition = igStream.Position + dataLength;
                            igStream.Position = nextPosition;
                        }
                        additionalBlocks.Add(block);
                    }
                    // Without an Lr16 block no layers are read and the layer count stays 0.
                    if (layer16Block == null)
                    {
                        layersFound = false;
                    }
                    else
                    {
                        // Returns to just past the Lr16 layer count so the layer records can be
                        // read in order.
                        igStream.Position = layer16Block.je + 2L;
                    }
                }
                else
                {
                    layerCount = (ushort)igStream.ReadInt16();
                }
                if (layersFound)
                {
                    // A negative count sets ke, and the two's complement is taken. Example: 0xFFFE
                    // (-2) becomes ~65534 + 1 = -65534, which as a ushort is 2.
                    // WriteLayerAndMaskInfo writes the count this way when the page has alpha.
                    if ((layerCount & 32768) != 0)
                    {
                        header.ke = true;
                        layerCount = (ushort)(~layerCount + 1);
                    }
                    // A requested layer index at or beyond the count throws before any record is
                    // read.
                    if (!compositeOnly && layerIndex >= layerCount)
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Layer with the specified index does not exists.", layerIndex, (int)layerCount);
                    }
                    else
                    {
                        // jv and b both start at the layer count; b is lowered below once for each
                        // layer with empty bounds.
                        header.jv = layerCount;
                        header.b = layerCount;
                        header.jw = new LayerRecord[layerCount];
                        ImGearMetadataTree layersTree = null;
                        if (ReadMetaData)
                        {
                            layersTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD, 2111);
                            headerBase.Metadata.Children.Add(layersTree);
                            layersTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2154, layerCount, ImGearNativeDataTypes.UINT16, false));
                        }
                        if (ReadMetaData && additionalBlocks != null)
                        {
                            ImGearMetadataTree additionalTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD, 2112);
                            headerBase.Metadata.Children.Add(additionalTree);
                            AddAdditionalInfoMetadata(additionalTree, additionalBlocks);
                        }
                        // Records are numbered from 1 in js, in file order. ReadLayerRecord leaves
                        // the stream exactly at the next record.
                        for (index = 0; index < layerCount; index++)
                        {
                            LayerRecord layer = new LayerRecord();
                            layer.js = (uint)(index + 1);
                            header.jw[index] = layer;
                            ReadLayerRecord(igStream, header, layer);
                            // The record's bounds are read as a, b, c, d (top, left, bottom, right
                            // in the writer's order), so this tests for a zero width or a zero
                            // height.
                            if (layer.d - layer.b == 0u || layer.c - layer.a == 0u)
                            {
                                header.b--;
                            }
                            // kd is set when any layer carries a channel with ID 65535, the ID the
                            // writer emits as -1 for alpha.
                            if (layer.jg != null)
                            {
                                for (channel = 0; channel < layer.jg.Length; channel++)
                                {
                                    if (layer.jg[channel].a == 65535)
                                    {
                                        header.kd = true;
                                        break;
                                    }
                                }
                            }
                            if (ReadMetaData && layersTree != null)
                            {
                                AddLayerMetadata(layersTree, layer);
                            }
                        }
                        // A selected layer must have a nonzero width and height; its record
                        // becomes jx and its index c. An empty layer clears jx and throws.
                        if (layerIndex >= 0 && layerIndex < header.jv)
                        {
                            index = layerIndex;
                            if (header.jw[index].d - header.jw[index].b != 0u && header.jw[index].c - header.jw[index].a != 0u)
                            {
                                header.c = index;
                                header.jx = header.jw[header.c];
                            }
                            else
                            {
                                header.c = 0;
                                header.jx = null;
                                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Layer with the specified index does not contain DIB data.", layerIndex, 0);
                            }
                        }
                        // The channel data blocks follow the records, in the same layer and
                        // channel order. For each channel the 2-byte compression code is read, iy
                        // keeps the offset of the data after it, and the rest is skipped. ix
                        // includes the compression code, hence ix - 2. Example: ix = 102 skips 100
                        // data bytes.
                        for (index = 0; index < header.jv; index++)
                        {
                            for (channel = 0; channel < header.jw[index].jf; channel++)
                            {
                                header.jw[index].jg[channel].b = (ushort)igStream.ReadInt16();
                                header.jw[index].jg[channel].iy = (int)igStream.Position;
                                long skip = (long)header.jw[index].jg[channel].ix - 2L;
                                igStream.Seek((int)skip, IGSeekOrigin.CURRENT);
                            }
                        }
                        // Inside an Lr16 block, an odd layer info length is followed by one pad
                        // byte.
                        if (layer16Block != null && (layersLength & 1L) != 0L)
                        {
                            igStream.ReadByte();
                        }
                        // Only compression codes 0 to 3 are decoded: raw, RLE, zlib, and zlib with
                        // the delta predictor, as handled in ReadChannelLine.
                        if (header.jx != null && header.jx.jg[0].b > 3)
                        {
                            ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "Image compression is not supported.", (int)header.jx.jg[0].b, 0);
                            return null;
                        }
                        // With a selected layer, pixel reading starts at its first channel's data.
                        // jy takes the compression of the first channel whose ID is 1 to 4, and
                        // the header dimensions become the layer's size. Example: top 10, left 20,
                        // bottom 110, right 220 give 200 columns and 100 rows.
                        if (header.jx != null)
                        {
                            header.d = header.jx.jg[0].iy;
                            for (index = 0; index < header.jx.jf; index++)
                            {
                                if (header.jx.jg[index].a == 1 || header.jx.jg[index].a == 2 || header.jx.jg[index].a == 3 || header.jx.jg[index].a == 4)
                                {
                                    header.jy = header.jx.jg[index].b;
                                    break;
                                }
                            }
                            header.a.dwColumns = header.jx.d - header.jx.b;
                            header.a.dwRows = header.jx.c - header.jx.a;
                        }
                        // Without Lr16, a 32-bit field follows the layer info and is skipped.
                        if (layer16Block == null)
                        {
                            igStream.ReadInt32();
                        }
                    }
                }
            }
            // A file without layers that has more channels than color channels gets ke when kf is
            // set, so its extra channel is read as alpha. Example: an RGB file with 4 channels.
            if (header.jv == 0 && colorChannels < header.a.wChannels && header.kf)
            {
                header.ke = true;
            }
            // Composite-only requests zero the counts jv and b. The records in jw remain, and
            // ReadImageData iterates jw directly.
            if (compositeOnly)
            {
                header.jv = 0;
                header.b = 0;
            }
            // Positions the stream for pixel reading: at the end of the layer section for the
            // composite, or at the selected layer's first channel data.
            igStream.Seek(header.d, IGSeekOrigin.BEGIN);
            if (header.jx == null)
            {
                // The composite's 2-byte compression code precedes its pixel data and applies to
                // every composite channel.
                header.jy = (ushort)igStream.ReadInt16();
            }
            if (hasResolution)
            {
                // The resolution values are 16.16 fixed point, and the shift keeps the integer
                // part. Example: 0x00480000 becomes 72.
                resolution.hRes = resolution.hRes >> 16;
                resolution.vRes = resolution.vRes >> 16;
                // With matching units, unit 1 maps to INCHES and any other value to CENTIMETERS,
                // and both numerators are taken as they are.
                if (resolution.hResUnit == resolution.vResUnit)
                {
                    if (resolution.hResUnit == 1)
                    {
                        header.ju.Units = ImGearResolutionUnits.INCHES;
                    }
                    else
                    {
                        header.ju.Units = ImGearResolutionUnits.CENTIMETERS;
                    }
                    header.ju.XNumerator = (int)resolution.hRes;
                    header.ju.YNumerator = (int)resolution.vRes;
                }
                else
                {
                    // With mixed units the result is stored in inches. The axis whose unit is not
                    // 1 is multiplied by 2.54 and rounded. Example: hRes 72 with unit 1 and vRes
                    // 28 with unit 2 give 72 and (int)(71.12 + 0.5) = 71.
                    header.ju.Units = ImGearResolutionUnits.INCHES;
                    if (resolution.hResUnit == 1)
                    {
                        header.ju.XNumerator = (int)resolution.hRes;
                        header.ju.YNumerator = (int)(2.54 * resolution.vRes + 0.5);
                    }
                    else
                    {
                        header.ju.XNumerator = (int)(2.54 * resolution.hRes + 0.5);
                        header.ju.YNumerator = (int)resolution.vRes;
                    }
                }
            }
            return header;
        }

        /// <summary>
        /// Reads pixels into the page built by CreatePage. When no layer is selected, the composite
        /// channels start at the current stream position, so the stream must still be where
        /// DecodeHeader left it.
        /// </summary>
        public override void DecodePixels(ImGearRasterPage Page, EndianStream igStream, FormatInfoBase Header)
        {
            PsdImageHeader header = (PsdImageHeader)Header;
            ReadImageData(igStream, header, Page);
        }

        /// <summary>
        /// Turns each additional-info block found while scanning the layer section into a key leaf
        /// and a data leaf under parent. A block without body data gets an empty array.
        /// </summary>
        private static void AddAdditionalInfoMetadata(ImGearMetadataTree parent, ArrayList blocks)
        {
            if (parent != null && blocks != null)
            {
                foreach (ExtendedResourceBlock block in blocks)
                {
                    if (block != null)
                    {
                        string key = TextCodec.GetString(block.jb);
                        // Lr16 is left out; its layers appear through AddLayerMetadata in the
                        // layers tree instead.
                        if (!(key == "Lr16"))
                        {
                            ImGearMetadataTree blockTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD_ADDITIONAL_LAYER_INFO, 1128);
                            parent.Children.Add(blockTree);
                            blockTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_ADDITIONAL_LAYER_INFO, 0, key, ImGearNativeDataTypes.UINT32, false));
                            blockTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_ADDITIONAL_LAYER_INFO, 1, block.jd != null ? block.jd : new byte[0], ImGearNativeDataTypes.UINT8, false));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Mirrors one LayerRecord into a metadata subtree. It holds the bounds, the channel count
        /// and IDs, the two 4-byte blend fields as strings, the bytes jj, jk and jl, the Pascal
        /// name if present, the layer mask when its length is nonzero, and the raw tagged blocks.
        /// </summary>
        private static void AddLayerMetadata(ImGearMetadataTree parent, LayerRecord layer)
        {
            if (parent != null)
            {
                ImGearMetadataTree layerTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD_LAYER_RECORD, 1126);
                parent.Children.Add(layerTree);
                ImGearMetadataTree boundsTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD_RECTANGLE, 1150);
                layerTree.Children.Add(boundsTree);
                // Tags 0 to 3 receive b, a, d, c: left, top, right and bottom in the order the
                // record was read.
                boundsTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_RECTANGLE, 0, layer.b, ImGearNativeDataTypes.UINT32, false));
                boundsTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_RECTANGLE, 1, layer.a, ImGearNativeDataTypes.UINT32, false));
                boundsTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_RECTANGLE, 2, layer.d, ImGearNativeDataTypes.UINT32, false));
                boundsTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_RECTANGLE, 3, layer.c, ImGearNativeDataTypes.UINT32, false));
                // The channel count is stored even when no channel entries follow; the ID leaf
                // below needs the jg array.
                layerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_RECORD, 1, layer.jf, ImGearNativeDataTypes.UINT16, false));
                if (layer.jg != null)
                {
                    ushort[] channelIds = new ushort[layer.jg.Length];
                    for (int i = 0; i < channelIds.Length; i++)
                    {
                        channelIds[i] = layer.jg[i].a;
                    }
                    layerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_RECORD, 2, channelIds, ImGearNativeDataTypes.UINT16, false));
                }
                string text = TextCodec.GetString(layer.jh);
                layerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_RECORD, 3, text, ImGearNativeDataTypes.STRING, false));
                text = TextCodec.GetString(layer.ji);
                layerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_RECORD, 4, text, ImGearNativeDataTypes.STRING, false));
                layerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_RECORD, 5, layer.jj, ImGearNativeDataTypes.UINT8, false));
                layerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_RECORD, 6, layer.jk, ImGearNativeDataTypes.UINT8, false));
                layerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_RECORD, 7, layer.jl, ImGearNativeDataTypes.UINT8, false));
                if (layer.jp != null)
                {
                    text = TextCodec.GetString(layer.jp);
                    layerTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_RECORD, 10, text, ImGearNativeDataTypes.STRING, false));
                }
                // A mask length of 0 means no mask data was read, so no mask subtree is written.
                // The mask rectangle uses the same permutation of read order as the layer bounds.
                if (layer.jn.a > 0u)
                {
                    LayerMaskInfo mask = layer.jn;
                    ImGearMetadataTree maskTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD_LAYER_MASK, 1127);
                    layerTree.Children.Add(maskTree);
                    ImGearMetadataTree maskBounds = new ImGearMetadataTree(ImGearMetadataFormats.PSD_RECTANGLE, 1150);
                    maskTree.Children.Add(maskBounds);
                    maskBounds.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_RECTANGLE, 0, mask.c, ImGearNativeDataTypes.UINT32, false));
                    maskBounds.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_RECTANGLE, 1, mask.b, ImGearNativeDataTypes.UINT32, false));
                    maskBounds.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_RECTANGLE, 2, mask.e, ImGearNativeDataTypes.UINT32, false));
                    maskBounds.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_RECTANGLE, 3, mask.d, ImGearNativeDataTypes.UINT32, false));
                    maskTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_MASK, 1, mask.iq, ImGearNativeDataTypes.UINT8, false));
                    maskTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_MASK, 2, mask.ir, ImGearNativeDataTypes.UINT8, false));
                    // Only masks longer than 20 bytes carried the two extra bytes iv and iw in
                    // ReadLayerRecord.
                    if (mask.a > 20u)
                    {
                        maskTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_MASK, 3, mask.iv, ImGearNativeDataTypes.UINT8, false));
                        maskTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_LAYER_MASK, 4, mask.iw, ImGearNativeDataTypes.UINT8, false));
                    }
                }
                // Iterates f entries; ReadLayerRecord keeps f equal to the number of blocks it
                // added to jr.
                if (layer.jr != null)
                {
                    ImGearMetadataTree blocksTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD_LAYER_RECORD, 11);
                    layerTree.Children.Add(blocksTree);
                    for (int i = 0; i < (long)layer.f; i++)
                    {
                        ResourceBlock block = (ResourceBlock)layer.jr[i];
                        ImGearMetadataTree blockTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD_ADDITIONAL_LAYER_INFO, 1128);
                        blocksTree.Children.Add(blockTree);
                        // The 4-byte key is decoded with the default text encoding and stored as
                        // the block's key leaf; the body bytes go in unchanged.
                        string key = TextCodec.GetDefaultString(block.jb.Length, block.jb, 0);
                        blockTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_ADDITIONAL_LAYER_INFO, 0, key, ImGearNativeDataTypes.UINT32, false));
                        blockTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD_ADDITIONAL_LAYER_INFO, 1, block.jd, ImGearNativeDataTypes.UINT8, false));
                    }
                }
            }
        }

        /// <summary>
        /// Builds a 1024-entry table mapping linear values i / 1023 to bytes with an sRGB-style
        /// curve: a linear segment of slope 12.92 near zero and 1.055 * v^(1/2.4) - 0.055 above it.
        /// Example: i = 512 gives v of about 0.5005, 0.5005^0.4167 of about 0.7495, and 1.055 *
        /// 0.7495 - 0.055, about 0.7357. That times 255 is about 187.6, stored as 187; i = 1023
        /// gives 255. ApplyGamma indexes this table.
        /// </summary>
        private static byte[] CreateGammaTable(int size)
        {
            float value = 0f;
            byte[] table = new byte[1024];
            for (int i = 0; i < table.Length; i++)
            {
                value = (float)i / (float)(table.Length - 1);
                if (value <= 0f)
                {
                    value = 0f;
                }
                else if (value <= 0.00304f)
                {
                    // Small values use the linear segment. Example: i = 3 gives v of about
                    // 0.00293, below the threshold, so 12.92 * v is about 0.0379 and the entry is
                    // 9.
                    value = 12.92f * value;
                }
                else
                {
                    value = (float)(1.055 * Math.Pow(value, 0.4166666666666667) - 0.055);
                }
                // The cast truncates, so every entry is rounded down.
                table[i] = (byte)(value * 255d);
            }
            return table;
        }

        /// <summary>
        /// Derives the color space flags and per-channel depths for the composite (layerIndex -1,
        /// which uses jx when a layer was selected) or for layer layerIndex. As side effects, e
        /// becomes the number of channels beyond the mode's color channels, and ka is reset and
        /// then set when alpha is found in a space other than RGB or Gy. ke may also be forced on
        /// through kf. Callers read e and ka right after the call, and each call overwrites the
        /// previous values.
        /// </summary>
        private static ChannelLayout GetChannelLayout(PsdImageHeader header, int layerIndex)
        {
            int colorChannels = 0;
            bool noExtra = true;
            ChannelLayout layout = new ChannelLayout();
            LayerRecord record = null;
            if (layerIndex >= 0)
            {
                record = header.jw[layerIndex];
            }
            else
            {
                record = header.jx;
            }
            if (record != null)
            {
                header.e = record.jf;
            }
            else
            {
                header.e = header.a.wChannels;
            }
            // Modes 0 and 2 give Indexed with one color channel, modes 1, 7 and 8 give Gy, 4 gives
            // CMYK, and every other mode RGB. For Indexed, noExtra stays true, so extra channels
            // are neither flagged nor given depths.
            switch (header.a.wMode)
            {
                case 0:
                case 2:
                    header.e--;
                    layout.a = ImGearColorSpaceIDs.Indexed;
                    colorChannels = 1;
                    break;
                case 1:
                case 7:
                case 8:
                    header.e--;
                    layout.a = ImGearColorSpaceIDs.Gy;
                    colorChannels = 1;
                    noExtra = false;
                    break;
                case 4:
                    layout.a = ImGearColorSpaceIDs.CMYK;
                    colorChannels = 4;
                    header.e -= 4;
                    noExtra = false;
                    break;
                default:
                    layout.a = ImGearColorSpaceIDs.RGB;
                    colorChannels = 3;
                    header.e -= 3;
                    noExtra = false;
                    break;
            }
            header.ka = false;
            if (header.e > 0 && !noExtra)
            {
                bool hasAlpha = false;
                // For the composite, alpha comes from ke, which DecodeHeader sets from a negative
                // layer count or its channel-count rule. kf forces it on and writes ke as well.
                if (record == null)
                {
                    hasAlpha = header.ke;
                    if (header.kf)
                    {
                        hasAlpha = header.ke = true;
                    }
                }
                else
                {
                    // For a layer, alpha means a channel with ID 65535, or, when kf is set, more
                    // channels than color channels.
                    for (int i = 0; i < record.jf; i++)
                    {
                        if (record.jg[i].a == 65535)
                        {
                            hasAlpha = true;
                            break;
                        }
                    }
                    if (!hasAlpha && header.kf && record.jf > colorChannels)
                    {
                        hasAlpha = true;
                    }
                }
                // RGB and Gy carry the Alpha flag directly. CMYK with alpha is marked through ka
                // instead, which makes CreatePage describe the first extra channel as Unknown.
                if (hasAlpha)
                {
                    if (layout.a == ImGearColorSpaceIDs.RGB || layout.a == ImGearColorSpaceIDs.Gy)
                    {
                        layout.a |= ImGearColorSpaceIDs.Alpha;
                    }
                    else
                    {
                        header.ka = true;
                    }
                }
                // Extra is added when more than one channel is left over, or when the single
                // leftover is not alpha. Example: RGB with alpha and 5 channels gives e = 2 and
                // RGB | Alpha | Extra; RGB with 4 channels and no alpha gives RGB | Extra.
                if (header.e > 1 || (layout.a & ImGearColorSpaceIDs.Alpha) == 0)
                {
                    layout.a |= ImGearColorSpaceIDs.Extra;
                }
            }
            // io gets one depth per channel, each equal to the file's depth, and ip is their
            // count. Example: an 8-bit RGB file with one extra channel gives ip = 4 and io = {8,
            // 8, 8, 8}; an indexed file gets a single depth.
            if (colorChannels > 0)
            {
                layout.ip = colorChannels + (noExtra ? 0 : header.e);
                layout.io = new int[layout.ip];
                for (int i = 0; i < layout.io.Length; i++)
                {
                    layout.io[i] = header.a.wDepth;
                }
            }
            return layout;
        }

        /// <summary>
        /// Fills a new JpegFormat.aa from the options currently set on the registered JPG filter.
        /// The save type comes from jpegType, quality, decimation and predictor are copied, and
        /// EXIF saving is turned off.
        /// </summary>
        private static JpegFormat.aa CreateJpegOptions(JpegFormat.JPEGType jpegType)
        {
            JpegFormat2 jpegFilter = (JpegFormat2)ImGearFileFormats.Filters.Get(ImGearFormats.JPG);
            JpegFormat2.JpegOptions jpegOptions = (JpegFormat2.JpegOptions)((ImageFormatBase)jpegFilter).GetOptions();
            JpegFormat.aa options = new JpegFormat.aa();
            options.SaveType = (int)jpegType;
            options.SaveQuality = jpegOptions.Quality;
            options.DecimationType = jpegOptions.DecimationType;
            options.SaveExif = false;
            options.Predictor = jpegOptions.Predictor;
            return options;
        }

        /// <summary>
        /// Writes the layer and mask section of a layered page. Every length is first written as
        /// zero and patched once the bytes behind it are known, so the stream is moved back and
        /// forth. The layer info length stays zero, and the layers go into an Lr16 tagged block
        /// after any additional-info blocks copied from metadata; DecodeHeader reaches them through
        /// its zero-length scan of tagged blocks. For a page with no layers only the zero section
        /// length is written.
        /// </summary>
        private void WriteLayerAndMaskInfo(ImGearRasterPage page, EndianStream stream, PsdDecodeOptions options, Codecs.FormatOptions formatOptions, ImGearSaveOptions saveOptions, ImGearCompressions compression, PsdImageHeader header)
        {
            long sectionStart = stream.Position;
            long sectionLength = 0L;
            // Placeholder for the section length, patched at the end through sectionStart.
            WriteLength(stream, header.a, (ulong)sectionLength);
            long endPosition;
            ImGearMetadataTree metadata = page.Metadata != null ? (ImGearMetadataTree)page.Metadata.Child : null;
            ImGearMetadataTree additionalInfo = null;
            if (page is ImGearLayeredPage)
            {
                ImGearLayeredPage layeredPage = (ImGearLayeredPage)page;
                // Additional-info blocks are reused only from PSD-format metadata.
                if (metadata != null && metadata.Format == ImGearMetadataFormats.PSD)
                {
                    additionalInfo = (ImGearMetadataTree)metadata.Children.LookUp(ImGearPSDTagIDs.ADDITIONAL_LAYER_INFO);
                }
                if (layeredPage.Layers.Count > 0)
                {
                    long layerInfoLength = 0L;
                    long maskLength = 0L;
                    byte[] bytes;
                    // The layer info length stays zero and the 32-bit mask length is zero. On
                    // reading, that zero sends DecodeHeader into the tagged-block scan.
                    WriteLength(stream, header.a, (ulong)layerInfoLength);
                    stream.WriteInt32((int)maskLength);
                    // Only children tagged 1128, the tag AddAdditionalInfoMetadata gives each
                    // block, are copied. Each is written as the 8BIM signature, key, length and
                    // data, padded to 4 bytes.
                    if (additionalInfo != null)
                    {
                        foreach (ImGearMetadataTree entry in additionalInfo.Children)
                        {
                            if (entry.Tag == 1128)
                            {
                                ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)entry.Children.LookUp(ImGearPhotoshopAdditionalLayerInfoTagIDs.KEY);
                                string key = (string)leaf.Data;
                                byte[] keyBytes = TextCodec.GetDefaultBytes(key);
                                leaf = (ImGearMetadataLeaf)entry.Children.LookUp(ImGearPhotoshopAdditionalLayerInfoTagIDs.DATA);
                                byte[] data = (byte[])leaf.Data;
                                bytes = TextCodec.GetDefaultBytes("8BIM");
                                stream.WriteBytes(bytes);
                                stream.WriteBytes(keyBytes);
                                int dataLength = data.Length;
                                // These keys use the version-dependent length field (8 bytes in
                                // version 2), matching most of the list in
                                // ResourceBlock.ReadHeaderFields; every other key gets a 32-bit
                                // length.
                                if (key == "Lr16" || key == "LMsk" || key == "FMsk" || key == "Layr" || key == "Mt16" || key == "Mtrn" || key == "Alph")
                                {
                                    WriteLength(stream, header.a, (ulong)dataLength);
                                }
                                else
                                {
                                    stream.WriteInt32(dataLength);
                                }
                                stream.WriteBytes(data);
                                // Pads the body to a multiple of 4, as the reader expects when it
                                // skips padded bodies. Example: 10 data bytes get 2 zero bytes.
                                if ((dataLength & 3) != 0)
                                {
                                    stream.WriteBytes(new byte[4 - (dataLength & 3)]);
                                }
                            }
                        }
                    }
                    // The Lr16 block holds the layer count, the records and the channel data. Its
                    // length at layersStart is patched after the data is written.
                    bytes = TextCodec.GetDefaultBytes("8BIM");
                    stream.WriteBytes(bytes);
                    bytes = TextCodec.GetDefaultBytes("Lr16");
                    stream.WriteBytes(bytes);
                    long layersStart = stream.Position;
                    layerInfoLength = 0L;
                    WriteLength(stream, header.a, (ulong)layerInfoLength);
                    short layerCount = (short)layeredPage.Layers.Count;
                    ImGearColorSpace pageColorSpace = page.DIB.ColorSpace;
                    // When the page has alpha, the count is stored negated: ~(n - 1) equals -n, so
                    // 3 layers give 0xFFFD. DecodeHeader turns this back into 3 and sets ke.
                    if (pageColorSpace.AlphaChannelCount > 0 && page.DIB.ColorSpace.ContainsAlpha)
                    {
                        stream.WriteUInt16((ushort)~(layerCount - 1));
                    }
                    else
                    {
                        stream.WriteInt16(layerCount);
                    }
                    // recordPositions keeps where each record starts so its channel lengths can be
                    // filled in after the data phase. Entries for null layers stay 0 and are never
                    // used.
                    long[] recordPositions = new long[layerCount];
                    for (int layerIndex = 0; layerIndex < layerCount; layerIndex++)
                    {
                        ImGearLayer layer = layeredPage.Layers[layerIndex];
                        if (layer != null)
                        {
                            if (layer is ImGearImageLayer)
                            {
                                ImGearImageLayer imageLayer = (ImGearImageLayer)layer;
                                ImGearDIB dib = imageLayer.Image.DIB;
                                recordPositions[layerIndex] = stream.Position;
                                // Bounds are written as top, left, bottom + 1 and right + 1, the
                                // order ReadLayerRecord reads into a, b, c, d.
                                ImGearRectangle bounds = new ImGearRectangle(imageLayer.Location.X, imageLayer.Location.Y, dib.Width, dib.Height);
                                stream.WriteInt32(bounds.Top);
                                stream.WriteInt32(bounds.Left);
                                stream.WriteInt32(bounds.Bottom + 1);
                                stream.WriteInt32(bounds.Right + 1);
                                short channelCount = (short)dib.ChannelCount;
                                stream.WriteInt16(channelCount);
                                // Channel IDs are 0, 1, 2... for the color channels, then -1 for
                                // alpha, then -2 for each channel from ExtraStartIndex on.
                                // Example: RGBA plus one extra channel gives 0, 1, 2, -1, -2.
                                short[] channelIds = new short[dib.ChannelCount];
                                int channel;
                                for (channel = 0; channel < dib.ColorSpace.ColorChannelCount; channel++)
                                {
                                    channelIds[channel] = (short)channel;
                                }
                                if (dib.ColorSpace.ContainsAlpha)
                                {
                                    channelIds[channel++] = -1;
                                }
                                if (dib.ColorSpace.ContainsExtra)
                                {
                                    for (channel = dib.ColorSpace.ExtraStartIndex; channel < dib.ChannelCount; channel++)
                                    {
                                        channelIds[channel] = -2;
                                    }
                                }
                                // Each ID is followed by a zero length placeholder, replaced after
                                // the channel data is written.
                                for (channel = 0; channel < dib.ChannelCount; channel++)
                                {
                                    stream.WriteInt16(channelIds[channel]);
                                    WriteLength(stream, header.a, 0ul);
                                }
                                // Writes the blend signature and the norm blend key, then the
                                // opacity, a zero byte, the flags and a zero filler.
                                bytes = TextCodec.GetDefaultBytes("8BIM");
                                stream.WriteBytes(bytes);
                                bytes = TextCodec.GetDefaultBytes("norm");
                                stream.WriteBytes(bytes);
                                // Opacity is cast to a byte; ReadImageData restores the layer
                                // opacity from that same byte.
                                stream.WriteByteValue((byte)imageLayer.Opacity);
                                stream.WriteByteValue((byte)0);
                                // The flag value 2 marks a hidden layer; ReadImageData sets
                                // Visible when (jl & 2) == 0.
                                byte flags = 0;
                                if (!imageLayer.Visible)
                                {
                                    flags |= 2;
                                }
                                stream.WriteByteValue(flags);
                                stream.WriteByteValue((byte)0);
                                // extraPosition marks the extra-data length, patched once the name
                                // and the luni block are written.
                                long extraPosition = stream.Position;
                                int extraLength = 0;
                                stream.WriteInt32(extraLength);
                                // Mask data and blending ranges are written as empty, so
                                // ReadLayerRecord reads lengths of 0 for both.
                                int layerMaskLength = 0;
                                stream.WriteInt32(layerMaskLength);
                                int blendingLength = 0;
                                stream.WriteInt32(blendingLength);
                                // The name is a Pascal string padded so that the length byte plus
                                // text fill a multiple of 4, at least 4. The decrement before the
                                // loop accounts for the length byte. Example: a 7-byte name gives
                                // 1 + 7 = 8 and no padding; "ab" gives 3, rounded to 4 with one
                                // zero byte; an empty name gives a zero length byte and three
                                // zeros.
                                bytes = TextCodec.GetDefaultBytes(imageLayer.Name);
                                int nameLength = bytes.Length;
                                int paddedLength = 1 + Math.Max(nameLength, 1);
                                paddedLength = (paddedLength + 3) / 4 * 4;
                                stream.WriteByteValue((byte)nameLength);
                                stream.WriteBytes(bytes);
                                paddedLength--;
                                while (paddedLength-- > bytes.Length)
                                {
                                    stream.WriteByteValue((byte)0);
                                }
                                // A luni block stores the name as UTF-16: a version-dependent
                                // length of 4 + 2 * characters, a 32-bit character count, then the
                                // characters in the stream's byte order. Example: a 7-character
                                // name gives length 18 and count 7. ReadLayerRecord turns this
                                // back into jq, which ReadImageData prefers for the layer name.
                                if (imageLayer.Name != null)
                                {
                                    string name = imageLayer.Name;
                                    stream.WriteBytes(ImageResourceCodec.PhotoshopConstants.ResourceSignatureBytes);
                                    stream.WriteBytes(TextCodec.GetDefaultBytes("luni"));
                                    int unicodeLength = 4 + 2 * name.Length;
                                    WriteLength(stream, header.a, (ulong)unicodeLength);
                                    unicodeLength = name.Length;
                                    stream.WriteInt32(unicodeLength);
                                    stream.Write(TextCodec.GetUnicodeBytes(name, stream.ByteOrder), 0, name.Length * 2);
                                }
                                // The extra length counts everything after its own 4-byte field up
                                // to this position.
                                endPosition = stream.Position;
                                extraLength = (int)(endPosition - extraPosition - 4L);
                                stream.Position = extraPosition;
                                stream.WriteInt32(extraLength);
                                stream.Position = endPosition;
                            }
                            else
                            {
                                // A layer that is not an image layer gets empty bounds and one
                                // channel per file channel. Each channel has ID 0 and length 2:
                                // just the compression code written in the data phase, with no
                                // pixel data.
                                recordPositions[layerIndex] = stream.Position;
                                stream.WriteInt32(0);
                                stream.WriteInt32(0);
                                stream.WriteInt32(0);
                                stream.WriteInt32(0);
                                short channelCount = (short)header.a.wChannels;
                                stream.WriteInt16(channelCount);
                                for (int channel = 0; channel < channelCount; channel++)
                                {
                                    stream.WriteInt16((short)0);
                                    WriteLength(stream, header.a, 2ul);
                                }
                                bytes = TextCodec.GetDefaultBytes("8BIM");
                                stream.WriteBytes(bytes);
                                bytes = TextCodec.GetDefaultBytes("norm");
                                stream.WriteBytes(bytes);
                                // Opacity and the byte after it are zero for these layers.
                                stream.WriteByteValue((byte)0);
                                stream.WriteByteValue((byte)0);
                                byte flags = 0;
                                if (!layer.Visible)
                                {
                                    flags |= 2;
                                }
                                stream.WriteByteValue(flags);
                                stream.WriteByteValue((byte)0);
                                long extraPosition = stream.Position;
                                int extraLength = 0;
                                stream.WriteInt32(extraLength);
                                int layerMaskLength = 0;
                                stream.WriteInt32(layerMaskLength);
                                int blendingLength = 0;
                                stream.WriteInt32(blendingLength);
                                bytes = TextCodec.GetDefaultBytes(layer.Name);
                                int nameLength = bytes.Length;
                                int paddedLength = 1 + Math.Max(nameLength, 1);
                                paddedLength = (paddedLength + 3) / 4 * 4;
                                stream.WriteByteValue((byte)nameLength);
                                stream.WriteBytes(bytes);
                                paddedLength--;
                                while (paddedLength-- > bytes.Length)
                                {
                                    stream.WriteByteValue((byte)0);
                                }
                                endPosition = stream.Position;
                                extraLength = (int)(endPosition - extraPosition - 4L);
                                stream.Position = extraPosition;
                                stream.WriteInt32(extraLength);
                                stream.Position = endPosition;
                            }
                        }
                    }
                    // The channel data phase follows the records in the same layer order. The
                    // options' kh is forced to DEFLATE_PRED for the layers and restored
                    // afterwards.
                    PSD_Compressions savedCompression = options.kh;
                    for (int layerIndex = 0; layerIndex < layerCount; layerIndex++)
                    {
                        ImGearLayer layer = layeredPage.Layers[layerIndex];
                        if (layer != null && layer is ImGearImageLayer)
                        {
                            ImGearImageLayer imageLayer = (ImGearImageLayer)layeredPage.Layers[layerIndex];
                            // Each layer image gets its own saving parameters. The array returned
                            // by a for that image is used as its channel lengths.
                            ConversionResult layerParams = base.GetSavingParams((ImGearRasterPage)imageLayer.Image, formatOptions, compression, saveOptions);
                            options.kh = PSD_Compressions.DEFLATE_PRED;
                            long[] channelLengths = a((ImGearRasterPage)imageLayer.Image, stream, options, layerParams);
                            endPosition = stream.Position;
                            // Seeks to the record's first channel entry, past 16 bytes of bounds
                            // and the 2-byte count. For each channel it skips the 2-byte ID and
                            // overwrites the length placeholder.
                            stream.Position = recordPositions[layerIndex] + 16L + 2L;
                            for (int channel = 0; channel < channelLengths.Length; channel++)
                            {
                                stream.Position += 2L;
                                WriteLength(stream, header.a, (ulong)channelLengths[channel]);
                            }
                            stream.Position = endPosition;
                        }
                        else if (layer != null)
                        {
                            // Non-image layers get one 2-byte zero compression code per channel,
                            // matching the length of 2 in their record.
                            short channelCount = (short)header.a.wChannels;
                            for (int channel = 0; channel < channelCount; channel++)
                            {
                                stream.WriteInt16((short)0);
                            }
                        }
                    }
                    options.kh = savedCompression;
                    // The Lr16 body length excludes its own length field and is measured before
                    // padding. The body is then padded to 4, and the unpadded length is written at
                    // layersStart.
                    layerInfoLength = stream.Position - layersStart - LengthFieldSize(header.a);
                    if ((layerInfoLength & 3L) != 0L)
                    {
                        stream.WriteBytes(new byte[4L - (layerInfoLength & 3L)]);
                    }
                    endPosition = stream.Position;
                    stream.Position = layersStart;
                    WriteLength(stream, header.a, (ulong)layerInfoLength);
                    stream.Position = endPosition;
                    // The whole section is handled the same way: its length is counted from after
                    // its own field, the section is padded to 4, and the length is patched at
                    // sectionStart.
                    sectionLength = stream.Position - sectionStart - LengthFieldSize(header.a);
                    if ((sectionLength & 3L) != 0L)
                    {
                        stream.WriteBytes(new byte[4L - (sectionLength & 3L)]);
                    }
                    endPosition = stream.Position;
                    stream.Position = sectionStart;
                    WriteLength(stream, header.a, (ulong)sectionLength);
                    stream.Position = endPosition;
                }
            }
        }

        /// <summary>
        /// Serializes the image resources to save. It starts from the Photoshop resources found in
        /// PSD, TIF or JPG metadata, or an empty tree, then replaces the XMP, resolution, profile,
        /// display info and channel names with values from the page. It returns null when metadata
        /// is null.
        /// </summary>
        private byte[] BuildImageResources(ImGearMetadataTree metadata, ImGearRasterPage page)
        {
            byte[] result = null;
            if (metadata == null)
            {
                return result;
            }
            ImGearMetadataTree resources = null;
            ImGearMetadataTree source = null;
            // The resource tree is looked up under a different tag ID for each source format;
            // other formats fall through to an empty tree.
            if (metadata.Format == ImGearMetadataFormats.PSD)
            {
                source = metadata.Children.LookUp(ImGearPSDTagIDs.PHOTOSHOP_RESOURCES) as ImGearMetadataTree;
            }
            else if (metadata.Format == ImGearMetadataFormats.TIF)
            {
                source = metadata.Children.LookUp(ImGearTIFTagIDs.PHOTOSHOP_RESOURCES) as ImGearMetadataTree;
            }
            else if (metadata.Format == ImGearMetadataFormats.JPG)
            {
                source = metadata.Children.LookUp(ImGearJPEGTagIDs.PHOTOSHOP) as ImGearMetadataTree;
            }
            if (source == null)
            {
                resources = new ImGearMetadataTree(ImGearMetadataFormats.PSD, 2110);
            }
            else
            {
                resources = (ImGearMetadataTree)source.Clone();
            }
            // Any XMP resource is replaced by a serialized copy of the page's XMP tree with its
            // MIME type set for PSD. If serialization returns null, the old XMP resource is
            // removed and none is added.
            if (page.Metadata != null)
            {
                ImGearMetadataTree xmp = XmpCodec.FindXmpTree(page.Metadata);
                if (xmp != null)
                {
                    ImGearMetadataTree oldXmp = (ImGearMetadataTree)resources.Children.LookUp(ImGearPHOTOSHOPTagIDs.XMP);
                    if (oldXmp != null)
                    {
                        resources.Children.Remove(oldXmp);
                    }
                    ImGearMetadataTree xmpCopy = xmp.Clone() as ImGearMetadataTree;
                    XmpCodec.SetFormatMimeType(xmpCopy, ImGearFormats.PSD);
                    byte[] xmpData = XmpCodec.SerializeXmp(xmpCopy);
                    if (xmpData != null)
                    {
                        ImGearMetadataTree xmpTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD, 1060, (string)null);
                        // Resource trees built here have the size leaf (tag 2) first and the raw
                        // data leaf (tag 4) second; CreatePage reads index 1 as the data leaf.
                        xmpTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2, xmpData.Length, ImGearNativeDataTypes.UINT16, false, "PhotoshopImageResourceSize"));
                        xmpTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 4, xmpData, ImGearNativeDataTypes.RAW_DATA, false));
                        resources.Children.Add(xmpTree);
                    }
                }
            }
            // The resolution resource is brought in line with the page DIB's ImageResolution.
            ImageResourceCodec.UpdateResolutionMetadata(resources, page.DIB.ImageResolution);
            if (page.ColorProfile != null)
            {
                ImGearMetadataTree profileTree = (ImGearMetadataTree)resources.Children.LookUp(ImGearPHOTOSHOPTagIDs.ICCProfile);
                if (profileTree != null)
                {
                    resources.Children.Remove(profileTree);
                    profileTree.SetParent(source);
                }
                profileTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD, 1039, "ICC Profile");
                resources.Children.Add(profileTree);
            }
            // Display info (1007) and alpha names (1006) are rebuilt from the DIB's
            // ExtraChannelInfo whenever it is set, replacing any copied versions. The display data
            // depends on ContainsAlpha and the names on IsPremultiplied.
            if (page.DIB.ExtraChannelInfo != null)
            {
                ImGearMetadataTree displayTree = (ImGearMetadataTree)resources.Children.LookUp(1007);
                if (displayTree != null)
                {
                    resources.Children.Remove(displayTree);
                    displayTree.SetParent(source);
                }
                displayTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD, 1007, "DisplayInfo");
                byte[] displayData = TiffCodec.TiffHeader.CreatePhotoshopExtraChannelsInfo(page.DIB.ExtraChannelInfo, page.DIB.ColorSpace.ContainsAlpha);
                displayTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2, displayData.Length, ImGearNativeDataTypes.UINT16, false, "PhotoshopImageResourceSize"));
                displayTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 4, displayData, ImGearNativeDataTypes.RAW_DATA, false));
                resources.Children.Add(displayTree);
            }
            if (page.DIB.ExtraChannelInfo != null)
            {
                ImGearMetadataTree namesTree = (ImGearMetadataTree)resources.Children.LookUp(1006);
                if (namesTree != null)
                {
                    resources.Children.Remove(namesTree);
                    namesTree.SetParent(source);
                }
                namesTree = new ImGearMetadataTree(ImGearMetadataFormats.PSD, 1006, "AlphaNames");
                string[] names = TiffCodec.TiffHeader.CreatePhotoshopExtraChannelsNamesFromDib(page.DIB.ExtraChannelInfo, page.DIB.ColorSpace.IsPremultiplied);
                byte[] namesData = TiffCodec.TiffHeader.CreatePhotoshopExtraChannelsNamesTag(names);
                namesTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 2, namesData.Length, ImGearNativeDataTypes.UINT16, false, "PhotoshopImageResourceSize"));
                namesTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PSD, 4, namesData, ImGearNativeDataTypes.RAW_DATA, false));
                resources.Children.Add(namesTree);
            }
            // The final tree, copied entries plus replacements, is turned into resource bytes by
            // ImageResourceCodec.
            result = ImageResourceCodec.SerializeResources(resources);
            return result;
        }

        /// <summary>
        /// Writes data to the stream with PackBits-style run-length encoding. A run of 3 or more
        /// equal bytes becomes a count byte of ~(n - 2), which is 1 - n as a signed byte, followed
        /// by the value. Other bytes go out as literal groups headed by n - 1, and both kinds are
        /// split into chunks of at most 127. Example: 5, 5, 5, 7 is written as 0xFE 0x05 0x00 0x07.
        /// ReadChannelLine decodes this form.
        /// </summary>
        private static void WritePackBits(EndianStream stream, byte[] data)
        {
            int literalLength;
            int count;
            int runEnd;
            int k;
            int remaining = data.Length;
            int position = 0;
            // literalLength counts pending literal bytes from position; after a run is written it
            // is set to -1 so the loop increment restarts it at 0. remaining counts the bytes from
            // position to the end.
            for (literalLength = 0; literalLength < remaining; literalLength++)
            {
                // Scans from the current offset for equal neighbours; after the increment below,
                // runEnd - literalLength is the length of the run starting there.
                for (runEnd = literalLength; runEnd < remaining - 1; runEnd++)
                {
                    if (data[position + runEnd] != data[position + runEnd + 1])
                    {
                        break;
                    }
                }
                runEnd++;
                // Only runs longer than 2 are encoded as runs; shorter ones stay in the literal
                // group.
                if (runEnd - literalLength > 2)
                {
                    // Pending literals before the run go out first, at most 127 per group, each
                    // group headed by its count - 1.
                    for (count = literalLength; count > 0; count -= 127)
                    {
                        byte chunk = (byte)(count > 127 ? 127 : count);
                        stream.WriteByteValue((byte)(chunk - 1));
                        for (k = 0; k < chunk; k++)
                        {
                            stream.WriteByteValue(data[position++]);
                        }
                    }
                    // Long runs are split. Example: a run of 200 gives a chunk of 127 with header
                    // ~125 = 0x82 and one of 73 with header ~71 = 0xB8.
                    for (count = runEnd - literalLength; count > 0; count -= 127)
                    {
                        byte chunk = (byte)(count > 127 ? 127 : count);
                        stream.WriteByteValue((byte)~(chunk - 2));
                        stream.WriteByteValue(data[position]);
                        position += chunk;
                    }
                    // The encoded run and its literals are dropped from remaining, and scanning
                    // resumes right after the run.
                    remaining -= runEnd;
                    literalLength = -1;
                }
            }
            // Bytes left after the last run are flushed as literal groups.
            for (; literalLength > 0; literalLength -= 127)
            {
                byte chunk = (byte)(literalLength > 127 ? 127 : literalLength);
                stream.WriteByteValue((byte)(chunk - 1));
                for (k = 0; k < chunk; k++)
                {
                    stream.WriteByteValue(data[position++]);
                }
            }
        }

        /// <summary>
        /// Creates a PsdChannelWriter over the page's DIB and writes one channel through it.
        /// </summary>
        private static void WriteChannel(EndianStream stream, PSD_FILE_HDR fileHeader, ImGearRasterPage page, ConversionResult savingParams, int channel, bool flag)
        {
            PsdChannelWriter writer = new PsdChannelWriter(page.DIB, fileHeader, savingParams, flag);
            writer.WriteChannelData(stream, channel);
        }

        /// <summary>
        /// Blends one line of 8-bit values onto white, using the alpha at alphaOffset in each pixel
        /// of raster: out = (v * a + half) / max + max - a. Example with a = 128 and v = 200:
        /// (25600 + 128) / 255 = 100, plus 127, gives 227. Only depth 8 changes the line; other
        /// depths leave it as it is. Unpremultiply applies the inverse.
        /// </summary>
        internal static void RemoveMatte(Array line, ImGearArrayRef raster, int width, int depth, int stride, int alphaOffset)
        {
            int lineLength = width * stride;
            int end = raster.Offset + lineLength;
            int half = 1 << depth - 1;
            int max = (1 << depth) - 1;
            if (depth == 8)
            {
                byte[] source = (byte[])raster.Content;
                byte[] target = (byte[])line;
                int index = 0;
                for (int position = raster.Offset; position < end; position += stride)
                {
                    int alpha = source[position + alphaOffset];
                    target[index] = (byte)((target[index] * alpha + half) / max + max - alpha);
                    index++;
                }
            }
        }

        /// <summary>
        /// Saves through SavePage with option 1.
        /// </summary>
        public override void WritePage(ImGearRasterPage Page, EndianStream igStream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
        {
            this.SavePage(Page, igStream, PageNum, Compression, SaveMode, saveOptions, frmtOptions, 1);
        }

        /// <summary>
        /// Prepares the page and writes it: a non-layered page with alpha is wrapped as a layered
        /// page, and AUTO compression becomes NONE. The saving parameters from GetSavingParams are
        /// passed to a and then pe. The parameters are disposed in every case, including when an
        /// error is thrown.
        /// </summary>
        internal void SavePage(ImGearRasterPage page, EndianStream stream, int pageNumber, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions formatOptions, int option)
        {
            ImGearRasterPage target = page;
            // The wrap applies only to non-layered pages whose color space has alpha. The page is
            // cloned into a visible image layer named Layer 1, and the new layered page takes the
            // original page's DIB object as its own.
            if (!(target is ImGearLayeredPage))
            {
                ImGearColorSpace colorSpace = target.DIB.ColorSpace;
                if (colorSpace.ContainsAlpha)
                {
                    ImGearImageLayer layer = new ImGearImageLayer(page.Clone());
                    layer.Name = "Layer 1";
                    layer.Visible = true;
                    ImGearRasterPage layerImage = layer.Image as ImGearRasterPage;
                    // Extra channels are removed one at a time from the layer copy, each time at
                    // the current ExtraStartIndex, until none remain; the layer keeps color and
                    // alpha only.
                    while (layerImage.DIB.ColorSpace.ContainsExtra)
                    {
                        ImGearColorSpace layerColorSpace = layerImage.DIB.ColorSpace;
                        int extraIndex = layerColorSpace.ExtraStartIndex;
                        ImGearRasterProcessing.RemoveChannel(layerImage, extraIndex);
                    }
                    ImGearLayeredPage layeredPage = new ImGearLayeredPage(page.DIB.Width, page.DIB.Height, page.DIB.ColorSpace, page.DIB.ChannelDepths, false);
                    ((ImGearPage)layeredPage).InternalDIB = page.DIB;
                    // The new page gets a clone of the original page's metadata child, which
                    // WriteLayerAndMaskInfo and BuildImageResources read later.
                    layeredPage.Metadata.Child = target.Metadata.Child.Clone();
                    layeredPage.Layers.Add(layer);
                    target = layeredPage;
                }
            }
            PsdDecodeOptions options = (PsdDecodeOptions)formatOptions;
            if (compression == ImGearCompressions.AUTO)
            {
                compression = ImGearCompressions.NONE;
            }
            // A null result means the page cannot be converted for the requested compression,
            // reported as VALUES_ARE_INCOMPATIBLE.
            ConversionResult savingParams = base.GetSavingParams(target, formatOptions, compression, saveOptions);
            try
            {
                if (savingParams == null)
                {
                    ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "The image is incompatible with the output format and/or compression.", 16, (int)compression);
                }
                this.a(target, stream, pageNumber, options, formatOptions, saveOptions, savingParams, compression, option);
                pe(target, stream, options, savingParams);
            }
            finally
            {
                // Disposal runs whether writing succeeded or threw.
                if (savingParams != null)
                {
                    ((IDisposable)savingParams).Dispose();
                }
            }
        }

        /// <summary>
        /// Returns true when data is at least as long as prefix and starts with the same bytes; a
        /// null argument gives false.
        /// </summary>
        private static bool MatchesPrefix(byte[] prefix, byte[] data)
        {
            bool matches = false;
            if (prefix != null && data != null && data.Length >= prefix.Length)
            {
                for (int i = 0; i < prefix.Length; i++)
                {
                    if (prefix[i] != data[i])
                    {
                        return false;
                    }
                }
                matches = true;
            }
            return matches;
        }

        /// <summary>
        /// Converts prefix with TextCodec.GetDefaultBytes before the byte comparison; a null
        /// argument gives false.
        /// </summary>
        private static bool MatchesPrefix(string prefix, byte[] data)
        {
            bool matches = false;
            if (prefix != null && data != null)
            {
                byte[] prefixBytes = TextCodec.GetDefaultBytes(prefix);
                return MatchesPrefix(prefixBytes, data);
            }
            return matches;
        }

        /// <summary>
        /// Reads one image resource header: signature, 16-bit ID, padded Pascal name and a data
        /// length rounded up to even, leaving the stream at the data. Returns false on a wrong
        /// signature or when the data would run past the end of the stream, and throws when the
        /// bytes read do not add up to 11 + name bytes.
        /// </summary>
        private static bool ReadResource(EndianStream stream, ref PSD_RESOURCE resource)
        {
            byte nameLength;
            bool result = false;
            int start = (int)stream.Position;
            resource.Signature = stream.ReadBytes(4);
            if (!MatchesPrefix(ImageResourceCodec.PhotoshopConstants.ResourceSignatureBytes, resource.Signature))
            {
                return false;
            }
            resource.wID = (ushort)stream.ReadInt16();
            nameLength = stream.ReadByte();
            // The length byte and the name together take an even number of bytes, so an even
            // stored length is followed by one pad byte. Example: a 2-byte name reads 3 bytes, a
            // 3-byte name reads 3. The largest even byte is 254, so the increment cannot overflow.
            if (nameLength % 2 == 0)
            {
                nameLength++;
            }
            // dwNameLen also counts the length byte, which the caller's 10 + dwNameLen + dwDataLen
            // step relies on.
            resource.dwNameLen = nameLength + 1u;
            resource.aName = stream.ReadBytes((int)nameLength);
            resource.dwDataLen = (uint)stream.ReadInt32();
            // Data is padded to an even size, so an odd length counts the pad byte. Example: 15
            // becomes 16.
            if (resource.dwDataLen % 2u != 0u)
            {
                resource.dwDataLen = resource.dwDataLen + 1u;
            }
            if (!stream.CheckLength(stream.Position + (long)resource.dwDataLen))
            {
                return false;
            }
            if (stream.Position - start != 11 + nameLength)
            {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Can't read header.", (int)(stream.Position - start));
            }
            else
            {
                result = true;
            }
            return result;
        }

        /// <summary>
        /// Reads one layer record in file order: bounds, channel entries, blend fields and the
        /// extra-data length, then within the extra data the mask, blending ranges, Pascal name and
        /// tagged blocks. It ends by seeking to the end of the extra data computed from e, so
        /// unparsed bytes are skipped and the stream sits at the next record.
        /// </summary>
        private static void ReadLayerRecord(EndianStream stream, PsdImageHeader header, LayerRecord layer)
        {
            // Bounds are read as a, b, c, d; the writer emits them as top, left, bottom, right.
            layer.a = (uint)stream.ReadInt32();
            layer.b = (uint)stream.ReadInt32();
            layer.c = (uint)stream.ReadInt32();
            layer.d = (uint)stream.ReadInt32();
            layer.jf = (ushort)stream.ReadInt16();
            layer.jg = new ChannelInfo[layer.jf];
            int index;
            // Each channel entry has a 16-bit ID and a data length whose size depends on the
            // version; DecodeHeader later uses the length to skip and locate the channel data.
            for (index = 0; index < layer.jf; index++)
            {
                layer.jg[index] = new ChannelInfo();
                layer.jg[index].a = (ushort)stream.ReadInt16();
                layer.jg[index].ix = (ulong)ReadLength(stream, header.a);
            }
            // jh and ji take the 4-byte blend signature and key, and jj, jk, jl and jm the four
            // bytes after them. ReadImageData uses jj as opacity and the bit value 2 of jl for
            // visibility.
            layer.jh = stream.ReadBytes(4);
            layer.ji = stream.ReadBytes(4);
            layer.jj = stream.ReadByte();
            layer.jk = stream.ReadByte();
            layer.jl = stream.ReadByte();
            layer.jm = stream.ReadByte();
            // e is the length of the extra data, and extraStart marks where it begins; both set
            // the final seek.
            layer.e = (uint)stream.ReadInt32();
            int extraStart = (int)stream.Position;
            int count;
            // Mask data is a 32-bit length, then a rectangle and two bytes. A length of exactly 20
            // ends with a 2-byte field; any other nonzero length sets iu and reads two more bytes
            // and a second rectangle, whose values replace the first in b to e.
            layer.jn.a = (uint)stream.ReadInt32();
            if (layer.jn.a > 0u)
            {
                layer.jn.b = (uint)stream.ReadInt32();
                layer.jn.c = (uint)stream.ReadInt32();
                layer.jn.d = (uint)stream.ReadInt32();
                layer.jn.e = (uint)stream.ReadInt32();
                layer.jn.iq = stream.ReadByte();
                layer.jn.ir = stream.ReadByte();
                if (layer.jn.a == 20u)
                {
                    layer.jn.it = (ushort)stream.ReadInt16();
                }
                else
                {
                    layer.jn.iu = true;
                    layer.jn.iv = stream.ReadByte();
                    layer.jn.iw = stream.ReadByte();
                    layer.jn.b = (uint)stream.ReadInt32();
                    layer.jn.c = (uint)stream.ReadInt32();
                    layer.jn.d = (uint)stream.ReadInt32();
                    layer.jn.e = (uint)stream.ReadInt32();
                }
            }
            // Blending ranges are a 32-bit length, two 32-bit composite values, then (length - 8)
            // / 8 pairs of 32-bit values. Example: a length of 40 gives 4 pairs. The stream length
            // is checked before the array is allocated.
            layer.jo.dwLength = (uint)stream.ReadInt32();
            if (layer.jo.dwLength > 0u)
            {
                layer.jo.dwCompSrc = (uint)stream.ReadInt32();
                layer.jo.dwCompDist = (uint)stream.ReadInt32();
                if (layer.jo.dwLength > 8u)
                {
                    count = (int)((layer.jo.dwLength - 8u) / 8u);
                    if (!stream.CheckLength(stream.Position + (long)count * 8L))
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Can't read header.", (int)stream.Position);
                    }
                    layer.jo.lpRanges = new DataRange[count];
                    for (index = 0; index < count; index++)
                    {
                        layer.jo.lpRanges[index] = new DataRange();
                        layer.jo.lpRanges[index].a = (uint)stream.ReadInt32();
                        layer.jo.lpRanges[index].b = (uint)stream.ReadInt32();
                    }
                }
            }
            // The Pascal name is padded so that length byte plus text fill a multiple of 4.
            // Example: a 5-byte name uses 6 bytes, so 2 pad bytes are skipped; a 7-byte name uses
            // 8 and needs none.
            byte nameLength = stream.ReadByte();
            if (nameLength != 0)
            {
                layer.jp = stream.ReadBytes((int)nameLength);
            }
            int used = (nameLength + 1) % 4;
            count = (4 - used) % 4;
            stream.Seek(count, IGSeekOrigin.CURRENT);
            // Counts the extra-data bytes still unread. 12 bytes is the smallest tagged block
            // header with a 4-byte length, so fewer bytes hold no block.
            count = extraStart + (int)layer.e - (int)stream.Position;
            if (count >= 12)
            {
                ArrayList blocks = new ArrayList();
                layer.f = 1u;
                // f follows the block count as it grows, so AddLayerMetadata iterates exactly the
                // stored blocks.
                while (count > 0)
                {
                    ResourceBlock block = new ResourceBlock();
                    block.ReadWithOffset(stream, header.a);
                    string key = TextCodec.GetString(block.jb);
                    // A luni block holds a 32-bit character count followed by UTF-16 characters in
                    // the stream's byte order, and the count is clamped to what the body can hold.
                    // Example: a 20-byte body allows (20 - 4) / 2 = 8 characters, so a stored
                    // count of 50 reads 8 and a negative count reads none.
                    if (key == "luni" && block.jc > 0u && block.jd != null && block.jd.Length >= 4)
                    {
                        int length = ByteConverter.ReadInt32(block.jd, 0, stream.ByteOrder);
                        length = Math.Max(0, Math.Min(length, (block.jd.Length - 4) / 2));
                        char[] chars = new char[length];
                        for (int i = 0; i < length; i++)
                        {
                            chars[i] = (char)ByteConverter.ReadInt16(block.jd, 4 + i * 2, stream.ByteOrder);
                        }
                        layer.jq = new string(chars);
                    }
                    // GetTotalSize leaves out body padding, so count can stay slightly high. Once
                    // it drops below 12 the loop ends, and the seek below moves past whatever
                    // remains.
                    count -= block.GetTotalSize();
                    blocks.Add(block);
                    layer.f = (uint)blocks.Count;
                    if (count < 12)
                    {
                        count = 0;
                    }
                }
                layer.jr = blocks;
            }
            // Lands exactly on the end of the extra data whatever was parsed, skipping padding and
            // unknown trailing bytes.
            count = extraStart + (int)layer.e - (int)stream.Position;
            if (count != 0)
            {
                stream.Seek(count, IGSeekOrigin.CURRENT);
            }
        }

        /// <summary>
        /// Produces the next decoded line of one channel in channel.lpImageBuff. Raw and RLE data
        /// (codes 0 and 1) pass through the buffered lpBuffer window over the file, refilled as it
        /// runs low. zlib data (codes 2 and 3) is inflated straight from the stream at lFilePos,
        /// and code 3 then undoes a delta predictor. lFilePos and lSize advance so the next call
        /// continues where this one stopped, which lets ReadChannels interleave the channels row by
        /// row on one stream.
        /// </summary>
        private static void ReadChannelLine(EndianStream stream, ref CH_CHANNEL channel, int lineBytes, int bytesPerSample)
        {
            int decoded = 0;
            int i;
            int available;
            int outPosition = 0;
            int needed;
            // Compressed input for a line is budgeted at twice the line length, while raw input
            // needs exactly lineBytes.
            if (channel.wCompression != 0)
            {
                needed = lineBytes * 2;
            }
            else
            {
                needed = lineBytes;
            }
            available = channel.lBuffContent - channel.lCurBuffPos;
            // To refill, the unread tail moves to the front of lpBuffer, and up to lBuffSize -
            // available new bytes are read from lFilePos, never more than lSize. Example: with
            // lBuffSize 65534 and 100 unread bytes, at most 65434 bytes are read. Nothing is read
            // once lSize reaches zero.
            if (channel.wCompression < 2 && available < needed && channel.lSize != 0)
            {
                Array.Copy(channel.lpBuffer, channel.lCurBuffPos, channel.lpBuffer, 0, available);
                stream.Seek(channel.lFilePos, IGSeekOrigin.BEGIN);
                needed = channel.lBuffSize - available;
                if (needed > channel.lSize)
                {
                    needed = channel.lSize;
                }
                // When the stream is shorter than needed, the read is skipped and a
                // CANT_READ_PIXELS warning is raised, while the counters still advance by needed.
                if (!stream.CheckLength(stream.Position + needed))
                {
                    ArrayResizer.a(channel.lpBuffer, available, needed, (byte)0);
                    ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "PSD file pixel data read failed.");
                }
                else
                {
                    byte[] chunk = stream.ReadBytes(needed);
                    Array.Copy(chunk, 0, channel.lpBuffer, available, needed);
                }
                channel.lFilePos = channel.lFilePos + needed;
                channel.lSize = channel.lSize - needed;
                channel.lBuffContent = available + needed;
                channel.lCurBuffPos = 0;
            }
            // Raw data: the line is cleared first, so a line with too few buffered bytes comes out
            // as zeros; the read position moves on by lineBytes either way.
            if (channel.wCompression == 0)
            {
                Array.Clear(channel.lpImageBuff, 0, lineBytes);
                if (channel.lBuffContent - channel.lCurBuffPos >= lineBytes)
                {
                    Array.Copy(channel.lpBuffer, channel.lCurBuffPos, channel.lpImageBuff, 0, lineBytes);
                }
                channel.lCurBuffPos = channel.lCurBuffPos + lineBytes;
                return;
            }
            // RLE data is decoded until the line is full or the buffered data ends, with each
            // count clipped to the line's remaining length.
            if (channel.wCompression == 1)
            {
                while (decoded < lineBytes && channel.lCurBuffPos < channel.lBuffContent)
                {
                    int runHeader = channel.lpBuffer[channel.lCurBuffPos++];
                    // A header byte below 128 copies header + 1 literal bytes. Example: 0x02
                    // copies the next 3 bytes.
                    if (runHeader < 128)
                    {
                        runHeader++;
                        if (outPosition + runHeader > lineBytes)
                        {
                            runHeader = lineBytes - outPosition;
                        }
                        Array.Copy(channel.lpBuffer, channel.lCurBuffPos, channel.lpImageBuff, outPosition, runHeader);
                        outPosition += runHeader;
                        channel.lCurBuffPos = channel.lCurBuffPos + runHeader;
                        decoded += runHeader;
                    }
                    else if (runHeader > 128)
                    {
                        // A header byte above 128 repeats the next byte (byte)~header + 2 times.
                        // Example: 0xFE 0x05 writes 5 three times, since ~0xFE is 1 and 1 + 2 = 3.
                        // A header of exactly 128 is skipped.
                        byte value = channel.lpBuffer[channel.lCurBuffPos++];
                        runHeader = (byte)~runHeader + 2;
                        if (outPosition + runHeader > lineBytes)
                        {
                            runHeader = lineBytes - outPosition;
                        }
                        for (i = 0; i < runHeader; i++)
                        {
                            channel.lpImageBuff[outPosition + i] = value;
                        }
                        outPosition += runHeader;
                        decoded += runHeader;
                    }
                }
            }
            else if (channel.wCompression > 1)
            {
                // Each channel keeps one DeflateState in its struct across lines. It starts in
                // DFL_MODE_UNCOMPRESSED, which differs from DFL_MODE_UNCOMPRESS, so the first
                // InflateInto reads a zlib header before inflating.
                if (channel.stateDeflate.iob == null)
                {
                    channel.stateDeflate = new DeflateCodec.DeflateState();
                    channel.stateDeflate.Empty();
                    channel.stateDeflate.nMode = DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESSED;
                }
                stream.Position = channel.lFilePos;
                IGByteOrder savedOrder = stream.ByteOrder;
                // Inflating runs with little-endian byte order, and the previous order is restored
                // right after.
                stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
                InflateInto(stream, ref channel.stateDeflate, ref channel.lpImageBuff, lineBytes);
                stream.ByteOrder = savedOrder;
                // Advances lFilePos and lSize by however many bytes the inflate consumed from the
                // stream.
                channel.lSize = channel.lSize - (int)(stream.Position - channel.lFilePos);
                channel.lFilePos = (int)stream.Position;
                // Code 3 undoes a delta predictor: each sample is added to the already restored
                // sample before it. 8-bit example: 10, 2, 3 becomes 10, 12, 15, wrapping modulo
                // 256.
                if (channel.wCompression == 3)
                {
                    if (bytesPerSample == 1)
                    {
                        for (i = 1; i < channel.lpImageBuff.Length; i++)
                        {
                            channel.lpImageBuff[i] = (byte)((sbyte)channel.lpImageBuff[i] + (sbyte)channel.lpImageBuff[i - 1]);
                        }
                        return;
                    }
                    // 16-bit samples are decoded, summed with wrap-around modulo 65536 and
                    // re-encoded in the stream's restored byte order, which DecodeHeader set to
                    // big-endian.
                    if (bytesPerSample == 2)
                    {
                        short[] samples = new short[channel.lpImageBuff.Length / bytesPerSample];
                        for (i = 0; i < samples.Length; i++)
                        {
                            samples[i] = ByteConverter.ReadInt16(channel.lpImageBuff, i * bytesPerSample, stream.ByteOrder);
                        }
                        for (i = 1; i < samples.Length; i++)
                        {
                            samples[i] = (short)((ushort)samples[i] + (ushort)samples[i - 1]);
                        }
                        for (i = 0; i < samples.Length; i++)
                        {
                            ByteConverter.WriteInt16(samples[i], channel.lpImageBuff, i * bytesPerSample, stream.ByteOrder);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Inflates length bytes into buffer from state, reading a zlib header first when the state
        /// is not in DFL_MODE_UNCOMPRESS. Error counts from each step are summed, and a failed
        /// header returns the sum at once. When fewer bytes are available than length, the loop
        /// passes buffer with a growing offset and the available count, re-reading a header
        /// whenever the mode has left DFL_MODE_UNCOMPRESS, until the rest fits.
        /// </summary>
        internal static int InflateInto(EndianStream stream, ref DeflateCodec.DeflateState state, ref byte[] buffer, int length)
        {
            long available = 0L;
            int offset;
            int errors = 0;
            if (state.nMode != DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESS)
            {
                errors += ReadZlibHeader(stream, ref state);
                if (errors != 0)
                {
                    return errors;
                }
            }
            errors += DeflateCodec.a(ref state, (long)length, ref available);
            if (errors != 0)
            {
                return errors;
            }
            if (available < length)
            {
                offset = 0;
                while (offset + available < length)
                {
                    errors += DeflateCodec.a(ref state, buffer, (long)offset, available);
                    offset += (int)available;
                    if (state.nMode != DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESS)
                    {
                        errors += ReadZlibHeader(stream, ref state);
                        if (errors != 0)
                        {
                            return errors;
                        }
                    }
                    errors += DeflateCodec.a(ref state, (long)length, ref available);
                }
                errors += DeflateCodec.a(ref state, buffer, (long)offset, (long)(length - offset));
            }
            else
            {
                errors += DeflateCodec.a(ref state, buffer, 0L, (long)length);
            }
            return errors;
        }

        /// <summary>
        /// Read callback for the inflater: copies up to count bytes from state.iob into buffer at
        /// offset, no more than iob still holds, and returns the number copied.
        /// </summary>
        private static int ReadDeflateData(ref DeflateCodec.DeflateState state, byte[] buffer, int offset, long count)
        {
            int length = (int)Math.Min(count, state.iob.Length - state.iob.Position);
            state.iob.Read(buffer, offset, length);
            return length;
        }

        /// <summary>
        /// Validates a two-byte zlib header and prepares state for inflating. It returns the number
        /// of failed checks, so 0 means the header was accepted and the state set up.
        /// </summary>
        private static int ReadZlibHeader(EndianStream stream, ref DeflateCodec.DeflateState state)
        {
            byte method = 0;
            byte flags = 0;
            DeflateCodec.DFL_WND_SIZE windowSize = default(DeflateCodec.DFL_WND_SIZE);
            int errors = 0;
            method = stream.ReadByte();
            flags = stream.ReadByte();
            // The second byte's 0x20 bit marks a preset dictionary, which counts as a failure and
            // skips the remaining checks.
            if ((flags & 32) != 0)
            {
                errors++;
            }
            if (errors == 0)
            {
                // First byte * 256 + second byte must be a multiple of 31. Example: 0x78 0x9C
                // gives 30876 = 31 * 996.
                if ((method * 256 + flags) % 31 != 0)
                {
                    errors++;
                }
                else
                {
                    // The low 4 bits of the first byte must be 8.
                    if ((method & 15) != 8)
                    {
                        errors++;
                    }
                    // The window size enum value is the upper 4 bits plus 8, so 0x78 gives 15.
                    windowSize = (DeflateCodec.DFL_WND_SIZE)(short)((method >> 4) + 8);
                }
            }
            // On success the state is emptied and given a 32768-byte chunk buffer and
            // ReadDeflateData as its read callback before it is initialized. bIsEOD is cleared
            // afterwards.
            if (errors == 0)
            {
                state.Empty();
                state.dwChunkBufSize = 32768L;
                state.pfnDflDataRead = new DeflateCodec.bq(ReadDeflateData);
                errors += DeflateCodec.a(ref state, stream, DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESS, 0, windowSize, 16384, 0);
                state.bIsEOD = false;
            }
            return errors;
        }

        /// <summary>
        /// Inverts the CIE L*a*b* companding function: values above 6/29 (about 0.2069) are cubed,
        /// and lower ones are mapped linearly as (t - 4/29) / 7.787. Example: t = 1 gives 1, and t
        /// = 0.2 gives (0.2 - 0.1379) / 7.787, about 0.0080.
        /// </summary>
        private static float LabInverse(float value)
        {
            float result;
            if (value <= 0.206893034423)
            {
                result = (float)((value - 0.13793103448275862) / 7.787);
            }
            else
            {
                result = value * value * value;
            }
            return result;
        }

        /// <summary>
        /// Converts a linear value in 0..1 to a byte through the 1024-entry table, rounding to the
        /// nearest entry. Values at or below 0 give 0, and values at or above 1 give 255 without a
        /// lookup. Example: 0.5 gives 511.5 + 0.5 = 512, and table[512] is 187 in
        /// CreateGammaTable's table.
        /// </summary>
        private static byte ApplyGamma(float value, byte[] table)
        {
            float scaled = value * 1023f;
            if (scaled <= 0f)
            {
                return 0;
            }
            if (scaled >= 1023f)
            {
                return 255;
            }
            return table[(int)(scaled + 0.5)];
        }

        /// <summary>
        /// Reads the composite (layer index -1) into page.DIB first, because its channels start at
        /// the stream position DecodeHeader left. For a layered page it then builds one layer per
        /// record in jw and reads that layer's channels through the offsets stored in its record.
        /// Records with empty bounds become plain ImGearLayer objects with no pixels.
        /// </summary>
        private static void ReadImageData(EndianStream stream, PsdImageHeader header, ImGearRasterPage page)
        {
            ReadChannels(stream, header, page.DIB, -1);
            if (page is ImGearLayeredPage)
            {
                ImGearLayeredPage layeredPage = (ImGearLayeredPage)page;
                if (header.jw != null)
                {
                    for (int index = 0; index < header.jw.Length; index++)
                    {
                        ImGearImageLayer imageLayer = null;
                        ImGearLayer layer = null;
                        LayerRecord record = header.jw[index];
                        // A record with zero width or zero height gets an ImGearLayer without an
                        // image.
                        if (record.d - record.b == 0u || record.a - record.c == 0u)
                        {
                            layer = new ImGearLayer();
                        }
                        else
                        {
                            // Each layer gets its own layout from its record; this call overwrites
                            // header.e and header.ka left from the composite.
                            ChannelLayout layout = GetChannelLayout(header, index);
                            ImGearColorSpace colorSpace = new ImGearColorSpace(layout.a);
                            ImGearPage layerPage = new ImGearRasterPage((int)(record.d - record.b), (int)(record.c - record.a), colorSpace, layout.io, true);
                            layerPage.DIB.ImageResolution = header.ju;
                            imageLayer = new ImGearImageLayer(layerPage);
                            layer = imageLayer;
                        }
                        // The Unicode name from a luni block wins over the Pascal name.
                        if (record.jq != null)
                        {
                            layer.Name = record.jq;
                        }
                        else if (record.jp != null)
                        {
                            layer.Name = TextCodec.GetString(record.jp);
                        }
                        // The bit value 2 in the flags byte marks the layer hidden.
                        layer.Visible = (record.jl & 2) == 0;
                        layeredPage.Layers.Add(layer);
                        if (layer is ImGearImageLayer)
                        {
                            // Location is the record's left and top (b, a), and opacity is the raw
                            // byte jj.
                            imageLayer.Location = new ImGearPoint((int)record.b, (int)record.a);
                            imageLayer.Opacity = (int)record.jj;
                            ReadChannels(stream, header, imageLayer.Image.DIB, index);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes a white matte from one line in place. For each pixel with alpha a at
        /// alphaOffset, each of the alphaOffset samples before it becomes ((v + a - max) * max + a
        /// / 2) / a, and samples of fully transparent pixels become 0. Example at 8 bits with a =
        /// 128 and v = 227: (227 + 128 - 255) * 255 + 64 = 25564, and 25564 / 128 = 199, which
        /// undoes RemoveMatte's 200 to 227. Depths other than 8 and 16 are left unchanged.
        /// </summary>
        private static void Unpremultiply(ImGearArrayRef raster, int width, int depth, int stride, int alphaOffset)
        {
            int lineLength = width * stride;
            int end = raster.Offset + lineLength;
            int max = (1 << depth) - 1;
            switch (depth)
            {
                case 8:
                    byte[] bytes = (byte[])raster.Content;
                    for (int position = raster.Offset; position < end; position += stride)
                    {
                        int alpha = bytes[position + alphaOffset];
                        if (alpha == 0)
                        {
                            for (int channel = 0; channel < alphaOffset; channel++)
                            {
                                bytes[position + channel] = 0;
                            }
                        }
                        else
                        {
                            for (int channel = 0; channel < alphaOffset; channel++)
                            {
                                bytes[position + channel] = (byte)(((bytes[position + channel] + alpha - max) * max + alpha / 2) / alpha);
                            }
                        }
                    }
                    return;
                case 16:
                    ushort[] words = (ushort[])raster.Content;
                    for (int position = raster.Offset; position < end; position += stride)
                    {
                        int alpha = words[position + alphaOffset];
                        if (alpha == 0)
                        {
                            for (int channel = 0; channel < alphaOffset; channel++)
                            {
                                words[position + channel] = 0;
                            }
                        }
                        else
                        {
                            for (int channel = 0; channel < alphaOffset; channel++)
                            {
                                // At 16 bits the product can reach about 2 * 65535 * 65535, beyond
                                // the Int32 range, so it is computed as long.
                                words[position + channel] = (ushort)((((long)words[position + channel] + alpha - max) * max + alpha / 2) / alpha);
                            }
                        }
                    }
                    return;
            }
        }

        /// <summary>
        /// Decodes every channel of the composite (layerIndex -1, which uses jx when a layer was
        /// selected) or of one layer into dib, row by row. It first works out each channel's file
        /// offset, size and compression, then maps destination samples to file channels. For every
        /// row it reads one line from each channel with ReadChannelLine and interleaves them into
        /// the raster according to the file's mode. Composite channels lie back to back from the
        /// current stream position, while layer channels use the offsets recorded by DecodeHeader.
        /// </summary>
        private static void ReadChannels(EndianStream stream, PsdImageHeader header, ImGearDIB dib, int layerIndex)
        {
            int lineBytes;
            int width;
            int height;
            int x;
            int y;
            int row;
            int channelCount = 0;
            int mode = 0;
            int alphaIndex = -1;
            int[] channelMap;
            ImGearArrayRef raster;
            int[] bitLine = null;
            int[] rleLengths = null;
            CH_CHANNEL[] channels = null;
            LayerRecord record = null;
            bool hasAlpha = false;
            // RunLengthDib pages are filled from channel 0 through a bit line buffer instead of
            // through the raster.
            if (dib is RunLengthDib)
            {
                bitLine = PixelStorage.b(dib.Width);
            }
            int bytesPerSample = 1;
            ImGearColorSpace colorSpace = dib.ColorSpace;
            int colorChannels = colorSpace.ColorChannelCount;
            // 16-bit files use 2 bytes per sample; every other depth is handled as 1.
            if (header.a.wDepth == 16)
            {
                bytesPerSample = 2;
            }
            mode = header.a.wMode;
            record = header.jx;
            if (layerIndex >= 0)
            {
                record = header.jw[layerIndex];
            }
            // For a record, alpha is the channel with ID 65535. Failing that, when kf is set, the
            // first channel whose ID exceeds the color channel count is taken as alpha.
            if (record != null)
            {
                channelCount = record.jf;
                for (x = 0; !hasAlpha && x < channelCount; x++)
                {
                    if (record.jg[x].a == 65535)
                    {
                        hasAlpha = true;
                        alphaIndex = x;
                        break;
                    }
                }
                if (!hasAlpha && header.kf)
                {
                    for (x = 0; x < channelCount; x++)
                    {
                        if (record.jg[x].a > colorChannels)
                        {
                            hasAlpha = true;
                            alphaIndex = x;
                            break;
                        }
                    }
                }
            }
            else
            {
                // For the composite, alpha exists when there are more channels than color channels
                // and ke is set, and it sits right after the color channels.
                channelCount = header.a.wChannels;
                if (channelCount > colorChannels && header.ke)
                {
                    hasAlpha = true;
                    alphaIndex = colorChannels;
                }
            }
            // The interleave stride used below is the file channel count.
            int pixelStride = channelCount;
            width = dib.Width;
            height = dib.Height;
            int depth = header.a.wDepth;
            // Bytes per line of one channel: 1-bit data packs 8 pixels per byte, rounded up; other
            // depths take width * bytesPerSample. Example: width 10 gives 2 bytes at 1 bit, 10 at
            // 8 bits and 20 at 16 bits.
            lineBytes = depth == 1 ? (depth * width + 7) / 8 : width * bytesPerSample;
            channels = new CH_CHANNEL[channelCount];
            // RLE layer channels begin with a table of per-row byte counts, height entries of 2 or
            // 4 bytes each, which is stepped over rather than read. Example: 100 rows in version 1
            // skip 200 bytes.
            if (record != null)
            {
                for (x = 0; x < channelCount; x++)
                {
                    channels[x].wChannelID = record.jg[x].a;
                    channels[x].wCompression = record.jg[x].b;
                    if (channels[x].wCompression == 1)
                    {
                        channels[x].lFilePos = record.jg[x].iy + height * RleCountSize(header.a);
                        channels[x].lSize = (int)((long)record.jg[x].ix - height * RleCountSize(header.a));
                    }
                    else
                    {
                        channels[x].lFilePos = record.jg[x].iy;
                        channels[x].lSize = (int)record.jg[x].ix;
                    }
                    // When the size works out to zero or less and the record has tagged blocks,
                    // width * height is used as the size.
                    if (channels[x].lSize <= 0 && record.jr != null)
                    {
                        channels[x].lSize = width * height;
                    }
                }
            }
            else
            {
                // Composite RLE data starts with a table of byte counts, one per row per channel;
                // summing each channel's slice gives its size. Example: 2 channels of 3 rows with
                // counts 4, 5, 6, 7, 8, 9 give sizes 15 and 24, so channel 1 starts 15 bytes after
                // channel 0.
                if (header.jy == 1)
                {
                    int total = channelCount * height;
                    rleLengths = new int[total];
                    for (x = 0; x < total; x++)
                    {
                        rleLengths[x] = ReadRleCount(stream, header.a);
                    }
                    for (x = 0; x < channelCount; x++)
                    {
                        for (y = height * x; y < height * (x + 1); y++)
                        {
                            channels[x].lSize = channels[x].lSize + rleLengths[y];
                        }
                    }
                }
                else
                {
                    // Raw composite channels take lineBytes * height bytes each.
                    for (x = 0; x < channelCount; x++)
                    {
                        channels[x].lSize = lineBytes * height;
                    }
                }
                // Channel 0 starts at the current position, after the RLE count table if there is
                // one. Each later channel follows the previous one, and all share the compression
                // code jy.
                channels[0].lFilePos = (int)stream.Position;
                channels[0].wCompression = header.jy;
                for (x = 1; x < channelCount; x++)
                {
                    channels[x].wCompression = header.jy;
                    channels[x].lFilePos = channels[x - 1].lFilePos + channels[x - 1].lSize;
                }
            }
            for (x = 0; x < channelCount; x++)
            {
                // The read window is at most 65534 bytes and never larger than the channel itself;
                // lpImageBuff holds one decoded line.
                channels[x].lBuffSize = 65534 < channels[x].lSize ? 65534 : channels[x].lSize;
                channels[x].lpBuffer = new byte[channels[x].lBuffSize];
                channels[x].lpImageBuff = new byte[width * bytesPerSample];
            }
            // channelMap[i] is the file channel that feeds destination sample i, or -1 when none
            // does. Unmatched samples are written as 0, or as the mask byte for ID 65534 in
            // WritePixel8 and WritePixel16.
            channelMap = new int[channelCount];
            for (x = 0; x < channelCount; x++)
            {
                channelMap[x] = -1;
            }
            if (record != null)
            {
                int mapIndex = 0;
                int channelId = 0;
                // Layers map by channel ID. Color samples take IDs 0, 1, 2..., the next sample
                // takes ID 65535 or, if that is absent, the next numeric ID, and remaining samples
                // take the following IDs. Example: an RGBA layer stored as 65535, 0, 1, 2 maps to
                // 1, 2, 3, 0.
                if (hasAlpha)
                {
                    for (y = 0; y < colorChannels; y++)
                    {
                        channelMap[mapIndex++] = FindChannel(channels, channelCount, channelId++);
                    }
                    int alphaSlot = mapIndex;
                    channelMap[mapIndex++] = FindChannel(channels, channelCount, 65535);
                    if (channelMap[alphaSlot] == -1)
                    {
                        channelMap[alphaSlot] = FindChannel(channels, channelCount, channelId++);
                    }
                }
                while (mapIndex < channelCount)
                {
                    channelMap[mapIndex++] = FindChannel(channels, channelCount, channelId++);
                }
            }
            else
            {
                // Composite channels are already in destination order.
                for (x = 0; x < channelCount; x++)
                {
                    channelMap[x] = x;
                }
            }
            // Each row reads one line from every channel before interleaving, so all channels
            // advance in step.
            for (row = 0; row < height; row++)
            {
                for (x = 0; x < channelCount; x++)
                {
                    ReadChannelLine(stream, ref channels[x], lineBytes, bytesPerSample);
                }
                if (bitLine != null)
                {
                    // For RunLengthDib, channel 0's line goes through PixelStorage.a into bitLine,
                    // and the compacted row is stored in RowRuns.
                    PixelStorage.a(channels[0].lpImageBuff, 0, bitLine, width);
                    ((RunLengthDib)dib).RowRuns[row] = PixelStorage.CompactRow(bitLine);
                }
                else
                {
                    raster = dib.GetRaster(row);
                    switch (mode)
                    {
                        case 0:
                        case 2:
                            for (x = 0; x < width; x++)
                            {
                                int pixel = raster.Offset + channelCount * x;
                                if (bytesPerSample == 1)
                                {
                                    byte[] content = (byte[])raster.Content;
                                    for (y = 0; y < channelCount; y++)
                                    {
                                        content[pixel + y] = channelMap[y] != -1 ? channels[channelMap[y]].lpImageBuff[y * bytesPerSample] : (byte)0;
                                    }
                                }
                                else
                                {
                                    short[] content = (short[])raster.Content;
                                    for (y = 0; y < channelCount; y++)
                                    {
                                        short value = ByteConverter.ReadInt16(channels[channelMap[y]].lpImageBuff, x * bytesPerSample, stream.ByteOrder);
                                        content[pixel + y] = channelMap[y] != -1 ? value : (short)0;
                                    }
                                }
                            }
                            // Modes 0 and 2 end by copying channel 0's line over the start of the
                            // row; 16-bit indexes are read big-endian.
                            if (bytesPerSample == 1)
                            {
                                Array.Copy(channels[0].lpImageBuff, 0, raster.Content, raster.Offset, lineBytes);
                            }
                            else
                            {
                                short[] content = (short[])raster.Content;
                                for (x = 0; x < width; x++)
                                {
                                    content[raster.Offset + x] = ByteConverter.ReadInt16(channels[0].lpImageBuff, x * bytesPerSample, IGByteOrder.BIG_ENDIAN);
                                }
                            }
                            break;
                        // CMYK samples are stored inverted and flipped back here: an 8-bit stored
                        // 0 becomes 255, and 16-bit values become 65535 - value.
                        case 4:
                            for (x = 0; x < width; x++)
                            {
                                int pixel = raster.Offset + pixelStride * x;
                                if (bytesPerSample == 1)
                                {
                                    byte[] content = (byte[])raster.Content;
                                    for (y = 0; y < channelCount; y++)
                                    {
                                        if (channelMap[y] != -1)
                                        {
                                            content[pixel + y] = (byte)(255 - channels[channelMap[y]].lpImageBuff[x * bytesPerSample]);
                                        }
                                        else
                                        {
                                            content[pixel + y] = 0;
                                        }
                                    }
                                }
                                else
                                {
                                    ushort value = 0;
                                    short[] content = (short[])raster.Content;
                                    for (y = 0; y < channelCount; y++)
                                    {
                                        if (channelMap[y] != -1)
                                        {
                                            value = (ushort)ByteConverter.ReadInt16(channels[channelMap[y]].lpImageBuff, x * bytesPerSample, stream.ByteOrder);
                                        }
                                        content[pixel + y] = (short)(65535 - value);
                                    }
                                }
                            }
                            break;
                        // Mode 9 converts L*a*b* samples per pixel to XYZ and then to RGB.
                        case 9:
                            for (x = 0; x < width; x++)
                            {
                                int pixel = raster.Offset + pixelStride * x;
                                float lightness;
                                float greenRed;
                                float blueYellow;
                                float red;
                                float green;
                                float blue;
                                float cieX;
                                float cieY;
                                float cieZ;
                                if (bytesPerSample == 1)
                                {
                                    // At 8 bits, L is scaled by 100 / 255 and a and b are offset
                                    // by 128; at 16 bits, L uses 100 / 65535 and the offset is
                                    // 32768.
                                    lightness = (float)(channelMap[0] != -1 ? (float)channels[channelMap[0]].lpImageBuff[x * bytesPerSample] * 0.39215686 : 0d);
                                    greenRed = (float)(channelMap[1] != -1 ? (float)channels[channelMap[1]].lpImageBuff[x * bytesPerSample] - 128d : 0d);
                                    blueYellow = (float)(channelMap[2] != -1 ? (float)channels[channelMap[2]].lpImageBuff[x * bytesPerSample] - 128d : 0d);
                                }
                                else
                                {
                                    ushort lightnessValue = (ushort)ByteConverter.ReadInt16(channels[channelMap[0]].lpImageBuff, x * bytesPerSample, stream.ByteOrder);
                                    ushort greenRedValue = (ushort)ByteConverter.ReadInt16(channels[channelMap[1]].lpImageBuff, x * bytesPerSample, stream.ByteOrder);
                                    ushort blueYellowValue = (ushort)ByteConverter.ReadInt16(channels[channelMap[2]].lpImageBuff, x * bytesPerSample, stream.ByteOrder);
                                    lightness = (float)(channelMap[0] != -1 ? (float)lightnessValue * 0.0015259 : 0d);
                                    greenRed = (float)(channelMap[1] != -1 ? (float)greenRedValue - 32768d : 0d);
                                    blueYellow = (float)(channelMap[2] != -1 ? (float)blueYellowValue - 32768d : 0d);
                                }
                                // Zero lightness gives black without further math.
                                if (lightness == 0d)
                                {
                                    cieX = 0f;
                                    cieY = 0f;
                                    cieZ = 0f;
                                }
                                else
                                {
                                    // Applies the standard CIE inverse with the D65 white point
                                    // (0.9505, 1, 1.0889). Example: L 100 with a and b at 0 gives
                                    // fy = 1 and XYZ = 0.9505, 1, 1.0889.
                                    float fy = (float)((lightness + 16f) / 116d);
                                    cieY = LabInverse(fy);
                                    cieX = (float)(LabInverse((float)(greenRed * 0.002 + fy)) * 0.9505);
                                    cieZ = (float)(LabInverse((float)(fy - blueYellow * 0.005)) * 1.0889);
                                }
                                // Converts XYZ to linear RGB; the example above gives about 1.000,
                                // 1.000 and 1.001.
                                red = (float)(3.5058 * cieX - 1.7397 * cieY - 0.544 * cieZ);
                                green = (float)(-1.069 * cieX + 1.9778 * cieY + 0.0352 * cieZ);
                                blue = (float)(0.0563 * cieX - 0.197 * cieY + 1.0511 * cieZ);
                                // With the gamma table, which DecodeHeader builds for mode 9, each
                                // component is encoded to a byte, so the white example gives 255,
                                // 255, 255. Without it, components are scaled by 255 and clamped.
                                if (header.jz != null)
                                {
                                    red = ApplyGamma(red, header.jz);
                                    green = ApplyGamma(green, header.jz);
                                    blue = ApplyGamma(blue, header.jz);
                                }
                                else
                                {
                                    red = (float)(red * 255d);
                                    green = (float)(green * 255d);
                                    blue = (float)(blue * 255d);
                                    red = (float)(red < 0f ? 0d : red > 255d ? 255d : red);
                                    green = (float)(green < 0f ? 0d : green > 255d ? 255d : green);
                                    blue = (float)(blue < 0f ? 0d : blue > 255d ? 255d : blue);
                                }
                                if (bytesPerSample == 1)
                                {
                                    byte[] content = (byte[])raster.Content;
                                    content[pixel] = (byte)red;
                                    content[pixel + 1] = (byte)green;
                                    content[pixel + 2] = (byte)blue;
                                }
                                else
                                {
                                    short[] content = (short[])raster.Content;
                                    content[pixel] = (short)red;
                                    content[pixel + 1] = (short)green;
                                    content[pixel + 2] = (short)blue;
                                }
                            }
                            break;
                        // Mode 1 copies every file channel into the interleaved pixel, and
                        // unmapped samples become 0.
                        case 1:
                            for (x = 0; x < width; x++)
                            {
                                int pixel = raster.Offset + pixelStride * x;
                                if (bytesPerSample == 1)
                                {
                                    byte[] content = (byte[])raster.Content;
                                    for (y = 0; y < pixelStride; y++)
                                    {
                                        if (channelMap[y] != -1)
                                        {
                                            content[pixel + y] = channels[channelMap[y]].lpImageBuff[x * bytesPerSample];
                                        }
                                        else
                                        {
                                            content[pixel + y] = 0;
                                        }
                                    }
                                }
                                else
                                {
                                    short value = 0;
                                    short[] content = (short[])raster.Content;
                                    for (y = 0; y < pixelStride; y++)
                                    {
                                        value = 0;
                                        if (channelMap[y] != -1)
                                        {
                                            value = ByteConverter.ReadInt16(channels[channelMap[y]].lpImageBuff, x * bytesPerSample, stream.ByteOrder);
                                        }
                                        content[pixel + y] = value;
                                    }
                                }
                            }
                            break;
                        // Other modes, RGB included, copy each pixel through WritePixel8 or
                        // WritePixel16 over all DIB channels.
                        default:
                            for (x = 0; x < width; x++)
                            {
                                int pixel = raster.Offset + pixelStride * x;
                                if (bytesPerSample == 1)
                                {
                                    WritePixel8(header, raster, pixel, x, record, channels, channelMap, dib.ChannelCount, hasAlpha, alphaIndex);
                                }
                                else
                                {
                                    WritePixel16(header, raster, pixel, x, record, channels, channelMap, dib.ChannelCount, hasAlpha, alphaIndex, stream.ByteOrder);
                                }
                            }
                            break;
                    }
                    // Composite pixels with alpha are unmatted once the row is built; layer pixels
                    // are left as read.
                    if (dib.ColorSpace.ContainsAlpha && record == null)
                    {
                        Unpremultiply(raster, width, dib.BitsPerChannel, dib.ChannelCount, colorChannels);
                    }
                    // For the composite, samples from the first extra channel on are copied again
                    // from their file channels after unmatting, so they end up with their stored
                    // file values whatever the mode branch wrote.
                    if (record == null)
                    {
                        int firstExtra = channelCount;
                        if (channelCount > colorChannels)
                        {
                            firstExtra = colorChannels;
                        }
                        if (firstExtra > 0 && firstExtra < channelCount)
                        {
                            for (x = 0; x < width; x++)
                            {
                                int pixel = raster.Offset + pixelStride * x;
                                if (bytesPerSample == 1)
                                {
                                    byte[] content = (byte[])raster.Content;
                                    for (y = firstExtra; y < channelCount; y++)
                                    {
                                        int value;
                                        if (channelMap[y] == -1)
                                        {
                                            value = 0;
                                        }
                                        else
                                        {
                                            value = channels[channelMap[y]].lpImageBuff[x * bytesPerSample];
                                        }
                                        content[pixel + y] = (byte)value;
                                    }
                                }
                                else
                                {
                                    ushort sample = 0;
                                    short[] content = (short[])raster.Content;
                                    for (y = firstExtra; y < channelCount; y++)
                                    {
                                        sample = (ushort)ByteConverter.ReadInt16(channels[channelMap[y]].lpImageBuff, x * bytesPerSample, stream.ByteOrder);
                                        int value;
                                        if (channelMap[y] == -1)
                                        {
                                            value = 0;
                                        }
                                        else
                                        {
                                            value = sample;
                                        }
                                        content[pixel + y] = (short)value;
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns the index of the first channel with the given ID among the first count entries,
        /// or -1.
        /// </summary>
        private static int FindChannel(CH_CHANNEL[] channels, int count, int channelId)
        {
            for (int i = 0; i < count; i++)
            {
                if (channels[i].wChannelID == channelId)
                {
                    return i;
                }
            }
            return -1;
        }

        /// <summary>
        /// Copies one 8-bit pixel. Mapped samples come from their channel's current line. An
        /// unmapped sample whose record channel has ID 65534 gets the mask byte iq when the layer
        /// has alpha, and anything else gets 0.
        /// </summary>
        private static void WritePixel8(PsdImageHeader header, ImGearArrayRef raster, int pixelOffset, int column, LayerRecord record, CH_CHANNEL[] channels, int[] channelMap, int channelCount, bool hasAlpha, int alphaIndex)
        {
            byte[] content = (byte[])raster.Content;
            int bytesPerSample = 1;
            for (int channel = 0; channel < channelCount; channel++)
            {
                int source = channelMap[channel];
                if (source != -1)
                {
                    content[pixelOffset + channel] = channels[source].lpImageBuff[column * bytesPerSample];
                }
                else if (record != null && hasAlpha && record.jg[channel].a == 65534)
                {
                    content[pixelOffset + channel] = record.jn.iq;
                }
                else
                {
                    content[pixelOffset + channel] = 0;
                }
            }
        }

        /// <summary>
        /// 16-bit counterpart of WritePixel8. For a layer, the mask byte is widened to 16 bits (128
        /// * 65535 / 255 = 32896) and used for any unmapped ID 65534 channel, whether or not alpha
        /// was found. The composite path writes mapped samples or 0.
        /// </summary>
        private static void WritePixel16(PsdImageHeader header, ImGearArrayRef raster, int pixelOffset, int column, LayerRecord record, CH_CHANNEL[] channels, int[] channelMap, int channelCount, bool hasAlpha, int alphaIndex, IGByteOrder byteOrder)
        {
            short[] content = (short[])raster.Content;
            int bytesPerSample = 2;
            int channel;
            if (record != null)
            {
                short maskValue = (short)(ushort)(record.jn.iq * 65535 / 255);
                for (channel = 0; channel < channelCount; channel++)
                {
                    int source = channelMap[channel];
                    if (source != -1)
                    {
                        content[pixelOffset + channel] = ByteConverter.ReadInt16(channels[source].lpImageBuff, column * bytesPerSample, byteOrder);
                    }
                    else if (record.jg[channel].a == 65534)
                    {
                        content[pixelOffset + channel] = maskValue;
                    }
                    else
                    {
                        content[pixelOffset + channel] = 0;
                    }
                }
                return;
            }
            for (channel = 0; channel < channelCount; channel++)
            {
                int source = channelMap[channel];
                if (source != -1)
                {
                    content[pixelOffset + channel] = ByteConverter.ReadInt16(channels[source].lpImageBuff, column * bytesPerSample, byteOrder);
                }
                else
                {
                    content[pixelOffset + channel] = 0;
                }
            }
        }

        /// <summary>
        /// Size of the section length fields: 8 bytes when the version is 2, otherwise 4;
        /// ReadLength and WriteLength follow the same rule.
        /// </summary>
        private static int LengthFieldSize(PSD_FILE_HDR fileHeader)
        {
            if (fileHeader.wVersion == 2)
            {
                return 8;
            }
            return 4;
        }

        /// <summary>
        /// Size of each RLE row byte count: 4 bytes in version 2, otherwise 2, matching
        /// ReadRleCount and WriteRleCount.
        /// </summary>
        private static int RleCountSize(PSD_FILE_HDR fileHeader)
        {
            if (fileHeader.wVersion == 2)
            {
                return 4;
            }
            return 2;
        }

        private static long ReadLength(EndianStream stream, PSD_FILE_HDR fileHeader)
        {
            long length = 0L;
            if (fileHeader.wVersion == 2)
            {
                length = stream.ReadInt64();
            }
            else
            {
                length = stream.ReadInt32();
            }
            return length;
        }

        private static int ReadRleCount(EndianStream stream, PSD_FILE_HDR fileHeader)
        {
            int count = 0;
            if (fileHeader.wVersion == 2)
            {
                count = stream.ReadInt32();
            }
            else
            {
                count = stream.ReadInt16();
            }
            return count;
        }

        /// <summary>
        /// In version 1 only the low 32 bits of length are written.
        /// </summary>
        private static void WriteLength(EndianStream stream, PSD_FILE_HDR fileHeader, ulong length)
        {
            if (fileHeader.wVersion == 2)
            {
                stream.WriteInt64((long)length);
                return;
            }
            uint shortLength = (uint)length;
            stream.WriteInt32((int)shortLength);
        }

        /// <summary>
        /// In version 1 only the low 16 bits of count are written.
        /// </summary>
        private static void WriteRleCount(EndianStream stream, PSD_FILE_HDR fileHeader, uint count)
        {
            if (fileHeader.wVersion == 2)
            {
                stream.WriteInt32((int)count);
                return;
            }
            ushort shortCount = (ushort)count;
            stream.WriteInt16((short)shortCount);
        }

        internal partial class ChannelLayout
        {
            public ChannelLayout()
            {
            }
        }

        private partial class LayerMaskInfo
        {
            /// <summary>
            /// Starts with a mask length of zero, which ReadLayerRecord and AddLayerMetadata treat
            /// as no mask.
            /// </summary>
            public LayerMaskInfo()
            {
                this.a = 0u;
                this.b = 0u;
                this.c = 0u;
                this.d = 0u;
                this.e = 0u;
                iq = 0;
                ir = 0;
                it = 0;
                iu = false;
                iv = 0;
                iw = 0;
            }
        }

        private partial class ChannelInfo
        {
            public ChannelInfo()
            {
            }
        }

        private partial class DataRange
        {
            public DataRange()
            {
            }
        }

        private partial class ResourceBlock
        {
            /// <summary>
            /// iz starts at 4, the size of a 32-bit length field; ReadHeaderFields changes it for
            /// long-length keys.
            /// </summary>
            public ResourceBlock()
            {
                iz = 4;
                ja = null;
                jb = null;
                jc = 0u;
                jd = null;
            }

            /// <summary>
            /// Reads the header and then the whole body into jd, leaving the stream after the body
            /// but before any padding.
            /// </summary>
            public void ReadWithOffset(EndianStream stream, PSD_FILE_HDR fileHeader)
            {
                this.ReadHeaderFields(stream, fileHeader);
                this.ReadBody(stream, jc);
            }

            /// <summary>
            /// Reads the 4-byte signature into ja, the 4-byte key into jb and the body length into
            /// jc. The keys listed use the version-dependent length (8 bytes in version 2) and set
            /// iz to match; all others use 32 bits. The signature must match ResourceSignatureBytes
            /// or Signature64Bytes, and the header error is thrown only after the length was read.
            /// </summary>
            protected void ReadHeaderFields(EndianStream stream, PSD_FILE_HDR fileHeader)
            {
                ja = stream.ReadBytes(4);
                jb = stream.ReadBytes(4);
                string key = TextCodec.GetString(jb);
                switch (key)
                {
                    case "luni":
                    case "Lr16":
                    case "LMsk":
                    case "FMsk":
                    case "Layr":
                    case "Mt16":
                    case "Mtrn":
                    case "Alph":
                        jc = (uint)PsdCodec.ReadLength(stream, fileHeader);
                        iz = PsdCodec.LengthFieldSize(fileHeader);
                        break;
                    default:
                        jc = (uint)stream.ReadInt32();
                        iz = 4;
                        break;
                }
                if (!PsdCodec.MatchesPrefix(ImageResourceCodec.PhotoshopConstants.ResourceSignatureBytes, ja) && !PsdCodec.MatchesPrefix(ImageResourceCodec.PhotoshopConstants.Signature64Bytes, ja))
                {
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Can't read header.", (int)(stream.Position - 8L));
                }
            }

            /// <summary>
            /// Reads length bytes into jd after checking that the stream holds them; a zero length
            /// leaves jd as it was.
            /// </summary>
            protected void ReadBody(EndianStream stream, uint length)
            {
                if (length != 0u)
                {
                    if (!stream.CheckLength(stream.Position + (long)length))
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Can't read header.", (int)stream.Position);
                    }
                    jd = stream.ReadBytes((int)length);
                }
            }

            /// <summary>
            /// Block size without padding: the 4-byte signature, the 4-byte key, the iz-byte length
            /// field and jc body bytes. Example: jc 10 with iz 4 gives 22.
            /// </summary>
            public int GetTotalSize()
            {
                int size = (int)(8 + iz + (long)jc);
                return size;
            }

            /// <summary>
            /// Returns null until ReadHeaderFields has read jb.
            /// </summary>
            public string GetKeyName()
            {
                string key = null;
                if (jb != null)
                {
                    key = TextCodec.GetString(jb);
                }
                return key;
            }
        }

        private partial class ExtendedResourceBlock : ResourceBlock
        {
            /// <summary>
            /// Hides the base method rather than overriding it. Through an ExtendedResourceBlock
            /// variable only the header is read, and je records the body start for
            /// ReadStoredLength; a call through a ResourceBlock variable runs the base version
            /// instead.
            /// </summary>
            public new void ReadWithOffset(EndianStream stream, PSD_FILE_HDR fileHeader)
            {
                this.ReadHeaderFields(stream, fileHeader);
                je = stream.Position;
            }

            /// <summary>
            /// Reads the body from je into jd, puts the stream back where it was, and returns jc.
            /// </summary>
            public int ReadStoredLength(EndianStream stream)
            {
                long position = stream.Position;
                stream.Position = je;
                this.ReadBody(stream, jc);
                stream.Position = position;
                return (int)jc;
            }

            public ExtendedResourceBlock()
            {
            }
        }

        private partial class LayerRecord
        {
            /// <summary>
            /// jn is created up front so the mask fields can be read and tested without a null
            /// check, and f starts at 0 blocks.
            /// </summary>
            public LayerRecord()
            {
                jg = null;
                jp = null;
                jo.lpRanges = null;
                jr = null;
                this.f = 0u;
                jn = new LayerMaskInfo();
            }
        }

        internal partial struct PSD_FILE_HDR
        {
            /// <summary>
            /// Reads the fixed file header in order: 4-byte signature, 16-bit version, 6 reserved
            /// bytes, channel count, rows, columns, depth and mode, 26 bytes in all, in the byte
            /// order DecodeHeader set.
            /// </summary>
            public void ReadFrom(EndianStream stream)
            {
                aSignature = stream.ReadBytes(4);
                wVersion = (ushort)stream.ReadInt16();
                aReserved = stream.ReadBytes(6);
                wChannels = (ushort)stream.ReadInt16();
                dwRows = (uint)stream.ReadInt32();
                dwColumns = (uint)stream.ReadInt32();
                wDepth = (ushort)stream.ReadInt16();
                wMode = (ushort)stream.ReadInt16();
            }
        }

        private partial class PsdImageHeader : FormatInfoBase
        {
            /// <summary>
            /// Allocates the signature and reserved arrays of the header struct a and clears ke.
            /// </summary>
            public PsdImageHeader()
            {
                this.a.aSignature = new byte[4];
                this.a.aReserved = new byte[6];
                ke = false;
            }

            /// <summary>
            /// Maps the compression code jy to the common enum: 0 to NONE, 1 to PACKED_BITS, 2 and
            /// 3 to DEFLATE; any other code reports AUTO.
            /// </summary>
            public override ImGearCompressions CommonCompression
            {
                get
                {
                    ImGearCompressions compression = ImGearCompressions.AUTO;
                    switch (jy)
                    {
                        case 0:
                            compression = ImGearCompressions.NONE;
                            break;
                        case 1:
                            compression = ImGearCompressions.PACKED_BITS;
                            break;
                        case 2:
                        case 3:
                            compression = ImGearCompressions.DEFLATE;
                            break;
                    }
                    return compression;
                }
            }
        }

        private partial class PsdDecodeOptions : Codecs.FormatOptions
        {
            public PsdDecodeOptions()
            {
            }
        }

        internal partial class PsdThumbnailHeader : BasicFormatInfo
        {
            /// <summary>
            /// Keeps the thumbnail header read from resource 1033 or 1036 in kk.
            /// </summary>
            public PsdThumbnailHeader(ImageResourceCodec.PSD_THUMBNAIL InPSDThumbnailHeader)
            {
                kk = InPSDThumbnailHeader;
            }

            public void ReadFromStream(EndianStream stream)
            {
            }

            /// <summary>
            /// Returns an empty 8-bit RGB page with the thumbnail's width and height;
            /// LoadThumbnailPixels later gives it a DIB.
            /// </summary>
            public ImGearRasterPage CreateRasterPage()
            {
                int[] depths = new int[] { 8, 8, 8 };
                ImGearRasterPage page = new ImGearRasterPage((int)kk.dwWidth, (int)kk.dwHeight, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), depths, false);
                return page;
            }

            /// <summary>
            /// Decodes the thumbnail bytes at lOffset with the registered JPG filter, then moves
            /// the resulting DIB into page.
            /// </summary>
            public void LoadThumbnailPixels(ImGearRasterPage page, EndianStream stream)
            {
                ImGearLoadOptions loadOptions = new ImGearLoadOptions();
                loadOptions.Format = ImGearFormats.JPG;
                loadOptions.ThumbnailLoading = false;
                IGDetectData detectData = new IGDetectData();
                ImageFormatBase filter = (ImageFormatBase)ImGearFileFormats.Filters.Get(loadOptions.Format);
                stream.Seek(kk.lOffset, IGSeekOrigin.BEGIN);
                ImGearPage loaded = filter.ReadData(stream, 0, IGFormatCommands.READ_ALLDATA, detectData, loadOptions);
                ((ImGearPage)page).InternalDIB = loaded.DIB;
                // The loaded page's DIB reference is cleared after the hand-over, so page holds
                // the only reference of the two.
                loaded.InternalDIB = null;
            }

            /// <summary>
            /// Always reports AUTO, since the thumbnail bytes are decoded as JPEG rather than
            /// through a PSD compression code.
            /// </summary>
            public override ImGearCompressions CommonCompression
            {
                get
                {
                    return ImGearCompressions.AUTO;
                }
            }
        }

        private partial class PsdChannelWriter
        {
            /// <summary>
            /// Output callback for the deflater: takes the writer from the transfer data in
            /// state.lpImgData, forwards data, offset, count and index to its kp delegate, and
            /// always returns 0.
            /// </summary>
            private static int WriteCallback(ref DeflateCodec.DeflateBuffer state, int index, byte[] data, int offset, int count)
            {
                AT_PSD_WRITE_TRANSFER_DATA transfer = (AT_PSD_WRITE_TRANSFER_DATA)state.lpImgData;
                PsdChannelWriter writer = transfer.Saver;
                if (state != null)
                {
                    writer.kp.Invoke(data, offset, count, index);
                }
                return 0;
            }

            /// <summary>
            /// Compresses one channel as a zlib stream. A deflate state is set up for compression
            /// and bound to the transfer data and WriteCallback. Then a two-byte header is written,
            /// ko * kl.Height bytes are compressed, and the Adler checksum from pIntPngMemBuf is
            /// appended as a 32-bit value. Finally the custom writer and memory buffer are
            /// detached. dataStart receives the position of the state's iob before the header.
            /// </summary>
            private void CompressChannel(EndianStream stream, int unused, ref int dataStart)
            {
                EndianStream output = stream;
                int written = 0;
                ushort zlibHeader = 0;
                DeflateCodec.DeflateState deflate = new DeflateCodec.DeflateState();
                DeflateCodec.a(ref deflate, output, DeflateCodec.DFL_MODE_COMPR.DFL_MODE_COMPRESS, 6, DeflateCodec.DFL_WND_SIZE.DFL_WND_32K, 16384, 5);
                AT_PSD_WRITE_TRANSFER_DATA transfer = default(AT_PSD_WRITE_TRANSFER_DATA);
                DeflateCodec.DeflateBuffer buffer = new DeflateCodec.DeflateBuffer();
                transfer.Initialize(stream, this, kt);
                deflate.pIntPngMemBuf = buffer;
                deflate._IOdwb_Init(kn, kl.Height, kl.Height, kl.Width, transfer, new DeflateCodec.WriteCallback(WriteCallback), (byte[])null, 0);
                dataStart = (int)deflate.iob.Position;
                // The header value is raised to the next multiple of 31 so that ReadZlibHeader's
                // check passes. 30912 mod 31 is 5, so 26 is added, giving 30938, whose high and
                // low bytes 0x78 and 0xDA are written.
                zlibHeader = 30912;
                zlibHeader += (ushort)(31 - zlibHeader % 31);
                deflate.IOb_byte_write((byte)(zlibHeader >> 8));
                deflate.IOb_byte_write((byte)(zlibHeader & 255));
                DeflateCodec.a(ref deflate, ko * kl.Height, ref written);
                deflate.IOb_dword_write(deflate.pIntPngMemBuf.dwAdler);
                DeflateCodec.a(ref deflate);
                transfer.Finish();
                deflate.IOb_write_Custom_set((DeflateCodec.br)null, null);
                deflate.pIntPngMemBuf = null;
            }

            /// <summary>
            /// Stores the channel index in ks and the stream's byte order in kr, compresses, and
            /// returns the writer's c field.
            /// </summary>
            public int WriteChannelData(EndianStream stream, int channel)
            {
                int dataStart = 0;
                ks = channel;
                kr = stream.ByteOrder;
                this.CompressChannel(stream, 0, ref dataStart);
                return this.c;
            }

            private partial struct AT_PSD_WRITE_TRANSFER_DATA
            {
                /// <summary>
                /// Binds the output stream, the writer and the conversion parameters for
                /// WriteCallback, and always returns true.
                /// </summary>
                public bool Initialize(EndianStream stream, PsdChannelWriter writer, ConversionResult parameters)
                {
                    ios_Img = stream;
                    Saver = writer;
                    convInfo = parameters;
                    return true;
                }

                public void Finish()
                {
                }
            }
        }

        internal class PsdReserved
        {
            public PsdReserved()
            {
            }
        }
    }
}
