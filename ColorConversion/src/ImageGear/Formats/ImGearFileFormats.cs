using System;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.IO;

using App.Metadata;
using Codecs;
using ImageGear.Core;

namespace ImageGear.Formats
{
    /// <summary>
    /// Define the file formats that ImageGear support, and
    /// lets you access the filter for each supported file format.
    /// </summary>
    public sealed class ImGearFileFormats
    {
        /// <summary>
        /// Provide access to the formats object that stores references to all the file
        /// format filters that ImageGear supports.
        /// </summary>
        public static ImGearFileFilters Filters
        {
            get { return _filters; }
        }

        #region File Format Filters

        // Filters      The filters object that stores references to all the file
        //              format filters that ImageGear supports.
        //              DefaultFilters       The filters object that stores references to all the file
        //              format filters that ImageGear supports.

        static private ImGearFileFilters _filters = new ImGearFileFilters(false);
        static private ImGearFileFilters _defaultFilters = new ImGearFileFilters(false);

        #endregion

        /// <summary>
        /// Private constructor, so nobody but the internal code can create an instance of the ImGearFileFormats class.
        /// </summary>
        private ImGearFileFormats()
        {
        }

        #region Internal methods

        /// <summary>
        /// Detect the file format by reading information from the file
        /// </summary>
        /// <param name="stream">Stream to read from.</param>
        /// <param name="options">Options defining restriction</param>
        /// <param name="dec">Struct that contains detected by the filter information about the stream</param>
        /// <returns>The file format filter for the format represented by the file stream.</returns>
        /// <exception cref="ImGearException" />
        internal static IImGearFormat DetectFormat(EndianStream stream, ImGearLoadOptions options, ref IGDetectData dec)
        {
            // A non-null options object whose Filters is null falls back to the global filter set,
            // the same as passing no options at all.
            ImGearFileFilters formats = (null != options) && (null != options.Filters) ? options.Filters : _filters;

            // Detection order follows the enumeration order of the filter collection, and the
            // first filter that claims the stream wins, so a loose detector placed early can
            // shadow a stricter one later.
            foreach (IImageCodec ff in formats)
            {
                if (ff.DetectionEnabled && ff.IsDetected(stream, options, ref dec))
                    return ff;
            }

            // ThrowError is expected to throw; the return below only satisfies the compiler and
            // callers never receive null from this method.
            ImGearException.ThrowError(ImGearErrorCodes.CANT_DETECT_FORMAT);
            return null;
        }

        /// <summary>
        /// Detect the file format by reading information from the file
        /// </summary>
        /// <param name="stream">Stream to read from.</param>
        /// <param name="dec">Struct that contains detected by the filter information about the stream</param>
        /// <returns>The file format filter for the format represented by the file stream.</returns>
        /// <exception cref="ImGearException" />
        internal static IImGearFormat DetectFormat(EndianStream stream, ref IGDetectData dec)
        {
            return DetectFormat(stream, null, ref dec);
        }

        #endregion

        #region Detection, Load, Save Public methods
        /// <summary>
        /// Detect the file format by reading information from
        /// the file.
        /// </summary>
        /// <param name="stream">A FileStream object to read from.</param>
        /// <returns>The file format filter for the format represended
        /// by the file stream.</returns>
        static public IImGearFormat Detect(Stream stream)
        {
            IGDetectData dec = new IGDetectData();

            // Disposing the wrapper happens as soon as detection returns; whether that also closes
            // the caller's stream depends on EndianStream.
            using (EndianStream dstream = EndianStream.WrapStream(stream))
            {
                return DetectFormat(dstream, ref dec);
            }
        }

        public static void UpdatePageMetadata(Stream sourceStream, System.IO.Stream destinationStream, ImGearMetadataHead metadata)
        {
            UpdatePageMetadata(sourceStream, destinationStream, metadata, null);
        }

