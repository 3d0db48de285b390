/*
 * Wraps a core document object and exposes a PDF document's pages, layers, security settings, info
 * entries and metadata, delegating nearly every operation to that core. Metadata is held as a tree
 * that is parsed from the core when the document is built. WriteMetadata serializes the tree back
 * into the core before each save, and ReloadMetadata rebuilds it from the core afterwards. Saving
 * picks a target core from the save mode, so it is either the document's own core or a temporary
 * one, and writes it through the stream or by file name. PageOffset and DocumentPageCount mark the
 * window of core pages this instance owns, and Print, ExtractText, Clone and TrimToOwnPages shift
 * or copy pages through that window.
 */
using A;

using ImageGear.Core;

namespace ImageGear.Formats.PDF {
    public sealed class ImGearPDFDocument : ImGearDocument, System.ICloneable, System.IDisposable {
        /// <summary>
        /// Nearly every member delegates to this core. TrimToOwnPages can replace it, and Dispose
        /// sets it to null, after which any member that reads Core throws a NullReferenceException.
        /// </summary>
        private DBD m_Core;
        private bool m_Disposed;
        /// <summary>
        /// Added to caller page numbers in Print and ExtractText to turn them into core page
        /// numbers. The public constructors leave it at 0.
        /// </summary>
        private int m_PageOffset;
        /// <summary>
        /// The public constructors leave this at 0. The private constructor sets it from core.AH,
        /// and InsertPages adds one for each inserted page.
        /// </summary>
        private int m_PageCount;
        /// <summary>
        /// Set by SetInfo when the key equals YBD.B(1311). Once set, ApplyDefaultProducer no longer
        /// writes its default value.
        /// </summary>
        private bool m_ProducerSet;
        /// <summary>
        /// Static, so one registration is shared by every instance. RegisterAuthProc replaces it,
        /// and nothing in this class calls it.
        /// </summary>
        internal static ImGearAuthProc s_AuthProc;
        internal static object s_AuthData;
        public ImGearPDFDocument() {
            // Must be assigned before ReadCatalogMetadata, which reaches the core through GetRoot.
            m_Core = DBD.EE();
            m_Metadata = new ImGearMetadataHead(ImGearMetadataFormats.PDF);
            m_Metadata.Child = new ImGearMetadataTree(ImGearMetadataFormats.PDF, 13);
            ImGearMetadataNode metadata = ReadCatalogMetadata();
            if (metadata != null) {
                ((ImGearMetadataTree)m_Metadata.Child).Children.Add(metadata);
                // Only runs when catalog metadata was found. It calls E with the key YBD.B(1254)
                // and an empty string, then applies the default producer before calling C.
                FAD info = new FAD(this);
                info.E(YBD.B(1254), "");
                ApplyDefaultProducer();
                info.C();
            }
            // The page array gets a back-reference to this document through B. All three
            // constructors set it the same way.
            m_Pages = new ImGearPDFDocumentPageArray();
            m_Pages.B = this;
        }

        /// <summary>
        /// Unlike the public constructor, this one reads metadata only when flags include
        /// CN.ReadMetada. It never calls info.E and never applies the default producer.
        /// </summary>
        internal ImGearPDFDocument(DBD core, CN flags) {
            m_Core = core;
            m_Metadata = new ImGearMetadataHead(ImGearMetadataFormats.PDF);
            m_Metadata.Child = new ImGearMetadataTree(ImGearMetadataFormats.PDF, 13);
            if (flags.HasFlag(CN.ReadMetada)) {
                ImGearMetadataNode metadata = ReadCatalogMetadata();
                if (metadata != null) {
                    ((ImGearMetadataTree)m_Metadata.Child).Children.Add(metadata);
                    FAD info = new FAD(this);
                    info.C();
                }
            }
            m_Pages = new ImGearPDFDocumentPageArray();
            m_Pages.B = this;
        }
        /// <summary>
        /// Used by Clone with metadata and page slots prepared by the caller. The offset starts at
        /// 0 and the page count is taken from core.AH, so the instance owns every page of the new
        /// core.
        /// </summary>
        private ImGearPDFDocument(DBD core, ImGearMetadataHead metadata, ImGearPDFDocumentPageArray pages) {
            m_Core = core;
            m_Metadata = metadata;
            m_Pages = pages;
            m_Pages.B = this;
            m_PageOffset = 0;
            m_PageCount = core.AH;
        }

