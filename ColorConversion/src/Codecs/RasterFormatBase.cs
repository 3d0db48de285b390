using System;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Processing;
using App.Metadata;

namespace Codecs {

    /// <summary>
    /// Abstract class is the base class for all file formats.
    /// </summary>
    abstract class RasterFormatBase: ImageFormatBase {
        /// <summary>
        /// Decodes the image header.
        /// </summary>
        /// <param name="stream">The image stream to be decoded.</param>
        /// <param name="pageNum">The page number to decode.</param>
        /// <param name="readMetaData">if set to <c>true</c> metadata will be decoded.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        /// <returns>The header object.</returns>

        public abstract FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, FormatOptions frmtOptions);


        /// <summary>
        /// Decodes the pixels.
        /// </summary>
        /// <param name="page">The page object to store pixel data.</param>
        /// <param name="stream">The stream to be decoded.</param>
        /// <param name="header">The header object.</param>
        public abstract void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header);


        /// <summary>
        /// Creates a page.
        /// </summary>
        /// <param name="header">The header object.</param>
        /// <returns></returns>
        public abstract ImGearRasterPage CreatePage(FormatInfoBase header);


        /// <summary>
        /// Writes a page.
        /// </summary>
        /// <param name="page">The page to be encoded.</param>
        /// <param name="stream">The output stream.</param>
        /// <param name="pageNum">The page number.</param>
        /// <param name="compression">The compression.</param>
        /// <param name="saveMode">The save mode.</param>
        /// <param name="saveOptions">The save options.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        public abstract void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions);

        /// <summary>
        /// Prepares the saving parameters.
        /// </summary>
        /// <param name="page">The page.</param>
        /// <param name="options">Read/Save-only options.</param>
        /// <param name="compression">The compression.</param>
        /// <param name="saveOptions">The save options.</param>
        /// <param name="allocateBuffers">if set to <c>true</c> allocates buffers.</param>
        /// <returns>The saving parameters object.</returns>
        public abstract ConversionResult PrepareSavingParams(ImGearRasterPage page, FormatOptions options, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers);

        /// <summary>
        /// Decodes the image header.
        /// </summary>
        /// <param name="stream">The stream.</param>
        /// <param name="pageNum">The page number.</param>
        /// <param name="readMetaData">if set to <c>true</c> metadata will be decoded.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        /// <param name="DetectData">The detect data.</param>
        /// <param name="loadOptions">The load options.</param>
        /// <returns></returns>
        public virtual FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, FormatOptions frmtOptions, IGDetectData DetectData, ImGearLoadOptions loadOptions) {
            // The default ignores detection data and load options, so a format that overrides only
            // the four-argument version still serves every read path.
            return DecodeHeader(stream, pageNum, readMetaData, frmtOptions);
        }

        /// <summary>
        /// Fills the common metadata.
        /// </summary>
        /// <param name="page">Page model.</param>
        /// <param name="header">Header object.</param>
        public virtual void FillCommonMetadata(ImGearRasterPage page, FormatInfoBase header) {
            // Pages created without metadata are left unchanged.
            if (page.Metadata != null) {
                page.Metadata.Common.Compression = header.CommonCompression;
            }
        }

        /// <summary>
        /// Decodes the tile.
        /// </summary>
        /// <param name="page">The page.</param>
        /// <param name="stream">The stream.</param>
        /// <param name="header">The header object.</param>
        /// <param name="TileIndexes">The tile indexes.</param>
        public virtual void DecodeTile(ImGearRasterPage page, EndianStream stream, FormatInfoBase header, IImGearPoint TileIndexes) {
            // Formats whose headers report tiles must override this, because the base throws.
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "Method is not implemented.");
        }

        /// <summary>
        /// Tells whether Tile-organized images are supported.
        /// </summary>
        /// <param name="header">The header object.</param>
        /// <returns>
        /// It returns a Boolean value that shows whether Tiled images is 
        /// supported(value "true").
        /// </returns>
        public virtual bool IsTiled(FormatInfoBase header) {
            // Returning false keeps ReadPage on the whole-page path.
            return false;
        }

        /// <summary>
        /// This method returns image dimensions from header.
        /// </summary>
        /// <param name="header">The header object.</param>
        /// <returns>The size of the decoded image.</returns>
        public virtual ImGearSize GetImageDimensions(FormatInfoBase header) {
            // A zero size here makes GetCroppedDimensions compute zero tile counts.
            return new ImGearSize() { Height = 0, Width = 0 };
        }

        /// <summary>
        /// Gets the tile dimensions.
        /// </summary>
        /// <param name="header">The header object.</param>
        /// <returns></returns>
        public virtual ImGearSize GetTileDimensions(FormatInfoBase header) {
            return new ImGearSize() { Height = 0, Width = 0 };
        }

        /// <summary>
        /// Decodes the thumbnail header.
        /// </summary>
        /// <param name="stream">The stream.</param>
        /// <param name="pageNum">The page number.</param>
        /// <param name="readMetaData">if set to <c>true</c> metadata will be decoded.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        /// <returns></returns>
        public virtual BasicFormatInfo DecodeThumbnailHeader(EndianStream stream, int pageNum, bool readMetaData, FormatOptions frmtOptions) {
            // Returning null makes ReadThumbnail raise THUMBNAIL_NOT_PRESENT.
            return null;
        }

        /// <summary>
        /// Decodes the thumbnail pixels.
        /// </summary>
        /// <param name="page">The page.</param>
        /// <param name="stream">The stream.</param>
        /// <param name="header">The header object.</param>
        public virtual void DecodeThumbnailPixels(ImGearRasterPage page, EndianStream stream, BasicFormatInfo header) {
        }

        /// <summary>
        /// Creates the thumbnail page.
        /// </summary>
        /// <param name="header">The header object.</param>
        /// <returns></returns>
        public virtual ImGearRasterPage CreateThumbnailPage(BasicFormatInfo header) {
            return null;
        }

        /// <summary>
        /// Decodes the document header.
        /// </summary>
        /// <param name="stream">The stream.</param>
        /// <param name="readMetaData">if set to <c>true</c> metadata will be decoded.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        /// <returns></returns>
        public virtual PageCollectionBase DecodeDocumentHeader(EndianStream stream, bool readMetaData, FormatOptions frmtOptions) {
            // Returning null makes the document read as a single page with no document metadata.
            return null;
        }

        /// <summary>
        /// Reads the page.
        /// </summary>
        /// <param name="stream">The stream.</param>
        /// <param name="header">The header.</param>
        /// <param name="options">Formats reservation/Operation mode.</param>
        /// <returns>The page model.</returns>
        private ImGearPage ReadPage_Std(EndianStream stream, FormatInfoBase header, IGFormatCommands options) {
            ImGearRasterPage page = CreatePage(header);
            // The page's format tag follows its child metadata when both exist.
            if (page.Metadata != null && page.Metadata.Child != null) {
                page.Metadata.Format = page.Metadata.Child.Format;
            }
            FillCommonMetadata(page, header);
            // Pixels are allocated and decoded only when READ_PIXELDATA is set and the page has a
            // non-zero size. Otherwise only header-derived attributes and metadata are returned.
            // The palette is assigned before the image is allocated and decoded.
            if ((options & IGFormatCommands.READ_PIXELDATA) != 0 && page.DIB.Width > 0 && page.DIB.Height > 0) {
                page.DIB.Palette = header.Palette;
                page.DIB.AllocateImage();
                DecodePixels(page, stream, header);
            }
            return page;
        }

        /// <summary>
        /// Gets the size of the tiled image.
        /// </summary>
        /// <param name="header">The header object.</param>
        /// <param name="TilesToStitch">The tiles to stitch.</param>
        /// <returns></returns>
        public ImGearSize GetCroppedDimensions(FormatInfoBase header, ImGearRectangle TilesToStitch) {
            ImGearSize imgSize = GetImageDimensions(header);
            ImGearSize tileSize = GetTileDimensions(header);

            // Ceiling division, so a partial last tile still counts. An image 1000 high with
            // 256-high tiles has 3 full rows plus 1 partial, giving 4. A zero tile size gives 0
            // instead of dividing by zero.
            int tilesInColumn = (tileSize.Height == 0 ? 0 : imgSize.Height / tileSize.Height + (imgSize.Height % tileSize.Height > 0 ? 1 : 0));
            int tilesInRow = (tileSize.Width == 0 ? 0 : imgSize.Width / tileSize.Width + (imgSize.Width % tileSize.Width > 0 ? 1 : 0));

            // An all-zero rectangle selects the whole image, so the full dimensions are returned.
            if (TilesToStitch.Left != 0 || TilesToStitch.Right != 0 || TilesToStitch.Top != 0 || TilesToStitch.Bottom != 0) {
                // When the selection stops before the last tile row, the height is cut at a tile
                // boundary. When it reaches the last row, the real image height is kept, so the
                // partial last tile is not padded. With height 1000 and 256-high tiles, Top 1 and
                // Bottom 2 give 3*256 - 256 = 512. Top 1 and Bottom 3 give 1000 - 256 = 744.
                if (TilesToStitch.Bottom + 1 < tilesInColumn) {
                    imgSize.Height = (TilesToStitch.Bottom + 1) * tileSize.Height;
                }
                imgSize.Height -= TilesToStitch.Top * tileSize.Height;
                // The same rule applies to columns, using Right and Left.
                if (TilesToStitch.Right + 1 < tilesInRow) {
                    imgSize.Width = (TilesToStitch.Right + 1) * tileSize.Width;
                }
                imgSize.Width -= TilesToStitch.Left * tileSize.Width;
            }
            return imgSize;
        }

        /// <summary>
        /// Reads the page.
        /// </summary>
        /// <param name="stream">The stream.</param>
        /// <param name="header">The header.</param>
        /// <param name="options">Formats reservation/Operation mode.</param>
        /// <param name="loadOptions">The load options.</param>
        /// <returns>The page model.</returns>
        private ImGearPage ReadPage_Tiled(EndianStream stream, FormatInfoBase header, IGFormatCommands options, ImGearLoadOptions loadOptions) {
            ImGearRasterPage resPage = null;
            if (!IsTiled(header)) {
                return ReadPage_Std(stream, header, options);
            }
            ImGearSize tileSize = GetTileDimensions(header);
            // Both a non-tiled header and a zero tile area fall back to whole-page decoding, so a
            // zero from GetTileDimensions is enough to disable tiling.
            if (tileSize.Width * tileSize.Height == 0) {
                return ReadPage_Std(stream, header, options);
            }

            // This page holds one tile at a time. DecodeTile fills it and Merge copies it into the
            // result page, so its size sets the step between merge offsets.
            ImGearRasterPage page = CreatePage(header);
            page.DIB.Palette = header.Palette;
            page.DIB.AllocateImage();

            int height = 0;
            int width = 0;
            // For TIF the output size comes from the rectangle's edges, clipped to the image.
            // Other formats multiply the tile size by the rectangle's width and height in tiles.
            if (ID == ImGearFormats.TIF) {
                ImGearSize formSize = GetCroppedDimensions(header, loadOptions.TilesToStitch);
                height = formSize.Height;
                width = formSize.Width;
            } else {
                height = tileSize.Height * loadOptions.TilesToStitch.Height;
                width = tileSize.Width * loadOptions.TilesToStitch.Width;
            }
            resPage = new ImGearRasterPage(width, height, page.DIB.ColorSpace, page.DIB.ChannelDepths, false);
            ImGearDIB.CopyAttributes(resPage.DIB, page.DIB);
            if (resPage.Metadata != null) {
                if (page.Metadata != null && page.Metadata.Child != null) {
                    // The result page gets its own clone of the format metadata instead of sharing
                    // the tile page's object.
                    resPage.Metadata.Child = page.Metadata.Child.Clone();
                }
                if (resPage.Metadata.Child != null) {
                    resPage.Metadata.Format = resPage.Metadata.Child.Format;
                }
            }
            FillCommonMetadata(resPage, header);
            // The guard tests the tile page, not the result page. Without READ_PIXELDATA the
            // result keeps only its attributes and metadata.
            if ((options & IGFormatCommands.READ_PIXELDATA) != 0 && page.DIB.Width > 0 && page.DIB.Height > 0) {
                resPage.DIB.AllocateImage();

                ImGearPoint TileIndexes = new ImGearPoint(0, 0);
                // Ceiling division, so a partial tile at the right or bottom edge is still
                // decoded. A width of 744 with 256-wide tiles gives 2 + 1 = 3 columns.
                int widTilesCount = width / tileSize.Width + (width % tileSize.Width > 0 ? 1 : 0);
                int heightTilesCount = height / tileSize.Height + (height % tileSize.Height > 0 ? 1 : 0);
                int firstTileCol = loadOptions.TilesToStitch.Left;
                // The outer loop walks columns and the inner loop walks rows. Tile indexes are
                // absolute and start at the rectangle's Left and Top, while merge offsets are
                // relative to the result page.
                for (int widTilesIndex = 0; widTilesIndex < widTilesCount; widTilesIndex++) {
                    // The row index restarts at Top for every column.
                    int firstTileRow = loadOptions.TilesToStitch.Top;
                    for (int heightTilesIndex = 0; heightTilesIndex < heightTilesCount; heightTilesIndex++) {
                        TileIndexes.X = firstTileCol;
                        TileIndexes.Y = firstTileRow;
                        DecodeTile(page, stream, header, TileIndexes);
                        ImGearRasterProcessing.Merge(resPage, page, widTilesIndex * page.DIB.Width, heightTilesIndex * page.DIB.Height, ImGearMergeModes.OVER);
                        firstTileRow++;
                    }
                    firstTileCol++;
                }
            }
            return resPage;
        }

        /// <summary>
        /// Reads the page.
        /// </summary>
        /// <param name="stream">The stream.</param>
        /// <param name="pageNum">The page number.</param>
        /// <param name="options">Formats reservation/Operation mode.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        /// <returns></returns>
        public override ImGearPage ReadPage(EndianStream stream, int pageNum, IGFormatCommands options, FormatOptions frmtOptions) {
            // This overload always takes the whole-page path and never calls PostProcessPage, even
            // for tiled formats.
            FormatInfoBase header = DecodeHeader(stream, pageNum, (options & IGFormatCommands.READ_METADATA) != 0, frmtOptions, new IGDetectData(), new ImGearLoadOptions());
            return ReadPage_Std(stream, header, options);
        }

        /// <summary>
        /// Reads the page.
        /// </summary>
        /// <param name="stream">The stream.</param>
        /// <param name="pageNum">The page number.</param>
        /// <param name="options">Formats reservation/Operation mode.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        /// <param name="detectData">The detect data.</param>
        /// <param name="loadOptions">The load options.</param>
        /// <returns></returns>
        public override ImGearPage ReadPage(EndianStream stream, int pageNum, IGFormatCommands options, FormatOptions frmtOptions, IGDetectData detectData, ImGearLoadOptions loadOptions) {
            // Load options that differ from the defaults discard the caller's detection data, so
            // the header is decoded afresh for those options.
            if (loadOptions != null && !loadOptions.IsSameAs(new ImGearLoadOptions())) {
                detectData = new IGDetectData();
            }
            FormatInfoBase header = DecodeHeader(stream, pageNum, (options & IGFormatCommands.READ_METADATA) != 0, frmtOptions, detectData, loadOptions);
            ImGearPage page = null;
            if (IsTiled(header)) {
                // A tiled page read with no load options uses defaults for this format, without
                // thumbnail loading.
                if (loadOptions == null) {
                    loadOptions = new ImGearLoadOptions();
                    loadOptions.Format = ID;
                    loadOptions.ThumbnailLoading = false;
                }
                page = ReadPage_Tiled(stream, header, options, loadOptions);
            } else {
                page = ReadPage_Std(stream, header, options);
            }
            // PostProcessPage runs only when the page has pixel data. Both read paths return
            // raster pages, so the cast holds.
            if (page != null && !page.DIB.IsEmpty()) {
                PostProcessPage((ImGearRasterPage) page, header);
            }
            return page;
        }

        /// <summary>
        /// Posts the process page.
        /// </summary>
        /// <param name="page">The page.</param>
        /// <param name="header">The header object.</param>
        public virtual void PostProcessPage(ImGearRasterPage page, FormatInfoBase header) {
        }

        /// <summary>
        /// Converts a page to a raster page, rasterizing vector pages.
        /// </summary>
        /// <param name="page">The page to convert.</param>
        /// <returns>The raster page.</returns>
        public static ImGearRasterPage ToRasterPage(ImGearPage page) {
            if (page is ImGearRasterPage) {
                return (ImGearRasterPage) page;
            }
            if (page is ImGearVectorPage) {
                return ((ImGearVectorPage) page).Rasterize();
            }
            // Any page type other than raster or vector is rejected with
            // PARAMETER_HAS_INVALID_VALUE.
            ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Page object is unknown.");
            return null;
        }

        /// <summary>
        /// Writes the standard page.
        /// </summary>
        /// <param name="page">The page to encode.</param>
        /// <param name="stream">The output stream.</param>
        /// <param name="pageNum">The page number.</param>
        /// <param name="compression">The compression.</param>
        /// <param name="saveMode">The save mode.</param>
        /// <param name="saveOptions">The save options.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        public override void WriteStdPage(ImGearPage page, EndianStream stream,
            int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode,
            ImGearSaveOptions saveOptions, FormatOptions frmtOptions) {
            // Vector pages are rasterized here, so WritePage only ever receives raster pages.
            ImGearPage imgr_page = ToRasterPage(page);
            WritePage((ImGearRasterPage) imgr_page, stream, pageNum, compression, saveMode, saveOptions, frmtOptions);
        }

        /// <summary>
        /// Reads the thumbnail.
        /// </summary>
        /// <param name="stream">The stream.</param>
        /// <param name="pageNum">The page number.</param>
        /// <param name="options">Formats reservation/Operation mode.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        /// <returns></returns>
        public override ImGearRasterPage ReadThumbnail(EndianStream stream, int pageNum, IGFormatCommands options, FormatOptions frmtOptions) {
            BasicFormatInfo header = DecodeThumbnailHeader(stream, pageNum, (options & IGFormatCommands.READ_METADATA) != 0, frmtOptions);
            if (header == null) {
                ImGearException.ThrowError(ImGearErrorCodes.THUMBNAIL_NOT_PRESENT);
            }
            ImGearRasterPage page = CreateThumbnailPage(header);
            // Without READ_PIXELDATA the thumbnail page carries no allocated pixels.
            if ((options & IGFormatCommands.READ_PIXELDATA) != 0) {
                // The thumbnail header must also be a FormatInfoBase for its palette to be read;
                // otherwise the cast throws.
                page.DIB.Palette = ((FormatInfoBase)header).Palette;
                page.DIB.AllocateImage();
                DecodeThumbnailPixels(page, stream, header);
            }
            return page;
        }

        /// <summary>
        /// ReadDocument reads an Image-Document to the ImGearDocument class object.
        /// </summary>
        /// <param name="stream">Source stream where to read information from.</param>
        /// <param name="startPageNumber">The start page number.</param>
        /// <param name="pageCount">The number of pages.</param>
        /// <param name="options">Formats reservation/Operation mode.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        /// <returns>Image document as <see cref="ImGearDocument"/> object.</returns>
        public override ImGearDocument ReadDocument(EndianStream stream, int startPageNumber, int pageCount, IGFormatCommands options, FormatOptions frmtOptions) {
            int firstPageNumber, pageLimit;
            ImGearDocument doc = new ImGearDocument();

            // Clamps the requested range to the pages the document reports.
            ReadDocument_InitParameters(stream, doc, options, frmtOptions, startPageNumber, pageCount, out firstPageNumber, out pageLimit);

            ImGearPage page = null;

            // Each page goes through the four-argument ReadPage, so pages are decoded whole,
            // without tiling or PostProcessPage.
            for (int i = firstPageNumber; i < firstPageNumber + pageLimit; i++) {
                page = ReadPage(stream, i, options, frmtOptions);
                doc.Pages.Add(page);
            }
            return doc;
        }

        /// <summary>
        /// Reads the document_ init parameters.
        /// </summary>
        /// <param name="stream">The stream.</param>
        /// <param name="doc">The doc.</param>
        /// <param name="options">Formats reservation/Operation mode.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        /// <param name="currentPageNumber">The current page number.</param>
        /// <param name="pagesCount">The pages count.</param>
        /// <param name="firstPageNumber">The first page number.</param>
        /// <param name="pageLimit">The page limit.</param>
        private void ReadDocument_InitParameters(EndianStream stream, ImGearDocument doc, IGFormatCommands options, FormatOptions frmtOptions, int currentPageNumber, int pagesCount, out int firstPageNumber, out int pageLimit) {
            int documentPagesCount = 0;
            PageCollectionBase head = DecodeDocumentHeader(stream, ((options & IGFormatCommands.READ_METADATA) != 0), frmtOptions);
            if (head != null) {
                documentPagesCount = head.PageCount;
                if (((options & IGFormatCommands.READ_METADATA) != 0) && doc.Metadata != null) {
                    doc.Metadata.Child = head.Metadata;
                    if (doc.Metadata.Child != null) {
                        doc.Metadata.Format = doc.Metadata.Child.Format;
                    }
                }
            } else {
                // With no document header, the document counts as one page.
                documentPagesCount = 1;
            }
            /* firstPageNumber will be more or equal 0 and less then documentPagesCount. */
            if (currentPageNumber < 0) {
                // For a 5-page document, a start of -2 becomes 0 and a start of 7 becomes 4.
                firstPageNumber = 0;
            } else if (currentPageNumber >= documentPagesCount) {
                firstPageNumber = (documentPagesCount - 1);
            } else {
                firstPageNumber = currentPageNumber;
            }
            /* pageLimit will be more or equal 0 and less or equal            */
            /* documentPagesCount - firstPageNumber.                          */
            if (pagesCount < 0 || pagesCount > (documentPagesCount - firstPageNumber)) {
                pageLimit = (documentPagesCount - firstPageNumber);
            } else {
                pageLimit = pagesCount;
            }
        }

        /// <summary>
        /// Reads the document.
        /// </summary>
        /// <param name="stream">The input stream.</param>
        /// <param name="startPageNumber">The start page number.</param>
        /// <param name="pageCount">The page count.</param>
        /// <param name="options">Specifies what to be read: metadata or pixel data.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        /// <param name="DetectData">Detected data.</param>
        /// <returns></returns>
        public override ImGearDocument ReadDocument(EndianStream stream, int startPageNumber, int pageCount, IGFormatCommands options, FormatOptions frmtOptions, IGDetectData DetectData) {
            int firstPageNumber, pageLimit;
            ImGearDocument doc = new ImGearDocument();
            ReadDocument_InitParameters(stream, doc, options, frmtOptions, startPageNumber, pageCount, out firstPageNumber, out pageLimit);
            ImGearPage page = null;

            for (int i = firstPageNumber; i < firstPageNumber + pageLimit; i++) {
                // Default load options keep the given detection data, so the same detection data
                // is passed for every page.
                page = ReadPage(stream, i, options, frmtOptions, DetectData, new ImGearLoadOptions());
                doc.Pages.Add(page);
            }
            return doc;
        }

        /// <summary>
        /// WriteDocument writes information to an Image-Document from the ImGearDocument class object.
        /// </summary>
        /// <param name="doc">ImGearDocument object for encoding.</param>
        /// <param name="stream">Destination stream where to write information into.</param>
        /// <param name="startPageFile">The start page file.</param>
        /// <param name="compression">The compression.</param>
        /// <param name="saveMode">The save mode.</param>
        /// <param name="saveOptions">The save options.</param>
        /// <param name="frmtOptions">Read/Save-only options.</param>
        public override void WriteDocument(ImGearDocument doc, EndianStream stream, int startPageFile, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions) {
            for (int i = 0; i < doc.Pages.Count; i++) {
                // Every page is written with the stream positioned at its start, and the save mode
                // decides how existing content is treated.
                stream.Seek(0, IGSeekOrigin.BEGIN);
                WriteStdPage(doc.Pages[i], stream, startPageFile + i, compression, saveMode, saveOptions, frmtOptions);
                // Only the first page may create or overwrite the file. Later pages are appended
                // so they do not replace the earlier ones.
                if (saveMode == ImGearSavingModes.NEW_FILE_OR_OVERWRITE) {
                    saveMode = ImGearSavingModes.APPEND;
                }
            }
        }

        /// <summary>
        /// Function defines whether page can be saved in any given format.
        /// </summary>
        /// <param name="page">Page object to be queried.</param>
        /// <param name="compression">The actual compression.</param>
        /// <param name="saveOptions">options used in saving operation.</param>
        /// <returns></returns>
        public override bool CanWrite(ImGearPage page, ImGearCompressions compression, ImGearSaveOptions saveOptions) {
            bool result = false;
            if (page is ImGearRasterPage) {
                FormatOptions options = GetOptions();
                // Probes the settings without allocating buffers. A null result means this format
                // cannot save the page with these options. Non-raster pages always report false.
                using (ConversionResult param = PrepareSavingParams((ImGearRasterPage) page, options, compression, saveOptions, false)) {
                    result = param != null;
                }
            }
            return result;
        }

        /// <summary>
        /// Supports the profile embedding.
        /// </summary>
        /// <returns></returns>
        public virtual bool SupportProfileEmbedding() {
            return false;
        }

        /// <summary>
        /// Prepares the saving parameters.
        /// </summary>
        /// <param name="page">The page.</param>
        /// <param name="options">The options.</param>
        /// <param name="compression">The compression.</param>
        /// <param name="saveOptions">The save options.</param>
        /// <returns></returns>
        public ConversionResult GetSavingParams(ImGearRasterPage page, FormatOptions options, ImGearCompressions compression, ImGearSaveOptions saveOptions) {
            // A null saveOptions is replaced with the defaults, and buffers are allocated. The
            // returned ConversionResult is disposable and belongs to the caller.
            return PrepareSavingParams(page, options, compression, (saveOptions == null) ? ImGearSaveOptions.Default : saveOptions, true);
        }

        /// <summary>
        /// Creates a thumbnail of the page that fits the thumbnail options' size.
        /// </summary>
        /// <param name="imagePage">The image page.</param>
        /// <param name="saveThumbnailOptions">The save thumbnail options.</param>
        /// <returns></returns>
        public static ImGearRasterPage MakeThumbnail(ImGearPage imagePage, ImGearSaveThumbnailOptions saveThumbnailOptions) {
            // Disabled thumbnail options produce no thumbnail.
            if (!saveThumbnailOptions.Enabled) {
                return null;
            }
            double pagedWidth = imagePage.DIB.Width;
            double pagedHeight = imagePage.DIB.Height;
            double origAspect = pagedWidth / pagedHeight;
            double thumbnailAspect = (double)saveThumbnailOptions.Width / (double)saveThumbnailOptions.Height;
            int width = 0;
            int height = 0;
            // Fits the page inside the thumbnail box while keeping its aspect ratio. If the page
            // is relatively wider than the box, the width is fixed; otherwise the height is fixed.
            // A 1600x900 page in a 200x200 box gives 200x112, since 200/1.78 truncates to 112.
            if (origAspect > thumbnailAspect) {
                width = saveThumbnailOptions.Width;
                height = (int)(width / origAspect);
            } else {
                height = saveThumbnailOptions.Height;
                width = (int)(height * origAspect);
            }
            ImGearRasterPage thumbnailPage = (ImGearRasterPage) ImGearProcessing.CreateThumbnail(imagePage, width, height, new ImGearAverageInterpolationOptions());
            return thumbnailPage;
        }

        /// <summary>
        /// Determines whether this instance is camera RAW format.
        /// </summary>
        /// <returns>
        /// 	<c>true</c> if this instance is camera RAW format; otherwise, <c>false</c>.
        /// </returns>
        public virtual bool IsCameraRawFormat()
        {
            return false;
        }
    }
}