        public static void UpdatePageMetadata(Stream sourceStream, System.IO.Stream destinationStream, ImGearMetadataHead metadata, ImGearLoadOptions options)
        {
            // A null metadata head is a no-op rather than an error, and nothing is written to the
            // destination stream.
            if (null == metadata)
                return; // do nothing if there is no metadata to merge into specified file

            // check if the source stream is not empty, that will cause errors
            if (sourceStream.Length == 0)
            {
                // An empty source would make every detector fail, so this reports a clearer "no
                // page" error first.
                ImGearException.ThrowError(ImGearErrorCodes.PAGE_NOT_PRESENT, "No page in the source stream.");
                return;
            }

            EndianStream iancStream = EndianStream.WrapStream(sourceStream);
            EndianStream dstream = EndianStream.WrapStream(destinationStream);

            // detect
            IGDetectData dec = new IGDetectData();
            // Detection reads from the source stream and leaves its position advanced, which is
            // why it is rewound before merging.
            IImageCodec sourceFormat = (IImageCodec)DetectFormat(iancStream, options, ref dec);

            ImGearFileFilters formats = (null != options) && (null != options.Filters) ? options.Filters : Filters;
            // The destination filter is looked up by the detected ID in the chosen filter set,
            // which may be different from the instance that performed detection.
            ImageFormatBase destFormatFilter = (ImageFormatBase)formats.Get(sourceFormat.ID);

            // Merging happens only when the metadata was built for the same format as the source
            // file; otherwise the call silently writes nothing.
            if (destFormatFilter.ID != ImGearFormats.UNKNOWN && (int)destFormatFilter.ID == (int)metadata.Child.Format)
            {
                iancStream.Seek(0, IGSeekOrigin.BEGIN);
                destFormatFilter.MergeImageAndMetadataToFile(iancStream, dstream, metadata);
            }    
        }

        internal static ImGearPage ReadPage(EndianStream dstream, int pageNumber)
        {
            // if the stream is empty, we can't do anything, so return null
            if (dstream.Length == 0)
                return null;

            // This check runs after the empty-stream test, so an empty stream with a negative page
            // number returns null instead of throwing.
            if (pageNumber < 0)
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incorrect page number has been specified.", pageNumber);
            }

            // detect
            IGDetectData dec = new IGDetectData();
            IImageCodec ff = (IImageCodec)DetectFormat(dstream, ref dec);

            // we need everything, so read all data with default options
            ImGearPage page = ff.ReadData(dstream, pageNumber, IGFormatCommands.READ_ALLDATA, dec, new ImGearLoadOptions());

            return page;
        }

        /// <summary>
        /// Read an image from a file handle
        /// </summary>
        /// <param name="stream">FileStream object connected to the image file you want to load.</param>
        /// <param name="pageNumber">The zero-based page number of the page to load.</param>
        /// <returns>The loaded ImGearPage object</returns>
        static public ImGearPage LoadPage(Stream stream, int pageNumber)
        {
            using (EndianStream dstream = EndianStream.WrapStream(stream))
            {
                return ReadPage(dstream, pageNumber);
            }
        }

        /// <summary>
        /// Load header of an image from a file
        /// </summary>
        /// <param name="stream">Stream connected to the stram you want to load.</param>
        /// <param name="pageNumber">The zero-based page number of the page to load.</param>
        /// <returns>The loaded ImGearPage object</returns>
        static public ImGearPage LoadPageHeader(Stream stream, int pageNumber)
        {
            return LoadPageHeader(stream, pageNumber, null);
        }

        static public ImGearPage LoadPageHeader(Stream stream, int pageNumber, ImGearLoadOptions options)
        {
            using (EndianStream dstream = EndianStream.WrapStream(stream))
            {
                return ReadPageMetadata(dstream, pageNumber, options);
            }
        }

        internal static ImGearPage ReadPageMetadata(EndianStream dstream, int pageNumber, ImGearLoadOptions options)
        {
            ImGearPage page;
            IGDetectData dec = new IGDetectData();
            // Here detection runs before the page-number check, so an undetectable stream reports
            // a format error even when the page number is also invalid.
            IImageCodec ff = (IImageCodec)DetectFormat(dstream, options, ref dec);

            if (pageNumber < 0)
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incorrect page number has been specified.", pageNumber);
            }

