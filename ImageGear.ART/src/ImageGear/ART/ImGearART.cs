/*
 * Saves and loads annotation pages in three forms: binary ART data through ArtPageCodec, XML text
 * through XmlSerializer, and image page metadata. It can also burn annotations into a raster copy
 * of a page. SavePage and LoadPage on streams pick the binary or XML path. The XML path works in
 * two passes: FindPageLines or FindXmlPageSpan scan the document with XmlTextReader to get line
 * and column positions of ARTPage elements, then the same stream is read again line by line and
 * the text is cut and joined as strings. Most helpers restore the stream position they started
 * from, so the line counts of both passes begin at the same place. The static flags DisablePPM and
 * IsLegacyFontScalingEnabled are shared by every caller in the process.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Drawing;
using System.Xml;
using System.Xml.Serialization;

using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Display;
using ImageGear.ART;
using ImageGear.ART.XML;

using ArtRendering;
using App.Metadata;

namespace ImageGear.ART
{
    #region ImGearART
    /// <summary>
    /// Every member used from outside is static. The only constructor is internal and runs the
    /// license check.
    /// </summary>
    public class ImGearART
    {
        #region Data

        internal const string Art30DataTag = "ART30Data";
        internal const string Art30CountTag = "ART30Count";
        /// <summary>
        /// The XML scanners count start elements with this name as pages, numbered from 0 in
        /// document order.
        /// </summary>
        internal const string ArtPageTag = "ARTPage";
        internal const string ArtDocumentTag = "ARTDocument";
        /// <summary>
        /// LoadTextPage puts this declaration and ArtDocumentOpenTag before a page fragment cut
        /// from a document, and ArtDocumentCloseTag after it, so the fragment parses as a one-page
        /// document.
        /// </summary>
        internal const string XmlDeclaration = "<?xml version=\"1.0\"?>\n";

        internal const string
            ArtDocumentOpenTag =
                "<ARTDocument xmlns:xsd=\"http://www.w3.org/2001/XMLSchema\" xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" xmlns=\"http://tempuri.org/ARTXMLStorage.xsd\">\n";

        internal const string ArtDocumentCloseTag = "</ARTDocument>";

        /// <summary>
        /// Static, so one value applies to all documents and threads in the process.
        /// </summary>
        private static bool m_disablePPM = false;
        /// <summary>
        /// Enables and disables pixel perfect measurement (ppm) settings.
        /// </summary>
        /// <remarks>
        /// This must be set before loading and unloading any documents.
        /// </remarks>
        public static bool DisablePPM
        {
            set
            {
                m_disablePPM = value;
            }
            get
            {
                return m_disablePPM;
            }
        }

        /// <summary>
        /// Represents legacy font scaling mode.
        /// </summary>
        /// <remarks>
        /// <para>
        /// In legacy font scaling mode, text is scaled with calculations based on LOBOLEPALETTE.
        /// </para>
        /// <para>
        /// In non-legacy mode (the default), text is scaled directly with ScaleX and ScaleY.
        /// </para>
        /// </remarks>
        [Obsolete("Use IsLegacyFontScalingEnabled to enable legacy font scaling mode.")]
        public static bool LegacyMode = false;
        /// <summary>
        /// Backs IsLegacyFontScalingEnabled. It is separate from the obsolete LegacyMode field, so
        /// setting one leaves the other unchanged.
        /// </summary>
        private static bool m_fontScalingEnabled = false;
        /// <summary>
        /// Use legacy font scaling for text.
        /// </summary>
        /// <remarks>
        /// <para>
        /// When this option is enabled, text size is determined with LOBOLEPALETTE (the legacy mode).
        /// </para>
        /// <para>
        /// When this option is not enabled, text size is determined with ScaleX and ScaleY values.
        /// </para>
        /// </remarks>
        public static bool IsLegacyFontScalingEnabled
        {
            get
            {
                return m_fontScalingEnabled;
            }
            set
            {
                m_fontScalingEnabled = value;
            }
        }

        #endregion Data

        #region Internal Methods

        /// <summary>
        /// Creates an empty parameter value.
        /// </summary>
        /// <param name="p">Control parameters.</param>
        /// <returns>New parameter value.</returns>
        internal static NumericValue CreateControlParams(ImGearARTControlParams p)
        {
            // Each call returns a new default-constructed value, so no two callers share one.
            NumericValue drawingParams = new NumericValue();

            return drawingParams;
        }

        /// <summary>
        /// Converts a font size to a logical height.
        /// </summary>
        /// <param name="deviceName">font face name.</param>
        /// <param name="height">font size.</param>
        /// <param name="n">document resolution.</param>
        /// <returns>Result height.</returns>
        internal static float FontToLogicalSize(string deviceName, float height, float n)
        {
            // The font is built with the given size in world units, and ToLogFont fills logFont
            // with its GDI logical height. The result scales that height by n over PointsPerInch,
            // so doubling n doubles the result, and the sign of lfHeight carries through.
            Font f = new Font(deviceName, height, GraphicsUnit.World);
            LogFontData logFont = new LogFontData();
            f.ToLogFont(logFont);
            return n * logFont.lfHeight / IdentityCoordinateConverter.PointsPerInch;
        }

        /// <summary>
        /// Converts a logical height to a font size.
        /// </summary>
        /// <param name="deviceName">font face name.</param>
        /// <param name="height">logical height.</param>
        /// <param name="n">document resolution.</param>
        /// <returns>Result size.</returns>
        internal static float LogicalToFontSize(string deviceName, float height, float n)
        {
            LogFontData logFont = new LogFontData();
            // The logical height is truncated toward zero before the font is built, so 12.9 is
            // used as 12.
            logFont.lfHeight = (int)height;
            logFont.lfFaceName = deviceName;
            Font f = System.Drawing.Font.FromLogFont(logFont);
            // This is the inverse of FontToLogicalSize: the font size times PointsPerInch, divided
            // by n. Under float rules, an n of zero gives infinity or NaN rather than an
            // exception.
            return IdentityCoordinateConverter.PointsPerInch * f.Size / n;
        }

        #endregion Internal Methods

        #region Public Methods

       /// <summary>
       /// Dispatches on the save type. LEGACY and WANG both go to the binary writer, and XML goes
       /// to the text splicer. Any other value writes nothing.
       /// </summary>
       public static void SavePage(ImGearARTPage artPage, System.IO.Stream stream, int pageNumber, ImGearSavingModes saveMode, ImGearARTSaveType type)
        {
            switch (type)
            {
                case ImGearARTSaveType.LEGACY:
                case ImGearARTSaveType.WANG:
                
                    // The flag is true only for WANG, so LEGACY uses the same binary writer
                    // without the Wang style.
                    WriteBinaryPage(artPage, stream, pageNumber, saveMode, ImGearARTSaveType.WANG == type);
                    break;
                case ImGearARTSaveType.XML:
                    WriteXmlPage(artPage, stream, saveMode, pageNumber);
                    break;
            }
        }

        /// <summary>
        /// If the stream is not recognised as binary ART data, it is handled as XML text.
        /// </summary>
        public static ImGearARTPage LoadPage(System.IO.Stream stream, int pageNumber)
        {
            if (ArtPageCodec.IsArtStream(stream))
            {
                return ReadBinaryPage(stream, pageNumber);
            }
            else
            {
                return LoadTextPage(stream, pageNumber);
            }
        }

        /// <summary>
        /// Saves marked page into specified stream.
        /// </summary>
        /// <param name="artPage">ART page to save.</param>
        /// <param name="stream">Stream to save ART page to.</param>
        /// <param name="pageNumber">Page number (index).</param>
        /// <param name="saveMode">Saving mode.</param>
        /// <param name="wangSave">Indicates whether wang should be saved legacy binary wang style.</param>
        internal static void WriteBinaryPage(ImGearARTPage artPage, System.IO.Stream stream, int pageNumber, ImGearSavingModes saveMode,
            bool wangSave)
        {
            // This is where the ART data starts. The page count header is rewritten here at the
            // end, and OVERWRITE writes the new page from here.
            long streamInitialPos = stream.Position;

            // A null table is handled like a stream with no pages. REPLACE and INSERT then fall
            // through to APPEND, which writes the page at the start with a count of 1.
            ArtPageCodec.PageOffsetTable indexTable = ArtPageCodec.BuildPageTable(stream);

            // pageBefore is the number of existing pages kept ahead of the new page. pageCount is
            // the index of the first existing page copied after it, and pageAfter is how many
            // pages are copied. A value of -1 means none.
            int startIndex = 0;
            int pageBefore = -1;
            int pageCount = 0;
            int pageAfter = -1;


            switch (saveMode)
            {
                case ImGearSavingModes.OVERWRITE:
                    pageBefore = -1;
                    pageAfter = -1;
                    break;

                // Example: with 5 pages, replacing page 2 gives pageBefore 2, pageCount 3 and
                // pageAfter 2. Pages 0 and 1 stay, pages 3 and 4 follow the new page, and the old
                // page 2 is dropped.
                case ImGearSavingModes.REPLACE:
                    if ((indexTable != null) && (pageNumber < indexTable.PageCount))
                    {
                        startIndex = 0;
                        pageBefore = pageNumber - startIndex;
                        pageCount = pageBefore + 1;
                        pageAfter = indexTable.PageCount - pageCount;
                        break;
                    }
                    // REPLACE becomes an append when there is no table or pageNumber is past the
                    // last page.
                    goto case ImGearSavingModes.APPEND;

                // Example: with 5 pages, inserting at 2 gives pageBefore 2, pageCount 2 and
                // pageAfter 3. Pages 2 to 4 are copied after the new page, giving 6 pages.
                case ImGearSavingModes.INSERT:
                    if ((indexTable != null) && (pageNumber < indexTable.PageCount))
                    {
                        startIndex = 0;
                        pageBefore = pageNumber - startIndex;
                        pageCount = pageBefore;
                        pageAfter = indexTable.PageCount - pageCount;
                        break;
                    }
                    goto case ImGearSavingModes.APPEND;

                // Example: with 5 pages, pageBefore and pageCount are 5 and pageAfter is -1. The
                // new page is written after page 4, and no page is copied.
                case ImGearSavingModes.APPEND:
                    int totalCount = 0;

                    if (indexTable != null)
                    {
                        totalCount = indexTable.PageCount;
                    }

                    startIndex = 0;
                    pageBefore = totalCount - startIndex;
                    pageCount = pageBefore;
                    pageAfter = -1;
                    break;
            }

            ArtPageCodec artSave = new ArtPageCodec();
            // The new page is built in memory and the trailing pages are added to the same buffer
            // before anything is written. Writing straight into the stream would overwrite pages
            // that still have to be read.
            System.IO.MemoryStream memStream = new MemoryStream();

            artSave.SavePage(artPage, memStream, 0, saveMode, wangSave);

            int pageCountToSave = 1;

            for (int pageIndex = 0; pageIndex < pageAfter; pageIndex++)
            {
                int indexOut = pageCount + pageIndex;
                // Offsets are used directly as stream positions to read each trailing page.
                int pageInitialPos = indexTable.Offsets[indexOut];
                int pageLength = indexTable.Sizes[indexOut];

                byte[] buffer = new byte[pageLength];

                stream.Position = pageInitialPos;
                stream.Read(buffer, 0, buffer.Length);
                memStream.Write(buffer, 0, buffer.Length);

                pageCountToSave++;
            }

            int artCount = 0;

            stream.Position = streamInitialPos;

            // Writing starts just past the end of the last kept page, where its offset plus its
            // size ends. When pageBefore is 0 or -1, writing starts at streamInitialPos.
            if (pageBefore > 0)
            {
                int indexOut = startIndex + pageBefore - 1;
                int pageBeforeDataEnd = indexTable.Offsets[indexOut] + indexTable.Sizes[indexOut];
                stream.Position = pageBeforeDataEnd;

                artCount += pageBefore;
            }

            int bufferSaveSize = 4096;
            byte[] bufferSave = new byte[bufferSaveSize];
            // Only writes have moved memStream, so its position equals the number of bytes to
            // copy.
            long memStreamLength = memStream.Position;
            memStream.Position = 0;

            // The buffer is copied into the stream in chunks of up to 4096 bytes.
            while (memStreamLength > 0)
            {
                int bytesRead = memStream.Read(bufferSave, 0, bufferSave.Length);
                stream.Write(bufferSave, 0, bytesRead);
                memStreamLength -= bytesRead;
            }

            // The new count is the kept pages plus the pages in the buffer. Replacing page 2 of 5
            // gives 2 + 3 = 5.
            artCount += pageCountToSave;
            long finalPos = stream.Position;

            // The count header at the start of the data is updated. The position then goes back to
            // the end of the written data, so the caller continues after it.
            stream.Position = streamInitialPos;
            ArtPageCodec.SetPageCount(stream, artCount);
            stream.Position = finalPos;
        }

        /// <summary>
        /// Loads ART page from specified stream.
        /// </summary>
        /// <param name="stream">Stream to load ART page from.</param>
        /// <param name="pageNumber">Page number (index) to load.</param>
        /// <returns>Loaded ART page.</returns>
        internal static ImGearARTPage ReadBinaryPage(System.IO.Stream stream, int pageNumber)
        {
            ArtPageCodec loader = new ArtPageCodec();
            ImGearARTPage artPage = new ImGearARTPage();
            // The codec fills the new page from the stream with the page at pageNumber.
            loader.LoadPages(artPage, stream, pageNumber);

            return artPage;
        }

        /// <summary>
        /// Saves specified ART mark into specified output stream.
        /// </summary>
        /// <param name="artMark">ART mark to save.</param>
        /// <param name="stream">Stream to save mark into.</param>
        internal static void SaveMarkXml(ImGearARTMark artMark, System.IO.Stream stream)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(ImGearARTMarkObjectXML));
            ImGearARTMarkObjectXML xmlMark = ArtXmlConverter.MarkObjectXmlFromMark(artMark);
            // The mark is converted to its XML object first, then written with the standard
            // serializer.
            serializer.Serialize(stream, xmlMark);
        }

        /// <summary>
        /// Loads mark from specified input stream.
        /// </summary>
        /// <param name="stream">Stream to load mark from.</param>
        /// <returns>Loaded mark.</returns>
        internal static ImGearARTMark LoadMarkXml(System.IO.Stream stream)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(ImGearARTMarkObjectXML));
            // Exceptions from Deserialize reach the caller. Only the mark part of the converted
            // entry is returned.
            ImGearARTMarkObjectXML xmlMark = (ImGearARTMarkObjectXML)serializer.Deserialize(stream);
            MarkEntry artmarkObject = ArtXmlConverter.MarkEntryFromXml(xmlMark);
            return artmarkObject.mark;
        }

        /// <summary>
        /// Saves specified ART page into specified output stream.
        /// </summary>
        /// <param name="artPage">ART page to save.</param>
        /// <param name="stream">Stream to save ART page to.</param>
        internal static void SaveDocumentXml(ImGearARTPage artPage, System.IO.Stream stream)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(ImGearARTDocumentXML));
            ImGearARTDocumentXML xmlDocument = ArtXmlConverter.DocumentXmlFromPage(artPage);
            // Written with the document wrapper as root, unlike SavePageXml, which writes a bare
            // page.
            serializer.Serialize(stream, xmlDocument);
        }

        /// <summary>
        /// Finds line and column positions in an XML document. Header holds the first page's start
        /// and the second page's start. Trailer holds the start and end of page pageNumber. Body
        /// holds the last page's start and the closing root tag. Lines and columns are 1-based from
        /// IXmlLineInfo. Offset and Index mark a start, and Size and Level mark an end. Any
        /// exception makes the whole result null. The stream position is always restored.
        /// </summary>
        internal static BlockLocationSet FindPageLines(Stream stream, int pageNumber)
        {
            BlockLocationSet filePos = new BlockLocationSet();
            long streamInitialPos = stream.Position;
            int trimLevel = 0;

            try
            {
                XmlTextReader xml = new XmlTextReader(stream);
                // With no resolver, the reader does not fetch external DTDs or entities.
                xml.XmlResolver = null;
                IXmlLineInfo xmlLineInfo = xml;

                BlockLocation mark = new BlockLocation();

                while (xml.Read())
                {
                    if (xml.NodeType == XmlNodeType.Element)
                    {
                        // Skip passes over the whole page element, so its content is not scanned
                        // and trimLevel counts one per page.
                        if (xml.Name == ArtPageTag)
                        {
                            if (filePos.Header == null)
                            {
                                filePos.Header = new BlockLocation();
                                filePos.Header.Offset = xmlLineInfo.LineNumber;
                                // For a start element, LinePosition points at the element name, so
                                // minus one is the column of its opening angle bracket.
                                filePos.Header.Index = xmlLineInfo.LinePosition - 1;
                            }

                            if (trimLevel == 1)
                            {
                                // The second page's start, with the column taken back two places,
                                // ends the Header span.
                                filePos.Header.Size = xmlLineInfo.LineNumber;
                                filePos.Header.Level = xmlLineInfo.LinePosition - 2;
                            }

                            // The start of the target page.
                            if (trimLevel == pageNumber)
                            {
                                filePos.Trailer = new BlockLocation();
                                filePos.Trailer.Offset = xmlLineInfo.LineNumber;
                                filePos.Trailer.Index = xmlLineInfo.LinePosition - 1;
                            }

                            // The start of the page after the target ends the target's span.
                            if (trimLevel == (pageNumber + 1))
                            {
                                filePos.Trailer.Size = xmlLineInfo.LineNumber;
                                filePos.Trailer.Level = xmlLineInfo.LinePosition - 1;
                            }

                            // Overwritten for each page, so after the loop mark holds the start of
                            // the last page.
                            mark.Offset = xmlLineInfo.LineNumber;
                            mark.Index = xmlLineInfo.LinePosition;

                            xml.Skip();

                            trimLevel++;
                        }
                    }
                    else if (xml.NodeType == XmlNodeType.EndElement)
                    {
                        // For an end tag, LinePosition points past the "</", so minus two is the
                        // column of its angle bracket. An appended page goes in there.
                        if (xml.Name == ArtDocumentTag)
                        {
                            if (mark != null)
                            {
                                mark.Size = xmlLineInfo.LineNumber;
                                mark.Level = xmlLineInfo.LinePosition - 2;
                            }

                            if ((filePos.Trailer != null) && (filePos.Trailer.Size == 0))
                            {
                                // The target was the last page, so its span ends at the closing
                                // root tag.
                                if (trimLevel == (pageNumber + 1))
                                {
                                    filePos.Trailer.Size = xmlLineInfo.LineNumber;
                                    filePos.Trailer.Level = xmlLineInfo.LinePosition - 2;
                                    break;
                                }
                            }

                            // Scanning stops at the closing root tag, and anything after it is
                            // ignored.
                            break;
                        }
                    }
                }

                if (mark != null)
                {
                    if (mark.Size == 0)
                    {
                        // When the closing root tag was never reached, Size stays 0 and Tag keeps
                        // the stream position where reading stopped.
                        mark.Tag = stream.Position;
                    }
                }

                filePos.Body = mark;
            }
            catch (System.Exception)
            {
                // WriteXmlPage treats a null result as no document it can splice into.
                filePos = null;
            }

            stream.Position = streamInitialPos;

            return filePos;
        }

        /// <summary>
        /// Rewrites an XML ART document as text. The document is cut at a line/column split point,
        /// the new page is put in, and the remainder is appended. If the stream holds no parsable
        /// document, the page is serialized as a new document at the current position. Any
        /// exception during the rewrite is passed on to the caller, and the stream may then be
        /// partly written.
        /// </summary>
        internal static void WriteXmlPage(ImGearARTPage artPage, System.IO.Stream stream, ImGearSavingModes saveMode, int pageNumber)
        {
            long streamInitialPos = stream.Position;

            // The scan restores the position, so the StreamReader below counts lines from the same
            // place as the XML line numbers.
            BlockLocationSet filePos = FindPageLines(stream, pageNumber);

            if (filePos != null)
            {
                try
                {
                    BlockLocation newDocInsert = new BlockLocation();
                    BlockLocation oldDocRemoveFrom = new BlockLocation();

                    // newDocInsert.Size and Level give the line and column where the old text
                    // stops and the new page goes in. oldDocRemoveFrom.Offset and Index give where
                    // the old text starts again.
                    switch (saveMode)
                    {
                        case ImGearSavingModes.OVERWRITE:
                            // Everything from the start position on is dropped, and a new one-page
                            // document is written.
                            stream.SetLength(streamInitialPos);
                            stream.Position = streamInitialPos;
                            XmlSerializer serializer = new XmlSerializer(typeof(ImGearARTDocumentXML));
                            ImGearARTDocumentXML xmlDocument = ArtXmlConverter.DocumentXmlFromPage(artPage);
                            serializer.Serialize(stream, xmlDocument);
                            return;
                        case ImGearSavingModes.REPLACE:
                            if (filePos.Trailer != null)
                            {
                                newDocInsert.Offset = 1;
                                newDocInsert.Index = 1;
                                newDocInsert.Size = filePos.Trailer.Offset;
                                newDocInsert.Level = filePos.Trailer.Index;

                                oldDocRemoveFrom.Offset = filePos.Trailer.Size;
                                oldDocRemoveFrom.Index = filePos.Trailer.Level;
                                break;
                            }
                            goto case ImGearSavingModes.APPEND;
                        case ImGearSavingModes.INSERT:
                            // The old text starts again at the same point it stops, so the new
                            // page lands before the target and the target is kept.
                            if (filePos.Trailer != null)
                            {
                                newDocInsert.Offset = 1;
                                newDocInsert.Index = 1;
                                newDocInsert.Size = filePos.Trailer.Offset;
                                newDocInsert.Level = filePos.Trailer.Index;

                                oldDocRemoveFrom.Offset = filePos.Trailer.Offset;
                                oldDocRemoveFrom.Index = filePos.Trailer.Index;
                                break;
                            }

                            goto case ImGearSavingModes.APPEND;
                        case ImGearSavingModes.APPEND:
                            // The old text stops and starts again at the closing root tag, so the
                            // new page follows the last page.
                            newDocInsert.Offset = 1;
                            newDocInsert.Index = 1;
                            newDocInsert.Size = filePos.Body.Size;
                            newDocInsert.Level = filePos.Body.Level;

                            oldDocRemoveFrom.Offset = filePos.Body.Size;
                            oldDocRemoveFrom.Index = filePos.Body.Level;
                            break;
                    }

                    // Reads from the restored start position, in step with the scan's line
                    // numbers.
                    System.IO.StreamReader origin = new StreamReader(stream);

                    int lineCounter = 0;
                    string line = "";
                    string splitLine = "";
                    string modifiedDocument = "";

                    // Lines before the cut line are copied and joined with "\n", so CR LF endings
                    // become LF.
                    while ((line = origin.ReadLine()) != null)
                    {
                        lineCounter++;
                        if (lineCounter >= newDocInsert.Size)
                        {
                            splitLine = line;
                            // Keeps the first Level - 1 characters, which is everything before the
                            // angle bracket at column Level. Example: "  <ARTPage>" with Level 3
                            // keeps the two spaces.
                            line = line.Remove(newDocInsert.Level - 1, line.Length - (newDocInsert.Level - 1));
                            modifiedDocument += line;
                            break;
                        }
                        else
                        {
                            modifiedDocument += line + "\n";
                        }
                    }

                    MemoryStream memStream = new MemoryStream();
                    // The page is serialized alone into memory. Its first two lines, the
                    // declaration and the root start tag, are read and dropped.
                    SavePageXml(artPage, memStream);
                    memStream.Position = 0;
                    StreamReader modifiedReader = new StreamReader(memStream);

                    line = modifiedReader.ReadLine();
                    line = modifiedReader.ReadLine();

                    bool isEmpty = true;
                    string modifiedDocumentEnd = "";

                    if (line != null)
                    {
                        // A bare ARTPage open tag takes the place of the dropped root tag, and
                        // every line after it, including the closing tag, is copied.
                        modifiedDocumentEnd += "<ARTPage>\n";
                        while ((line = modifiedReader.ReadLine()) != null)
                        {
                            modifiedDocumentEnd += line + "\n";
                            isEmpty = false;
                        }
                    }

                    if (isEmpty)
                    {
                        // Nothing followed the root line, so the page is written as a self-closed
                        // element.
                        modifiedDocumentEnd = "<ARTPage />\n";
                    }

                    modifiedDocument += modifiedDocumentEnd;

                    // The point where the old text starts again lies on a later line. Lines up to
                    // it are skipped, and that line is kept from column Index on.
                    if (lineCounter < oldDocRemoveFrom.Offset)
                    {
                        while (lineCounter < oldDocRemoveFrom.Offset)
                        {
                            line = origin.ReadLine();

                            if (line == null)
                            {
                                break;
                            }

                            lineCounter++;
                        }

                        if (line != null)
                        {
                            // Drops the characters before the angle bracket at column Index.
                            splitLine = line.Remove(0, oldDocRemoveFrom.Index - 1);
                        }
                    }
                    else
                    {
                        // The old text starts again on the cut line itself. The part of that line
                        // from the cut column on is kept.
                        splitLine = splitLine.Remove(0, newDocInsert.Level - 1);
                    }


                    modifiedDocument += splitLine + "\n";

                    // All remaining lines are copied unchanged.
                    while ((line = origin.ReadLine()) != null)
                    {
                        lineCounter++;

                        modifiedDocument += line + "\n";
                    }

                    // The whole rebuilt text is turned into bytes and written from the start
                    // position over the old content.
                    byte[] buffer = NameDecoder.ToByteArray(modifiedDocument);
                    if (buffer != null)
                    {
                        stream.Position = streamInitialPos;
                        stream.Write(buffer, 0, buffer.Length);
                    }

                    // Truncating at the current position removes leftover bytes when the new text
                    // is shorter than the old.
                    stream.SetLength(stream.Position);
                }
                catch (System.Exception)
                {
                    throw;
                }
            }
            else
            {
                // No spliceable document was found. A new one-page document is written from the
                // start position, and the stream is not truncated.
                stream.Position = streamInitialPos;
                XmlSerializer serializer = new XmlSerializer(typeof(ImGearARTDocumentXML));
                ImGearARTDocumentXML xmlDocument = ArtXmlConverter.DocumentXmlFromPage(artPage);
                serializer.Serialize(stream, xmlDocument);
            }
        }

        /// <summary>
        /// Saves specified ART page into specified output stream.
        /// </summary>
        /// <param name="artPage">ART page to save.</param>
        /// <param name="stream">Stream to save ART page to.</param>
        internal static void SavePageXml(ImGearARTPage artPage, System.IO.Stream stream)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(ImGearARTPageXML));
            ImGearARTPageXML xmlPage = ArtXmlConverter.PageXmlFromPage(artPage);
            // Written with the page type as root. This is the form WriteXmlPage splices in and
            // LoadDocumentOrPage tries second.
            serializer.Serialize(stream, xmlPage);
        }

        /// <summary>
        /// Gets trim position.
        /// </summary>
        /// <param name="stream">Stream to get position in.</param>
        /// <param name="pageNumber">Page number.</param>
        /// <returns>Trim position info.</returns>
        internal static BlockLocation FindXmlPageSpan(System.IO.Stream stream, int pageNumber)
        {
            // Returns the start of page pageNumber and the start of the next page, or the closing
            // root tag if the target is last. It returns null if the target is not found or
            // parsing fails. The stream position is always restored.
            long streamInitialPos = stream.Position;
            BlockLocation filePosPair = null;

            int trimLevel = 0;

            try
            {
                XmlTextReader xml = new XmlTextReader(stream);
                xml.XmlResolver = null;
                IXmlLineInfo xmlLineInfo = (IXmlLineInfo)xml;

                while (xml.Read())
                {
                    if (xml.NodeType == XmlNodeType.Element)
                    {
                        if (xml.Name == ArtPageTag)
                        {
                            if (trimLevel == pageNumber)
                            {
                                filePosPair = new BlockLocation();
                                // The column is taken back one from the name to the page's opening
                                // angle bracket.
                                filePosPair.Offset = xmlLineInfo.LineNumber;
                                filePosPair.Index = xmlLineInfo.LinePosition - 1;
                            }
                            else if (trimLevel == (pageNumber + 1))
                            {
                                // filePosPair was set when the target page was seen on an earlier
                                // pass, so the next page's start ends the span here.
                                filePosPair.Size = xmlLineInfo.LineNumber;
                                filePosPair.Level = xmlLineInfo.LinePosition - 1;
                                break;
                            }

                            xml.Skip();
                            trimLevel++;
                        }
                    }
                    else if (xml.NodeType == XmlNodeType.EndElement)
                    {
                        if ((xml.Name == ArtDocumentTag) && (filePosPair != null))
                        {
                            // The target is the last page, so its span ends at the angle bracket
                            // of the closing root tag.
                            filePosPair.Size = xmlLineInfo.LineNumber;
                            filePosPair.Level = xmlLineInfo.LinePosition - 2;
                            break;
                        }
                    }
                }

                if ((filePosPair != null) && (filePosPair.Size == 0))
                {
                    // No end was found. Size stays 0, which tells LoadTextPage to read to the end,
                    // and Tag keeps where reading stopped.
                    filePosPair.Tag = stream.Position;
                }
            }
            catch (System.Exception)
            {
                filePosPair = null;
            }

            stream.Position = streamInitialPos;

            return filePosPair;
        }

        /// <summary>
        /// Loads ART page from specified stream.
        /// </summary>
        /// <param name="stream">Stream to load ART page from.</param>
        /// <param name="pageNumber">Page number (index) to load.</param>
        /// <returns>Loaded ART page.</returns>
        internal static ImGearARTPage LoadTextPage(System.IO.Stream stream, int pageNumber)
        {
            ImGearARTPage artPage = null;
            long streamInitialPos = stream.Position;

            // The scan restores the position, so the line count below starts where the XML line
            // numbers did.
            BlockLocation filePosPair = FindXmlPageSpan(stream, pageNumber);
            if (filePosPair != null)
            {
                StreamReader origin = new StreamReader(stream);

                int lineCounter = 0;
                string line = "";
                // Moves forward to the 1-based line where the target page starts.
                while ((line = origin.ReadLine()) != null)
                {
                    lineCounter++;
                    if (lineCounter >= filePosPair.Offset)
                    {
                        break;
                    }
                }

                string modifiedDocument = "";
                if (line != null)
                {
                    // Drops the text before the page's angle bracket. Example: "  <ARTPage>" with
                    // Index 3 loses its two spaces. An Index of 0 removes nothing.
                    if (filePosPair.Index > 0)
                    {
                        line = line.Remove(0, filePosPair.Index - 1);
                    }

                    if (line.Length > 0)
                    {
                        modifiedDocument = line + "\n";
                    }

                    while ((line = origin.ReadLine()) != null)
                    {
                        lineCounter++;

                        // On the end line, only the text before column Level is kept. With Size 0,
                        // the lines run to the end of the stream.
                        if ((filePosPair.Size > 0) && (lineCounter >= filePosPair.Size))
                        {
                            line = line.Remove(filePosPair.Level - 1, line.Length - (filePosPair.Level - 1));
                            modifiedDocument += line;
                            break;
                        }

                        modifiedDocument += line + "\n";
                    }

                    // The fragment is wrapped as a one-page document.
                    modifiedDocument = XmlDeclaration + ArtDocumentOpenTag + modifiedDocument + ArtDocumentCloseTag;

                    byte[] buffer = NameDecoder.ToByteArray(modifiedDocument);

                    if (buffer != null)
                    {
                        // The buffer is opened read-only. Page 0 is requested because the wrapped
                        // document holds only this page.
                        MemoryStream page = new MemoryStream(buffer, false);
                        artPage = LoadDocumentOrPage(page, 0);
                    }
                }
            }

            // The caller's position is restored whether or not a page was found.
            stream.Position = streamInitialPos;

            return artPage;
        }

        /// <summary>
        /// Loads ART page from specified XML stream.
        /// </summary>
        /// <param name="stream">Stream to load page from.</param>
        /// <param name="pageNumber">Page number (index).</param>
        /// <returns>Loaded page.</returns>
        internal static ImGearARTPage LoadDocumentOrPage(System.IO.Stream stream, int pageNumber)
        {
            ImGearARTPage artPage = null;
            bool regularXML = false;

            long streamInitialPos = stream.Position;

            try
            {
                // First tries the stream as a whole document.
                XmlSerializer serializer = new XmlSerializer(typeof(ImGearARTDocumentXML));
                ImGearARTDocumentXML artDocument = (ImGearARTDocumentXML)serializer.Deserialize(stream);

                if ((artDocument != null) && (artDocument.ARTPage.Length > 0))
                {
                    int index = 0;

                    // A pageNumber past the last page falls back to the first page. Example: with
                    // 3 pages, pageNumber 7 loads page 0.
                    if (artDocument.ARTPage.Length > pageNumber)
                    {
                        index = pageNumber;
                    }

                    artPage = ArtXmlConverter.PageFromXml(artDocument.ARTPage[index]);
                }
            }
            catch (System.Exception)
            {
                // Any failure, including a null page array, leads to a second try as a bare page.
                regularXML = true;
            }

            // A document that parses but holds no pages returns null without the second try.
            if (regularXML)
            {
                try
                {
                    XmlSerializer serializer = new XmlSerializer(typeof(ImGearARTPageXML));

                    // The stream is rewound to where the first try began. If this parse also
                    // fails, null is returned.
                    stream.Position = streamInitialPos;
                    ImGearARTPageXML artPageXml = (ImGearARTPageXML)serializer.Deserialize(stream);

                    artPage = ArtXmlConverter.PageFromXml(artPageXml);
                }
                catch (System.Exception)
                {
                }
            }

            return artPage;
        }

        /// <summary>
        /// Loads ART page from specified XML stream.
        /// </summary>
        /// <param name="stream">Stream to load page from.</param>
        /// <param name="pageNumber">Page number (index).</param>
        /// <returns>Loaded page.</returns>
        internal static ImGearARTPage LoadPageXml(System.IO.Stream stream, int pageNumber)
        {
            ImGearARTPage artPage = null;

            XmlSerializer serializer = new XmlSerializer(typeof(ImGearARTPageXML));

            // There is no catch here, so parse errors reach the caller.
            ImGearARTPageXML artPageXML = (ImGearARTPageXML)serializer.Deserialize(stream);

            artPage = ArtXmlConverter.PageFromXml(artPageXML);

            return artPage;
        }

        /// <summary>
        /// Saves page into specified metadata structure.
        /// </summary>
        /// <param name="artPage">ART page to save.</param>
        /// <param name="page">ImageGear page to save into.</param>
        public static void SavePage(ImGearARTPage artPage, ImGearPage page)
        {
            ImGearMetadataFormats distinctID = ImGearMetadataFormats.UNKNOWN;
            object metadataValue = null;
            int metadataKey = 0;

            // For raster pages, the binary ART data is stored in the page's metadata tree.
            if (page is ImGearRasterPage)
            {
                EndianStream streamIn = EndianStream.CreateTempStream();

                ArtPageCodec artSave = new ArtPageCodec();
                // Headers and marks are written to a temporary stream.
                artSave.WriteHeadersAndMarks(artPage, streamIn, null, false);

                streamIn.Seek(0, IGSeekOrigin.END);
                // Seeking to the end gives the length. It is cast to int, so the data must fit in
                // an int.
                int streamInLength = (int)(streamIn.Position);
                streamIn.Seek(0, IGSeekOrigin.BEGIN);
                byte[] art30Data = streamIn.ReadBytes(streamInLength);

                distinctID = ImGearMetadataFormats.TIF;
                metadataValue = art30Data;
                // The same key that LoadPage looks up.
                metadataKey = 32932;

                ImGearMetadataNode meta = page.Metadata.Child;
                //making sure metadata has been extracted from raster file
                if (meta != null && meta is ImGearMetadataTree)
                {
                    ImGearMetadataTree mtree = (ImGearMetadataTree)meta;
                    //removing previous node of the tag
                    mtree.Children.Remove(32932);

                    // The old entry under this key was removed first, so the tree holds one entry
                    // for it.
                    ImGearMetadataLeaf mleaf = new ImGearMetadataLeaf(distinctID, metadataKey,
                        metadataValue, ImGearNativeDataTypes.UINT8, false);
                    //adding new leaf
                    mtree.Children.Add(mleaf);
                }

#pragma warning disable 0618
                // The page's tag also gets the XML form of the annotations.
                page.tag = ArtXmlConverter.PageXmlFromPage(artPage);
#pragma warning restore 0618
            }
            else if (page is ImGearVectorPage)
            {
                ((ImGearVectorPage)page).RestoreState(ArtXmlConverter.PageXmlFromPage(artPage), ArtXmlConverter.BuildMarkTable(artPage));
            }
        }

        
        /// <summary>
        /// Loads ART page from the metadata of the specified page.
        /// </summary>
        /// <param name="page">ImageGear page to load from.</param>
        /// <returns>Loaded ART page.</returns>
        public static ImGearARTPage LoadPage(ImGearPage page)
        {
            ImGearARTPage artPage = null;
            // A result is only found when the first metadata child is a tree. Otherwise null is
            // returned.
            ImGearMetadataNode metadata = page.Metadata.Child;
            if (metadata != null && metadata is ImGearMetadataTree)
            {
                ImGearMetadataTree mtree = (ImGearMetadataTree)metadata;
                ImGearMetadataNode node = mtree.Children.LookUp(32932);
                if (node != null && node is ImGearMetadataLeaf)
                {
                    ImGearMetadataLeaf mleaf = (ImGearMetadataLeaf)node;
                    // The cast throws if Data holds anything other than a byte array.
                    byte[] artData = (byte[])mleaf.Data;
                    EndianStream streamOut = EndianStream.OpenBuffer(artData, 0, artData.Length, IGStreamAccess.READ);

                    ArtPageCodec loader = new ArtPageCodec();
                    artPage = new ImGearARTPage();

                    ImGearRasterPage rasterPage = null;
                    if (page is ImGearRasterPage)
                    {
                        // The raster page is passed to ReadBlocks. For other page types, null is
                        // passed.
                        rasterPage = (ImGearRasterPage)page;
                    }

                    loader.ReadBlocks(artPage, streamOut, (int)streamOut.Length, null, rasterPage);
                }
                else if (page is ImGearVectorPage)
                {
                    // Vector pages are only tried when no leaf exists under the key. Their saved
                    // state must be an XML page, or null is returned.
                    object data = ((ImGearVectorPage) page).SaveState();
                    if (data is ImGearARTPageXML)
                    {
                        artPage = ArtXmlConverter.PageFromXml((ImGearARTPageXML) data);
                    }
                }
            }
            return artPage;
        }


        /// <summary>
        /// Applies annotations to an image.
        /// </summary>
        /// <param name="page">ImageGear page to draw on.</param>
        /// <param name="artPage">Annotations to write.</param>
        /// <param name="burnOptions">Options to use while burning in.</param>
        /// <param name="groupIndexes">Indexes of annotations to burn in.</param>
        /// <returns>ImageGear page with annotations applied.</returns>
        public static ImGearPage BurnIn(ImGearPage page, ImGearARTPage artPage,
            ImGearARTBurnInOptions burnOptions, Int32[] groupIndexes)
        {
             // Prepare canvas bitmap
            int width = page.DIB.Width;
            int height = page.DIB.Height;
            // A 24-bit RGB canvas with the same pixel size as the page.
            Bitmap bmp = new Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format24bppRgb);

            // Get canvas Graphics
            Graphics gr = Graphics.FromImage(bmp);
            gr.Clear(Color.Black); // Fill the background for canvas with black

            // Display ImGearRasterPage to the canvas Graphics
            ImGearPageDisplay pageDisplay = new ImGearPageDisplay();
            pageDisplay.Page = page;
            pageDisplay.Layout.UseImageResolution = false;
            // The view's client rectangle is the whole bitmap and it never scrolls, so the page is
            // drawn to fill the canvas.
            IImGearScrollableView scrollableView = new FixedScrollView(width, height);
            pageDisplay.Draw(scrollableView, gr);

            // Prepare IGGraphics to draw on the canvas
            IGGraphics ig = new IGGraphics(gr, scrollableView);

            // Apply annotations to canvas Graphics
            artPage._byPassRender(page, bmp, scrollableView, pageDisplay, ig, burnOptions, groupIndexes);

            // Convert the annotated canvas to ImGearRasterPage
            ImGearRasterPage img = ImGearRasterPage.CreateFromImage(bmp);
            // The output page gets the source page's resolution.
            img.DIB.ImageResolution = page.DIB.ImageResolution;

            return img;
        }
        #endregion Public Methods

        #region License

        /// <summary>
        /// Checks if ART library is licensed.
        /// </summary>
        internal ImGearART()
        {
            //Check License
            CheckLicense();
        }

        internal static void CheckLicense()
        {
            // The feature limit is applied before the license check.
            ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.ART, 10);

            bool result = ImGearLicense.IsLicensed();
            // When the library is not licensed, ThrowError is called with NOT_LICENSED.
            if (!result)
                ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "ART is not licensed.");
        }
        #endregion License

        #region FixedScrollView

        /// <summary>
        /// A fixed view for off-screen drawing. Every scroll call does nothing, no scrollbar is
        /// reported as visible or enabled, and scrollbar dimensions are returned as a default size.
        /// </summary>
        private class FixedScrollView: IImGearScrollableView
        {
            public ImGearRectangle Bounds = new ImGearRectangle();

            public FixedScrollView(int nW, int nH)
            {
                // Bounds starts at the origin with the given width and height, and ClientRectangle
                // returns it.
                Bounds = new ImGearRectangle(0, 0, nW, nH);
            }

            public void GetScrollParams(ImGearScrollBarType sbType, ref ImGearScrollInfo SI)
            {
            }

            public void SetScrollParams(ImGearScrollBarType sbType, ImGearScrollInfo SI, bool bReadraw)
            {
            }

            public bool IsScrollBarVisible(ImGearScrollBarType sbType)
            {
                return false;
            }

            public void ShowScrollBar(ImGearScrollBarType sbType, bool bState)
            {
            }

            public void EnableScrollBar(ImGearScrollBarType sbType, bool bState)
            {
            }

            public bool IsScrollBarEnabled(ImGearScrollBarType sbType)
            {
                return false;
            }

            public ImGearSize GetScrollBarDimensions(ImGearScrollBarType sbType)
            {
                return new ImGearSize();
            }

            public ImGearRectangle ClientRectangle
            {
                get
                {
                    return Bounds;
                }
            }
        }

        #endregion FixedScrollView
    } // ImGearART()
    #endregion ImGearART
} // End of namespace ImageGear.ART