        internal DBD Core {
            get {
                return m_Core;
            }
        }
        internal int DocumentPageCount {
            get {
                return m_PageCount;
            }
            set {
                m_PageCount = value;
            }
        }
        internal int PageOffset {
            get {
                return m_PageOffset;
            }
            set {
                m_PageOffset = value;
            }
        }
        public override ImGearDocumentPageArray Pages {
            get {
                return m_Pages;
            }
        }
        public int LayerCount {
            get {
                return Core.VG;
            }
        }

        // Destructor. 
        ~ImGearPDFDocument() {
            // Passes false, so the page array and core are not disposed from the finalizer. Their
            // references are only cleared.
            Dispose(false);
        }

        public void Dispose() {
            Dispose(true);
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// m_Disposed makes repeated calls harmless. The page array is disposed before the core it
        /// refers to.
        /// </summary>
        private void Dispose(bool disposing) {
            if (!m_Disposed) {
                if (disposing) {
                    if (m_Pages != null) {
                        ((ImGearPDFDocumentPageArray)m_Pages).Dispose();
                    }
                    if (m_Core != null) {
                        m_Core.Dispose();
                    }
                }
                m_Pages = null;
                m_Core = null;
            }
            m_Disposed = true;
        }
        public ImGearPDFBasDict GetRoot() {
            return Core.RJ();
        }
        public ImGearPDFBookmark GetBookmark() {
            return Core.CI();
        }
        public ImGearPDFSecurityData GetSecurityData() {
            return Core.EI();
        }
        public ImGearPDFAtom GetNewCryptHandler() {
            return Core.GI();
        }
        public ImGearPDFSecurityData GetNewSecurityData() {
            return Core.II();
        }
        public ImGearPDFSecurityInfoFlags GetNewSecurityInfo() {
            return Core.KI();
        }
        public void SetNewCryptHandler(ImGearPDFAtom securityHandlerName) {
            // A null name is replaced with a default ImGearPDFAtom, so MI is never passed null.
            if (securityHandlerName != null) {
                Core.MI(securityHandlerName);
            } else {
                Core.MI(new ImGearPDFAtom());
            }
        }
        public void SetNewSecurityData(ImGearPDFSecurityData securityData) {
            Core.OI(securityData);
        }
        public ImGearPDFLayer GetLayer(int index) {
            return Core.QI(index);
        }
        public ImGearPDFLayer CreateLayer(string name) {
            return m_Core.SI(name);
        }
        public void RemoveLayer(ImGearPDFLayer layer) {
            m_Core.TI(layer);
        }
        public ImGearPDFDictionary CreateDictionary(ImGearPDFLayer[] layers, ImGearPDFOCMDVisPolicy visibilityPolicy) {
            return m_Core.UI(layers, visibilityPolicy);
        }
        public ImGearPDFPage CreateNewPage(int precedingIndex, ImGearPDFFixedRect mediaBox) {
            return new ImGearPDFPage(this, precedingIndex, mediaBox);
        }
        /// <summary>
        /// The FAD lookup D is tried first. Only when it returns false does the core's XI lookup
        /// supply the value, which overwrites the out result.
        /// </summary>
        public string GetInfo(string key) {
            FAD info = new FAD(this);
            string value = "";
            if (!info.D(key, out value)) {
                value = Core.XI(key);
            }
            return value;
        }
        public void SetInfo(string key, string value) {
            // Recording this key stops ApplyDefaultProducer from later overwriting a producer that
            // the caller supplied.
            if (key == YBD.B(1311)) {
                m_ProducerSet = true;
            }
            // The value is written both to the core (VI) and through FAD (E).
            Core.VI(key, value);
            FAD info = new FAD(this);
            info.E(key, value);
        }
        public void InsertPages(int precedingIndex, ImGearPDFDocument document, int startPage, int pageCount, ImGearPDFInsertFlags options) {
            // After the core call, the page array gets one null slot for each inserted page, to be
            // filled in later.
            Core.TJ(precedingIndex, document.Core, startPage, pageCount, (ushort)options);
            ImGearPDFDocumentPageArray pages = (ImGearPDFDocumentPageArray)Pages;
            // -2 means append after the current last page. With 5 pages, inserting 3 fills slots
            // 5, 6 and 7. With precedingIndex 1 the slots are 2, 3 and 4. A pageCount of 0 or less
            // adds no slots.
            int firstIndex = -2 == precedingIndex ? pages.Count : precedingIndex + 1;
            for (int index = 0; index < pageCount; index++) {
                pages.Q(firstIndex + index, null);
                DocumentPageCount += 1;
            }
        }
        /// <summary>
        /// Returns true when pageCount is -3, when the range is exactly 0 through Core.AH, or when
        /// pageCount is 0 or less. For example, with 10 core pages, start 2 and count 0 gives true,
        /// while start 2 and count 3 gives false.
        /// </summary>
        private bool IsWholeDocument(int pageCount, int startPage) {
            if (pageCount != -3) {
                if (startPage != 0 || pageCount != Core.AH) {
                    return pageCount <= 0;
                }
            }
            return true;
        }

        public void Save(System.IO.Stream stream, ImGearSavingFormats format, int startPageInStream, int startPage, int pageCount, ImGearSavingModes saveMode) {
            // Only this public overload checks CanWrite. Save(string, ...) calls SaveToStream
            // directly.
            if (!stream.CanWrite) {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_PARAMETER, YBD.B(3857), 0, 0);
            }
            SaveToStream(stream, format, startPageInStream, startPage, pageCount, saveMode);
        }
        private void SaveToStream(System.IO.Stream stream, ImGearSavingFormats format, int startPageInStream, int startPage, int pageCount, ImGearSavingModes saveMode) {
            ImGearLicense.E(true);
            bool streamOpen = true;
            // The using block disposes the writer on every exit path, including the exceptions
            // thrown further down.
            using (KF writer = KF.ZB(stream)) {
                // The four PDF filter parameters are looked up by name and cast directly. A value
                // of a different type throws an InvalidCastException.
                string pdfOpenParameter = (string)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(801)).Value;
                ImGearPDFSaveFlags saveFlags = (ImGearPDFSaveFlags)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(3920)).Value;
                int pdfSaveValue1 = (int)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(3939)).Value;
                int pdfSaveValue2 = (int)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName(YBD.B(3958)).Value;
                // These defaults stay in effect when the PS filter cannot be obtained.
                ImGearPSType psType = ImGearPSType.POSTSCRIPT;
                ImGearPSLevel psLevel = ImGearPSLevel.LEVEL_1;
                ImGearPDFTextEncoding psEncoding = ImGearPDFTextEncoding.NONE;
                int psOpenValue1 = 255;
                int psOpenValue2 = 255;
                string psOpenText = "";
                bool psOpenFlag = true;
                IImGearFormat psFilter = null;
                // A failure to get the PS filter is swallowed on purpose, which leaves psFilter
                // null so the defaults above are used.
                try {
                    psFilter = ImGearFileFormats.Filters.Get(ImGearFormats.PS);
                } catch (ImGearException) {
                }
                if (psFilter != null) {
                    psType = (ImGearPSType)psFilter.Parameters.GetByName(YBD.B(669)).Value;
                    psLevel = (ImGearPSLevel)psFilter.Parameters.GetByName(YBD.B(678)).Value;
                    psEncoding = (ImGearPDFTextEncoding)psFilter.Parameters.GetByName(YBD.B(519)).Value;
                    psOpenValue1 = (int)psFilter.Parameters.GetByName(YBD.B(700)).Value;
                    psOpenValue2 = (int)psFilter.Parameters.GetByName(YBD.B(711)).Value;
                    psOpenText = (string)psFilter.Parameters.GetByName(YBD.B(747)).Value;
                    psOpenFlag = (bool)psFilter.Parameters.GetByName(YBD.B(776)).Value;
                }
                DBD target = null;
                DBD tempDocument = null;
                // Stays KAD.B for OVERWRITE and for any mode outside the three handled below. It
                // is only passed on in the file-name branch.
                KAD saveKind = KAD.B;
                // Runs before Core is used as a save target or copy source. ReloadMetadata after
                // the save then rebuilds m_Metadata from the core.
                WriteMetadata(m_Metadata);