            page = ff.ReadData(dstream, pageNumber, IGFormatCommands.READ_METADATA, dec, (options != null ? options : new ImGearLoadOptions()));
            return page;
        }

        internal static ImGearPage ReadPageWithOptions(EndianStream dstream, int pageNumber, ImGearLoadOptions loadOptions)
        {
            IImageCodec ff;
            ImGearPage page;

            // A null options object means autodetect and load the full image, not the thumbnail.
            if (loadOptions == null)
            {
                // get default options
                loadOptions = new ImGearLoadOptions();
                loadOptions.Format = ImGearFormats.UNKNOWN;
                loadOptions.ThumbnailLoading = false;
            }

            // detect
            IGDetectData dec = new IGDetectData();
            // An explicit format skips detection entirely, so dec stays default-constructed and
            // the filter must not depend on detection results.
            if (loadOptions.Format == ImGearFormats.UNKNOWN)
            {
                ff = (IImageCodec)DetectFormat(dstream, loadOptions, ref dec);
            }
            else
            {
                ImGearFileFilters formats = (null != loadOptions) && (null != loadOptions.Filters) ? loadOptions.Filters : _filters;
                ff = (IImageCodec)formats.Get(loadOptions.Format);
            }
            if (loadOptions.ThumbnailLoading)
            {
                // The thumbnail path does not receive the load options or the detection data.
                page = ff.ReadThumbnailData(dstream, pageNumber, IGFormatCommands.READ_ALLDATA);
            }
            else
            {
                page = ff.ReadData(dstream, pageNumber, IGFormatCommands.READ_ALLDATA, dec, loadOptions);
            }

            return page;
        }

        static public ImGearPage LoadPage(Stream stream, int pageNumber, ImGearLoadOptions loadOptions)
        {
            using (EndianStream dstream = EndianStream.WrapStream(stream))
            {
                return ReadPageWithOptions(dstream, pageNumber, loadOptions);
            }
        }

        static public ImGearDocument LoadDocument(Stream stream, int startPageNumber, int count)
        {
            return LoadDocument(stream, startPageNumber, count, null);
        }

        static public ImGearDocument LoadDocument(Stream stream, int startPageNumber, int count, ImGearLoadOptions options)
        {
            ImGearDocument page;
            IGDetectData dec = new IGDetectData();

            using (EndianStream dstream = EndianStream.WrapStream(stream))
            {
                IImageCodec ff = (IImageCodec)DetectFormat(dstream, options, ref dec);
                // The load options only restrict detection here; the read itself does not receive
                // them.
                page = ff.ReadDocumentData(dstream, startPageNumber, count, IGFormatCommands.READ_ALLDATA, dec);
            }
            return page;
        }

        /// <summary>
        /// A saving format packs two values: the file format in the low 16 bits and the compression
        /// in the high bits. For example, 0x00030005 gives format 5 and compression 3.
        /// </summary>
        static private void StringToFormatAndCompression(ImGearSavingFormats saveFormat, out ImGearFormats format, out ImGearCompressions compression)
        {
            format = (ImGearFormats)((int)saveFormat & 0xFFFF);
            compression = (ImGearCompressions)((int)saveFormat >> 16);
        }

        static private void PrepareStreamForSaving(EndianStream stream, ImGearSavingFormats saveFormat, ImGearSaveOptions options, out IImageCodec format, out ImGearCompressions compression)
        {
            format = null;
            ImGearFormats imgearFormat;
            ImGearFileFilters filters = (null != options) && (null != options.Filters) ? options.Filters : _filters;

            StringToFormatAndCompression(saveFormat, out imgearFormat, out compression);

            // special case for file extension detection
            if (imgearFormat == ImGearFormats.UNKNOWN)
            {
                if (stream.BaseIO is System.IO.FileStream)
                {
                    string filename = ((System.IO.FileStream)stream.BaseIO).Name;
                    int pointPos = filename.LastIndexOf(".");
                    // This requires a dot that is not the last character, so a name such as
                    // "scan." has no usable extension.
                    if (pointPos >= 0 && pointPos < (filename.Length - 1))
                    {
                        string extension = filename.Substring(pointPos + 1, filename.Length - pointPos - 1).ToLower();
                        foreach (IImageCodec filter in filters)
                        {
                            // DefaultExtension may list several patterns separated by ';'.
                            // EndsWith matches a pattern like "*.tif" against "tif", but it would
                            // also match any pattern that merely ends in those letters.
                            string[] formats = filter.DefaultExtension.ToLower().Split(';');
                            foreach (string f in formats)
                            {
                                if (f.EndsWith(extension))
                                {
                                    format = filter;
                                    return;
                                }
                            }
                        }

                        // Reached when an extension exists but no filter matches; the more general
                        // error below covers non-file streams and names without an extension.
                        ImGearException.ThrowError(ImGearErrorCodes.CANT_FIND_FORMAT, "Can't find format based on the file extension - ." + extension + ".");
                    }
                }
                ImGearException.ThrowError(ImGearErrorCodes.CANT_FIND_FORMAT, "Can't find format based on the file extension.");
                return;
            }

            // For an explicit format, the filter comes from the options' filter set if one is
            // given, otherwise from the global set.
            format = (IImageCodec)filters.Get(imgearFormat);
        }

        internal static void WritePage(ImGearPage page, EndianStream stream, int pageNumber, 
            ImGearSavingModes saveMode, ImGearSavingFormats saveFormat)
        {
            WritePage(page, stream, pageNumber, saveMode, saveFormat, null);
        }

        /// <summary>
        /// Save an existing page of RAW image to a file
        /// </summary>
        internal static void WritePage(ImGearPage page, EndianStream stream, int pageNumber,
            ImGearSavingModes saveMode, ImGearSavingFormats saveFormat, ImGearSaveOptions saveOptions)
        {
            IImageCodec format;
            ImGearCompressions compression;

            PrepareStreamForSaving(stream, saveFormat, saveOptions, out format, out compression);

            format.WriteData(page, stream, pageNumber, compression, saveMode, saveOptions);
        }

        /// <summary>
        /// Save an existing image to a file
        /// </summary>
        static public void SavePage(ImGearPage page, Stream stream, int pageNumber,
            ImGearSavingModes saveMode, ImGearSavingFormats saveFormat)
        {
            using (EndianStream dstream = EndianStream.WrapStream(stream))
            {
                WritePage(page, dstream, pageNumber, saveMode, saveFormat);
            }
        }

        /// <summary>
        /// Save an existing image to a file
        /// </summary>
        static public void SavePage(ImGearPage page, Stream stream, int pageNumber,
            ImGearSavingModes mode, ImGearSavingFormats saveFormat, ImGearSaveOptions saveOptions)
        {
            // This repeats WritePage inline so that the options reach both format resolution and
            // the writer.
            using (EndianStream dstream = EndianStream.WrapStream(stream))
            {
                IImageCodec format;
                ImGearCompressions compression;

                PrepareStreamForSaving(dstream, saveFormat, saveOptions, out format, out compression);

                format.WriteData(page, dstream, pageNumber, compression, mode, saveOptions);
            }
        }

        /// <summary>
        /// Save an existing document to a file
        /// </summary>
        static public void SaveDocument(ImGearDocument document, Stream stream, int startPageInFile,
            ImGearSavingModes mode, ImGearSavingFormats saveFormat, ImGearSaveOptions saveOptions)
        {
            using (EndianStream dstream = EndianStream.WrapStream(stream))
            {
                IImageCodec format;
                ImGearCompressions compression;

                PrepareStreamForSaving(dstream, saveFormat, saveOptions, out format, out compression);

                // startPageInFile is passed straight to the writer; how it combines with the
                // saving mode is up to the format filter.
                format.WriteDocumentData(document, dstream, startPageInFile, compression, mode, saveOptions);
            }
        }

        #endregion

        /// <summary>
        /// Export one and only page of the document to the framework Bitmap class
        /// </summary>
        /// <param name="page">ImGearDocument to export</param>
        /// <returns>Bitmap with page content</returns>
        static public Bitmap ExportPageToBitmap(ImGearPage page)
        {
            // The MemoryStream is left open on purpose, because a GDI+ Bitmap built from a stream
            // requires that stream to stay alive for the bitmap's lifetime.
            MemoryStream ms = new MemoryStream();
            ImGearSavingFormats saveFormat;
            ImGearSaveOptions options = new ImGearSaveOptions();
            Action restoreCompLevel = null;

            // This uses a private filter set with only BMP and PNG, so the shared filters are not
            // altered by the save options.
            options.Filters = new ImGearFileFilters();
            options.Filters.Add(Filters.Get(ImGearFormats.BMP));
            options.Filters.Add(Filters.Get(ImGearFormats.PNG));
            // These layouts are written as uncompressed BMP; everything else, such as alpha, high
            // bit depth or other color spaces, goes through PNG.
            if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.Indexed ||
                (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.Grayscale && page.DIB.BitDepth <= 8) ||
                (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.RGB && page.DIB.BitDepth == 24))
            {
                saveFormat = ImGearSavingFormats.BMP_UNCOMP;
            }
            else
            {
                saveFormat = ImGearSavingFormats.PNG;

                IImGearFormat imgearPngFileFilter = options.Filters.Get(ImGearFormats.PNG);
                // Grayscale or gray-with-alpha above 8 bits is widened to RGB or RGBA before
                // writing the PNG.
                if (page.DIB.BitDepth > 8)
                {
                    if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.Grayscale)
                    {
                        options.ForceColorspace = ImGearColorSpaceIDs.RGB;
                    }
                    else if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.GyA || page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.GyPA)
                    {
                        options.ForceColorspace = ImGearColorSpaceIDs.RGBA;
                    }
                }
                // Setting CompLevel to 0 writes PNG without compression, which speeds up this
                // in-memory round trip. This changes the parameter on the filter object shared
                // with the global Filters, not on a copy, so the old value is put back after the save.
                if (imgearPngFileFilter != null)
                {
                    var compLevelParam = imgearPngFileFilter.Parameters.GetByName("CompLevel");
                    var previousCompLevel = compLevelParam.Value;
                    restoreCompLevel = () => compLevelParam.Value = previousCompLevel;
                    compLevelParam.Value = 0;
                }
            }

            try
            {
                SavePage(page, ms, 0, ImGearSavingModes.OVERWRITE, saveFormat, options);
            }
            finally
            {
                if (restoreCompLevel != null)
                    restoreCompLevel();
            }
            ms.Position = 0;
            return new Bitmap(ms);
        }
        #region Public Utility methods

        /// <summary>
        /// Count the number of pages in the incoming dstream.
        /// </summary>
        /// <param name="stream">The stream to count the pages of.</param>
        /// <param name="formatId">The ImGearFormats id for the format of the incoming dstream, or UNKNOWN if you want it on autodetection.</param>
        /// <returns>The number of pages in the dstream.</returns>
        public static int GetPageCount(Stream stream, ImGearFormats formatId)
        {
            return GetPageCount(stream, formatId, null);
        }

        /// <summary>
        /// Count the number of pages in the incoming dstream.
        /// </summary>
        /// <param name="stream">The stream to count the pages of.</param>
        /// <param name="formatId">The ImGearFormats id for the format of the incoming dstream, or UNKNOWN if you want it on autodetection.</param>
        /// <param name="options">Load options that restricts the formats search.</param>
        /// <returns>The number of pages in the dstream.</returns>
        public static int GetPageCount(Stream stream, ImGearFormats formatId, ImGearLoadOptions options)
        {
            int numPages;
            IImageCodec ff;
            IGDetectData dec;

            using (EndianStream dstream = EndianStream.WrapStream(stream))
            {
                if (formatId == ImGearFormats.UNKNOWN)
                {
                    dec = new IGDetectData();

                    // Detection uses a second wrapper over the same stream, and its disposal comes
                    // before counting. The counting wrapper then reads from wherever detection
                    // left the stream's position.
                    using (EndianStream dsDetect = EndianStream.WrapStream(stream))
                    {
                        ff = (IImageCodec)DetectFormat(dsDetect, options, ref dec);
                    }
                }
                else
                {
                    ImGearFileFilters formats = (null != options) && (null != options.Filters) ? options.Filters : _filters;
                    ff = (IImageCodec)formats.Get(formatId);
                }

                numPages = ff.GetPageCount(dstream);
            }
            return numPages;
        }

        /// <summary>
        /// Builds a list of available saving formats combinations.
        /// </summary>
        /// <param name="alist">List that will be filled with the items</param>
        private static void BuildSavingFormatsCollection(System.Collections.Generic.List<ImGearSavingFormats> alist)
        {
            // This enumerates every declared value of ImGearSavingFormats, including UNKNOWN, in
            // declaration order.
            foreach (ImGearSavingFormats sf in Enum.GetValues(typeof(ImGearSavingFormats)))
            {
                alist.Add(sf);
            }
        }

        /// <summary>
        /// Converts a compression to a string for the file prints and dialogs.
        /// </summary>
        /// <param name="compression">Compresion to convert</param>
        /// <returns>String that can be placed in the save file name.</returns>
        private static string TypeAndCompressionToString(ImGearCompressions compression)
        {
            switch (compression)
            {
                case ImGearCompressions.AUTO:
                    return "Unknown";
                case ImGearCompressions.ASCII:
                    return "ASCII";
                case ImGearCompressions.CCITT_G3:
                    return "G3";
                case ImGearCompressions.CCITT_G32D:
                    return "G32D";
                case ImGearCompressions.CCITT_G4:
                    return "G4";
                case ImGearCompressions.DEFLATE:
                    return "Deflate";
                case ImGearCompressions.HUFFMAN:
                    return "Huffman";
                case ImGearCompressions.JPEG:
                    return "JPEG";
                case ImGearCompressions.JPEG2K:
                    return "JPEG2K";
                case ImGearCompressions.LZW:
                    return "LZW";
                case ImGearCompressions.NONE:
                    return "Uncompressed";
                case ImGearCompressions.PACKED_BITS:
                    return "PackBits";
                case ImGearCompressions.RAW:
                    return "Raw";
                case ImGearCompressions.RLE:
                    return "RLE";
                case ImGearCompressions.IBM_MMR:
                    return "IBM MMR";
                default:
                    // An unrecognized compression throws; the empty string below is never
                    // returned.
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "Compression value not recognized.", (int)compression);
                    break;
            }

            // just to make the compiler happy, will not be executed in normal conditions
            return "";
        }

        /// <summary>
        /// Returns a text dstring that can be placed in the 'Save as' dialog file filter of the FileSave or FileSaveAs menu command.
        /// </summary>
        /// <param name="saveFormat">The saving format.</param>
        /// <returns>The text for the 'Save as' file dialog box that will produce the described saving format.</returns>
        public static string GetSavingFilter(ImGearSavingFormats saveFormat)
        {
            return GetSavingFilter(saveFormat, null);
        }

        /// <summary>
        /// Returns a text dstring that can be placed in the 'Save as' dialog file filter of the FileSave or FileSaveAs menu command.
        /// </summary>
        /// <param name="saveFormat">The saving format.</param>
        /// <param name="options">Save options that can conatin formats collection (omit it to use default)</param>
        /// <returns>The text for the 'Save as' file dialog box that will produce the described saving format.</returns>
        public static string GetSavingFilter(ImGearSavingFormats saveFormat, ImGearSaveOptions options)
        {
            ImGearFormats format;
            ImGearCompressions compression;
            StringToFormatAndCompression(saveFormat, out format, out compression);
            // This runs before the UNKNOWN check, so every compression value, even for UNKNOWN,
            // must be one the switch recognizes or this throws.
            string compressionString = TypeAndCompressionToString(compression);

            string result;
            if (saveFormat == ImGearSavingFormats.UNKNOWN)
            {
                // This uses the Windows file-dialog filter syntax "description|pattern".
                result = "All Files (*.*)|*.*";
            }
            else
            {
                ImGearFileFilters formats = (null != options) && (null != options.Filters) ? options.Filters : _filters;
                IImageCodec filter = (IImageCodec)formats.Get(format);
                // The result looks like "FullName Compression (ext)|ext"; the compression word is
                // omitted for AUTO.
                result = filter.FullName + " ";
                if (compression != ImGearCompressions.AUTO)
                {
                    result += compressionString + " ";
                }
                result += "(" + filter.DefaultExtension + ")";
                result += "|" + filter.DefaultExtension;
            }

            return result;
        }

        /// <summary>
        /// Gets a list of the available saving formats for the specified page. 
        /// </summary>
        /// <param name="page">The page for which it is tried to find saving formats.</param>
        /// <returns>An array containing all the saving formats for this page.</returns>
        public static ImGearSavingFormats[] GetSavingFormats(ImGearPage page)
        {
            return GetSavingFormats(page, ImGearRasterConversionModes.ANY);
        }

        /// <summary>
        /// Gets a list of the available saving formats for the specified page. 
        /// </summary>
        /// <param name="page">The page for which it is tried to find saving formats.</param>
        /// <param name="rasterConversionModes">Flags determining restrictions that should be applied to the formats available.</param>
        /// <returns>An array containing all the saving formats for this page.</returns>
        public static ImGearSavingFormats[] GetSavingFormats(ImGearPage page, ImGearRasterConversionModes rasterConversionModes)
        {
            return GetSavingFormats(page, rasterConversionModes, null);
        }

        /// <summary>
        /// Gets a list of the available saving formats for the specified page. 
        /// </summary>
        /// <param name="page">The page for which it is tried to find saving formats.</param>
        /// <param name="rasterConversionModes">Flags determining restrictions that should be applied to the formats available.</param>
        /// <param name="options">Save options that can conatin formats collection (omit it to use default)</param>
        /// <returns>An array containing all the saving formats for this page.</returns>
        public static ImGearSavingFormats[] GetSavingFormats(ImGearPage page, ImGearRasterConversionModes rasterConversionModes, ImGearSaveOptions options)
        {
            // Raster filters are tested against a raster conversion of the page, while other
            // filters are tested against the original page.
            ImGearPage rasterPage = RasterFormatBase.ToRasterPage(page);

            System.Collections.Generic.List<ImGearSavingFormats> list = new System.Collections.Generic.List<ImGearSavingFormats>(128);
            System.Collections.Generic.List<ImGearSavingFormats> fulllist = new System.Collections.Generic.List<ImGearSavingFormats>(128);
            BuildSavingFormatsCollection(fulllist);

            // A supplied options object is modified here: its ConversionMode is overwritten by
            // this call.
            ImGearSaveOptions opts = options != null ? options : new ImGearSaveOptions();
            opts.ConversionMode = rasterConversionModes;

            foreach (ImGearSavingFormats sf in fulllist)
            {
                // UNKNOWN, meaning choose by extension, is offered only when no raster conversion
                // is allowed.
                if (sf == ImGearSavingFormats.UNKNOWN && rasterConversionModes == ImGearRasterConversionModes.NONE)
                {
                    list.Add(sf);
                    continue;
                }

                ImGearFormats format;
                ImGearCompressions compression;
                StringToFormatAndCompression(sf, out format, out compression);

                IImageCodec filter = null;
                ImGearFileFilters formats = (null != opts) && (null != opts.Filters) ? opts.Filters : _filters;
                // The first filter with a matching ID is used; formats with no filter in the set
                // are dropped.
                foreach (IImageCodec ff in formats)
                {
                    if (ff.ID == format)
                    {
                        filter = ff;
                        break;
                    }
                }
                if (filter != null)
                {
                    if (filter.CanWrite(filter is RasterFormatBase ? rasterPage : page, compression,
                        opts))
                    {
                        list.Add(sf);
                    }
                }
            }

            return list.ToArray();
        }

        /// <summary>
        /// Checks if the filter is Camera RAW format filter that can open any supported camera RAW image.
        /// </summary>
        /// <param name="format">Filter to check.</param>
        /// <returns>True if the format is a raster format filter reporting a camera RAW format, false otherwise.</returns>
        public static bool IsCameraRawFormat(IImGearFormat format)
        {
            return (format is RasterFormatBase) && ((format as RasterFormatBase).IsCameraRawFormat());
        }

        internal static bool IsCameraRaw(ImGearFormats format)
        {
            IImGearFormat filter = Filters.Get(format);

            return IsCameraRawFormat(filter);
        }

        internal static ImGearFileFilters DefaultFilters
        {
            get { return _defaultFilters; }
        }

        #endregion
    }
}