                if (saveMode == ImGearSavingModes.OVERWRITE) {
                    // A whole-document overwrite saves Core itself with no temporary copy. A
                    // partial range is moved into a fresh temporary core with TJ(-1, ...).
                    if (IsWholeDocument(pageCount, startPage)) {
                        target = Core;
                    } else {
                        tempDocument = DBD.EE();
                        tempDocument.TJ(-1, Core, startPage, pageCount, 0);
                        target = tempDocument;
                    }
                } else {
                    // The stream's existing content decides how it is opened. PDF uses
                    // pdfOpenParameter, PS uses the PS open values, and any other result leaves
                    // target null.
                    switch (ImGearPDF.U(writer)) {
                    case ImGearMetadataFormats.PDF:
                        tempDocument = DBD.IH(writer, pdfOpenParameter);
                        target = tempDocument;
                        break;
                    case ImGearMetadataFormats.PS:
                        tempDocument = DBD.KH(writer, psOpenValue1, psOpenValue2, psOpenText, psOpenFlag);
                        target = tempDocument;
                        break;
                    }

                    // For an unrecognized stream, the pages are placed into a new empty core.
                    if (target == null) {
                        tempDocument = DBD.EE();
                        target = tempDocument;
                    }
                    // Whole-document ranges are rewritten as explicit values, so -3 or 0 becomes
                    // start 0 and count Core.AH before the TJ and VJ calls.
                    if (IsWholeDocument(pageCount, startPage)) {
                        startPage = 0;
                        pageCount = Core.AH;
                    }
                    switch (saveMode) {
                    case ImGearSavingModes.APPEND:
                        // APPEND ignores the caller's position and uses -2, the same value
                        // InsertPages treats as "after the last page".
                        startPageInStream = -2;
                        target.TJ(startPageInStream, Core, startPage, pageCount, 0);
                        saveKind = KAD.C;
                        break;
                    case ImGearSavingModes.INSERT:
                        target.TJ(startPageInStream, Core, startPage, pageCount, 0);
                        saveKind = KAD.D;
                        break;
                    case ImGearSavingModes.REPLACE:
                        target.VJ(startPageInStream, Core, startPage, pageCount, true);
                        saveKind = KAD.E;
                        break;
                    }
                }
                // An UNKNOWN format can only be resolved for a FileStream, from the text after the
                // last YBD.B(3977) in its name. When the name has no such separator or ends with
                // it, format stays UNKNOWN and the save later throws at the unsupported-format
                // branch.
                if (format == ImGearSavingFormats.UNKNOWN) {
                    ImGearFormats detectedFormat = ImGearFormats.UNKNOWN;
                    if (writer.OB is System.IO.FileStream) {
                        string fileName = ((System.IO.FileStream)writer.OB).Name;
                        int dotIndex = fileName.LastIndexOf(YBD.B(3977));
                        if (dotIndex >= 0) {
                            if (dotIndex < fileName.Length - 1) {
                                string extension = fileName.Substring(dotIndex + 1, fileName.Length - dotIndex - 1).ToLower();
                                foreach (VZ filter in ImGearFileFormats.Filters) {
                                    // Each filter's DefaultExtension may list several values
                                    // separated by ';'. They are lowercased to match the
                                    // lowercased extension, and a candidate matches if it ends
                                    // with the extension.
                                    string[] extensions = ((IImGearFormat)filter).DefaultExtension.ToLower().Split(new System.Char[1] {
                                        ';'
                                    });
                                    foreach (string candidate in extensions) {
                                        if (candidate.EndsWith(extension)) {
                                            detectedFormat = ((IImGearFormat)filter).ID;
                                            break;
                                        }
                                        if (detectedFormat != ImGearFormats.UNKNOWN) {
                                            break;
                                        }
                                    }
                                }
                                // Only a PS or PDF match is accepted. Any other result throws
                                // INVALID_FILE_FORMAT with the extension in the message.
                                if (detectedFormat == ImGearFormats.PS) {
                                    format = ImGearSavingFormats.PS;
                                } else if (detectedFormat == ImGearFormats.PDF) {
                                    format = ImGearSavingFormats.PDF;
                                } else {
                                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_FILE_FORMAT, YBD.B(3980) + extension + YBD.B(3977));
                                }
                            }
                        }
                    } else {
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_FILE_FORMAT, YBD.B(4079));
                    }
                }
                // Save to stream or file:
                {
                    // When writer.OB is writable, the target is written through the writer.
                    // Otherwise OB must be a FileStream, because its name is read by a cast. The
                    // writer and the caller's stream are then closed, and the target is saved by
                    // file name together with saveKind.
                    if (writer.OB.CanWrite) {
                        writer.NB();
                        if (format == ImGearSavingFormats.PDF || format == ImGearSavingFormats.PDF_EMBEDDED) {
                            target.IK(saveFlags, pdfSaveValue1, pdfSaveValue2, writer);
                        } else if (format == ImGearSavingFormats.PS || format == ImGearSavingFormats.PS_EMBEDDED) {
                            target.MK(psType, psLevel, psEncoding, writer);
                        } else {
                            // Only the PDF and PS formats and their EMBEDDED variants are
                            // supported. Anything else, including an UNKNOWN format left
                            // unresolved, ends here.
                            throw new System.Exception(YBD.B(4172));
                        }
                    } else {
                        string targetFileName = ((System.IO.FileStream)writer.OB).Name;
                        writer.Dispose();
                        stream.Close();
                        streamOpen = false;
                        if (format == ImGearSavingFormats.PDF || format == ImGearSavingFormats.PDF_EMBEDDED) {
                            target.IK(saveKind, saveFlags, pdfSaveValue1, pdfSaveValue2, targetFileName);
                        } else if (format == ImGearSavingFormats.PS || format == ImGearSavingFormats.PS_EMBEDDED) {
                            target.MK(psType, psLevel, psEncoding, targetFileName);
                        } else {
                            throw new System.Exception(YBD.B(4172));
                        }
                    }
                    // Only a temporary core is disposed. When Core itself was the target, it stays
                    // alive.
                    if (tempDocument != null) {
                        tempDocument.Dispose();
                    }
                    // Skipped when the file-name branch has already closed the writer and the
                    // stream.
                    if (streamOpen) {
                        writer.TB();
                        writer.Dispose();
                    }
                }
            }
            ReloadMetadata();
            // The stream is only flushed when it is still open, since flushing a closed FileStream
            // throws.
            if (streamOpen) {
                stream.Flush();
            }
        }
        public void Save(string fileName, ImGearSavingFormats format, int startPageInFile, int startPage, int pageCount, ImGearSavingModes saveMode) {
            // When the BJ check passes, the file is opened read-only, so this path does not pass
            // through the CanWrite check in the stream overload. Otherwise the file is opened or
            // created for read and write access.
            if (Core.BJ(fileName)) {
                System.IO.Stream existingStream = new System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read);
                try {
                    SaveToStream(existingStream, format, startPageInFile, startPage, pageCount, saveMode);
                } finally {
                    if (existingStream != null) {
                        ((System.IDisposable)existingStream).Dispose();
                    }
                }
            } else {
                using (System.IO.Stream newStream = new System.IO.FileStream(fileName, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite)) {
                    SaveToStream(newStream, format, startPageInFile, startPage, pageCount, saveMode);
                    newStream.Close();
                }
            }
        }
        public ImGearPDFPermReqStatus PermRequest(ImGearPDFPermReqObj targetObject, ImGearPDFPermReqOpr targetOperation, string password) {
            return Core.GK(targetObject, targetOperation, password);
        }
        public delegate bool ImGearAuthProc(ImGearPDFDocument document, object authorizationData);
        public static void RegisterAuthProc(ImGearAuthProc authorizationCallback, object userData) {
            s_AuthProc = authorizationCallback;
            s_AuthData = userData;
        }
        /// <summary>
        /// Shifts the range into core page numbers for the call. For example, with offset 4 a range
        /// of 0 to 2 becomes 4 to 6. The finally block restores the caller's values even when JJ
        /// throws.
        /// </summary>
        public void Print(ImGearPDFPrintOptions printOptions) {
            try {
                printOptions.StartPage += PageOffset;
                printOptions.EndPage += PageOffset;
                Core.JJ(printOptions);
            } finally {
                printOptions.StartPage -= PageOffset;
                printOptions.EndPage -= PageOffset;
            }
        }
        public void ExtractText(int startPageNumber, int pageCount, ImGearPDFContextFlags options, System.IO.Stream outputStream) {
            KF writer = KF.ZB(outputStream);
            ImGearPDFWordFinder wordFinder = null;
            ImGearPDFWord word = null;
            ImGearPDFStyle style = null;
            int page = 0;
            int wordCount = 0;

            // Only the start page is validated, against Pages.Count and before the offset is
            // applied. pageCount is instead limited by the loop bound.
            if (startPageNumber < 0 || startPageNumber >= Pages.Count) {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_PARAMETER);
            }
            // For example, with offset 3, start 1, count 2 and 10 core pages, the loop reads core
            // pages 4 and 5.
            startPageNumber += PageOffset;
            try {
                try {
                    wordFinder = new ImGearPDFWordFinder(this, ImGearPDFWordFinderVersion.LATEST, options);
                    page = startPageNumber;
                    // The upper bound is clamped to Core.AH, so an oversized pageCount stops at
                    // the core's last page.
                    while (page < System.Math.Min(startPageNumber + pageCount, Core.AH)) {
                        // These values are reset for each page, so a previousBottom of 0 marks the
                        // first word on the page.
                        int previousBottom = 0;
                        int bottom = 0;
                        int lowerEdge = 0;
                        int upperEdge = 0;
                        int previousLowerEdge = 0;
                        int left = 0;
                        int right = 0;
                        int previousRight = 0;
                        wordCount = wordFinder.AcquireWordList(page);
                        for (int index = 0; index < wordCount; index++) {
                            word = wordFinder.GetWord(options, index);
                            string text = word.String;
                            ImGearPDFFixedQuad quad = word.GetQuad(0);
                            // Only the first style transition is read. The style at that character
                            // supplies the font size for the whole word.
                            short[] transitions = new short[1];
                            word.GetStyleTransition(transitions, 1);
                            style = word.GetCharStyle(wordFinder, transitions[0]);
                            int fontSize = style.FontSize;

                            bottom = quad.BottomRight.V;
                            // The quad is trimmed vertically by half its extra height over the
                            // font size, on each side. For example, top 100, bottom 80 and size 12
                            // give a trim of 4, so the upper edge is 96 and the lower edge is 84.
                            upperEdge = quad.TopRight.V - (quad.TopRight.V - quad.BottomRight.V - fontSize) / 2;
                            lowerEdge = quad.BottomRight.V + (quad.TopRight.V - quad.BottomRight.V - fontSize) / 2;
                            // Horizontal positions are rounded with FixedRoundToShort, while the
                            // vertical edges are compared as raw values.
                            right = ImGearPDF.FixedRoundToShort(quad.BottomRight.H);
                            left = ImGearPDF.FixedRoundToShort(quad.BottomLeft.H);

                            // The first word of every page after the start page is preceded by CR
                            // LF (bytes 13 and 10), which separates pages in the output.
                            if (previousBottom == 0) {
                                if (page != startPageNumber) {
                                    writer.XB(13);
                                    writer.XB(10);
                                }
                            } else if (upperEdge < previousLowerEdge) {
                                if (options == ImGearPDFContextFlags.XY_ORDER) {
                                    writer.XB(13);
                                    writer.XB(10);
                                } else {
                                    writer.XB(32);
                                }
                            } else {
                                // On the same band, a gap before the word gives a space. A word
                                // starting left of the previous right edge gives CR LF in XY_ORDER
                                // mode and a space otherwise. An exactly equal edge joins the two
                                // words with nothing between them.
                                if (left > previousRight) {
                                    writer.XB(32);
                                } else if (left < previousRight) {
                                    if (options == ImGearPDFContextFlags.XY_ORDER) {
                                        writer.XB(13);
                                        writer.XB(10);
                                    } else {
                                        writer.XB(32);
                                    }
                                }
                            }
                            previousBottom = bottom;
                            previousLowerEdge = lowerEdge;
                            previousRight = right;

                            // Code page 0 asks .NET for the platform default encoding. Characters
                            // that encoding cannot represent are substituted.
                            System.Byte[] bytes = System.Text.Encoding.GetEncoding(0).GetBytes(text);
                            writer.XB(bytes);
                            style.Dispose();
                            word.Dispose();
                        }
                        // Each page's word list is released before moving on to the next page.
                        wordFinder.ReleaseWordList(page);
                        page++;
                    }
                    writer.SB(0, DZ.A);
                } catch (ImGearException ex) {
                    if (style != null) {
                        style.Dispose();
                    }
                    if (word != null) {
                        word.Dispose();
                    }
                    if (wordFinder != null) {
                        wordFinder.ReleaseWordList(page);
                    }
                    ImGearException.ThrowError(ex.ErrorCode, ex.Message);
                }
            } finally {
                if (wordFinder != null) {
                    wordFinder.Dispose();
                }
            }
        }
        object System.ICloneable.Clone() {
            return Clone();
        }
        /// <summary>
        /// Copies all DocumentPageCount pages, starting at PageOffset, into a fresh core, along with a clone
        /// of the metadata. Page slots start as null and are filled in later.
        /// </summary>
        public override ImGearDocument Clone() {
            DBD core = DBD.EE();
            core.TJ(-1, Core, PageOffset, DocumentPageCount, 0);
            // A null Metadata stays null. Otherwise the node's own Clone is used and the result is
            // cast back to a head.
            ImGearMetadataHead metadata = (ImGearMetadataHead)((this.Metadata == null) ? null : ((ImGearMetadataNode)this.Metadata).Clone());
            ImGearPDFDocumentPageArray pages = new ImGearPDFDocumentPageArray();
            for (int index = 0; index < DocumentPageCount; index++) {
                pages.P(null);
            }
            // The private constructor resets the offset to 0 and takes the page count from the new
            // core.
            return new ImGearPDFDocument(core, metadata, pages);
        }
        /// <summary>
        /// Does nothing when the window already spans the whole core. For example, offset 0 with
        /// count 10 of 10 core pages is left alone, while offset 2 with count 3 of 10 pages is
        /// moved into a new core holding just those 3 pages. DocumentPageCount keeps its value.
        /// </summary>
        internal void TrimToOwnPages() {
            if (PageOffset != 0 || PageOffset + DocumentPageCount != Core.AH) {
                DBD core = DBD.EE();
                core.TJ(-1, Core, PageOffset, DocumentPageCount, 0);
                m_Core = core;
                m_PageOffset = 0;
            }
        }
        /// <summary>
        /// The new metadata is written into the core at once, unless CanModifyMetadata refuses it.
        /// </summary>
        internal void SetMetadata(ImGearMetadataHead metadata) {
            m_Metadata = metadata;
            WriteMetadata(m_Metadata);
        }
        /// <summary>
        /// Reads from the core through ReadCoreMetadata rather than from the catalog. It runs after
        /// each save, so m_Metadata reflects what the core now holds.
        /// </summary>
        internal void ReloadMetadata() {
            m_Metadata = new ImGearMetadataHead(ImGearMetadataFormats.PDF);
            m_Metadata.Child = new ImGearMetadataTree(ImGearMetadataFormats.PDF, 13);
            ImGearMetadataNode metadata = ReadCoreMetadata();
            if (metadata != null) {
                ((ImGearMetadataTree)m_Metadata.Child).Children.Add(metadata);
                FAD info = new FAD(this);
                info.C();
            }
        }

        /// <summary>
        /// Uses the executing assembly's AssemblyProductAttribute. Indexing [0] throws if that
        /// attribute is absent. Going through SetInfo sets m_ProducerSet, so later calls on the
        /// same instance do nothing.
        /// </summary>
        private void ApplyDefaultProducer() {
            if (!m_ProducerSet) {
                System.Reflection.Assembly assembly = System.Reflection.Assembly.GetExecutingAssembly();
                System.Reflection.AssemblyProductAttribute productAttribute = assembly.GetCustomAttributes(typeof(System.Reflection.AssemblyProductAttribute), false)[0] as System.Reflection.AssemblyProductAttribute;
                string product = productAttribute.Product;
                SetInfo(YBD.B(1311), product);
            }
        }
        /// <summary>
        /// Returns null unless the root holds the YBD.B(4201) key with a stream value whose bytes
        /// are not empty. A parsed tree is marked with tag 14, while the container tree built in
        /// the constructors uses 13.
        /// </summary>
        internal ImGearMetadataNode ReadCatalogMetadata() {
            ImGearMetadataTree tree = null;
            ImGearPDFBasDict root = GetRoot();
            ImGearPDFBasStream metadataStream = null;
            ImGearPDFAtom key = new ImGearPDFAtom(YBD.B(4201));
            if (root.Known(key)) {
                metadataStream = root.Get(key) as ImGearPDFBasStream;
            }
            if (metadataStream != null) {
                using (System.IO.Stream stream = new System.IO.MemoryStream(metadataStream.Value, false)) {
                    if (stream.Length > 0) {
                        tree = UWB.O(stream);
                        if (tree != null) {
                            (tree).Format = ImGearMetadataFormats.PDF;
                            (tree).Tag = 14;
                        }
                    }
                }
            }
            return tree;
        }
        /// <summary>
        /// Encodes the core's PJ string as UTF-8 and parses it the same way as the catalog read. An
        /// empty string gives a zero-length stream and a null result.
        /// </summary>
        internal ImGearMetadataNode ReadCoreMetadata() {
            ImGearMetadataTree tree = null;
            byte[] bytes = System.Text.Encoding.UTF8.GetBytes(m_Core.PJ());
            if (bytes != null) {
                using (System.IO.Stream stream = new System.IO.MemoryStream(bytes, false)) {
                    if (stream.Length > 0) {
                        tree = UWB.O(stream);
                        if (tree != null) {
                            (tree).Format = ImGearMetadataFormats.PDF;
                            (tree).Tag = 14;
                        }
                    }
                }
            }
            return tree;
        }
        /// <summary>
        /// Editing is allowed when there is no security data, or when bit value 8 is set in Perms.
        /// For example, Perms 12 gives 12 &amp; 8 = 8, which is allowed, while Perms 4 gives 0,
        /// which is refused.
        /// </summary>
        private bool CanModifyMetadata() {
            ImGearPDFSecurityData securityData = GetNewSecurityData();
            bool allowed = false;
            if (securityData == null) {
                allowed = true;
            } else if (((int)securityData.Perms & 8) > 0) {
                allowed = true;
            }
            return allowed;
        }
        private void WriteMetadata(ImGearMetadataHead metadata) {
            // When editing is refused, the method returns quietly, so neither the metadata nor the
            // default producer is written.
            if (!CanModifyMetadata()) {
                return;
            }
            ApplyDefaultProducer();
            ImGearMetadataTree tree = null;
            if (metadata != null) {
                tree = metadata.Child as ImGearMetadataTree;
            }
            // Serializes the first child, which is the node added by the reads, when one exists.
            // With no children the container tree itself is serialized, and with no tree at all an
            // empty string is passed to NJ.
            if (tree != null && tree.Children != null) {
                if (tree.Children.Count > 0) {
                    tree = (ImGearMetadataTree)tree.Children[0];
                }
            }
            byte[] bytes = new byte[0];
            if (tree != null) {
                bytes = UWB.GB(tree);
            }
            string xml = System.Text.Encoding.UTF8.GetString(bytes);
            m_Core.NJ(xml);
        }
    }
}
