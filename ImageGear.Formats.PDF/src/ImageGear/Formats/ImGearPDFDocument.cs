using System;
using App.Metadata;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

using ImageGear.Core;
using FileStorage;

namespace ImageGear.Formats
{
    namespace PDF
    {
        /// <summary>
        /// Represents a PDF document and exposes all its properties and methods
        /// to load/access individual pages, save to streams or files.
        /// </summary>
        /// <remarks>
        /// A given ImGearPDFDocument consists of N pages where N can be 1 or more.
        /// The document object caches all relevant information about it as a whole in memory.
        /// The document supports both loading by full-page load and partial-page loading.
        /// In both cases the document's object will hold a persistent PDFDoc.
        /// Thus to free memory, it is required that the call Dispose earlier. 
        /// ImGearPDFDocument cannot be built from existing PDF page(s). 
        /// </remarks>
        public sealed partial class ImGearPDFDocument : ImGearDocument, System.ICloneable, System.IDisposable
        {
            private const int AlternatePdfFormat = 65549;
            private const int AlternatePsPdfTranslatorFormat = 65551;

            private PdfDocument pdfDoc;
            private bool mDisposed;
            private int actualStart;
            private int actualCount;

            internal PdfDocument PDFDoc
            {
                get 
                { 
                    return (pdfDoc); 
                }
            }
            internal int ActualCount { 
                get { return (actualCount); }
                set { actualCount = value; }
            }
            internal int ActualStart { 
                get { return (actualStart); }
                set { actualStart = value; }
            }

            /// <summary>
            /// Gets the pages of the document.
            /// </summary>
            public override ImGearDocumentPageArray Pages
            {
                get
                {
                    return base.PageArray;
                }
            }

            /// <summary>
            /// Gets the number of layers in the document.
            /// </summary>
            public int LayerCount
            {
                get
                {
                    return PDFDoc.LayerCount;
                }
            }

            ~ImGearPDFDocument()
            {
                Dispose(false);
            }
            /// <summary>
            /// Destroys the given PDF document object.
            /// </summary>
            public new void Dispose()
            {
                Dispose(true);
                GC.SuppressFinalize(this);        
            }
            private void Dispose(bool disposing)
            {
                if (!mDisposed)
                {
                    if (disposing)
                    {
                        if (base.PageArray != null)
                            ((ImGearPDFDocumentPageArray)base.PageArray).Dispose();
                        if (PDFDoc != null)
                            PDFDoc.Dispose();

                    }
                    
                    // Let the base know we're disposed.
                    base.PageArray = null;
                    this.pdfDoc = null;
                }
                mDisposed = true;
            }

            /// <summary>
            /// Gets a handle to the root/catalog's dictionary of the document.
            /// </summary>
            /// <returns>
            /// Dictionary of this document.
            /// </returns>
            public ImGearPDFBasDict GetRoot()
            {
                return (pdfDoc.GetRoot ());
            }

            /// <summary>
            /// Gets a handle to the outline dictionary of the document.
            /// </summary>
            /// <returns>
            /// Newly created bookmark object.
            /// </returns>
            public ImGearPDFBookmark GetBookmark()
            {
                return (pdfDoc.GetBookmarkRoot()); 
            }

            /// <summary>
            /// Gets a handle to the existing, current security data properties.
            /// </summary>
            /// <returns>
            /// A copy of the document's current security data.
            ///
            /// If no current security data exists, returns null.
            /// </returns>
            public ImGearPDFSecurityData GetSecurityData()
            {
                return (pdfDoc.GetSecurityData ());
            }

            /// <summary>
            /// Gets a handle to the document's crypt filter dictionary, for either conveying
            /// information to the security handler or for setting the security handler
            /// for the document.
            /// </summary>
            /// <returns>
            /// Handle to the displayed CF dictionary.  May be null.
            /// </returns>
            public ImGearPDFAtom GetNewCryptHandler()
            {
                return (pdfDoc.GetNewCryptHandler ());
            }

            /// <summary>
            /// Gets a pointer to the new security setting's psetting information.
            /// </summary>
            /// <returns>
            /// New security psettings.
            ///
            /// If the psettings do not exist, new ones are created.
            /// </returns>
            public ImGearPDFSecurityData GetNewSecurityData()
            {
                return (pdfDoc.GetNewSecurityData ());
            }

            /// <summary>
            /// Gets a pointer to the new security information.
            /// </summary>
            /// <returns>
            /// New security information.
            /// </returns>
            public ImGearPDFSecurityInfoFlags GetNewSecurityInfo()
            {
                return (pdfDoc.GetNewSecurityInfo ());
            }


            /// <summary>
            /// Sets the NewCryptHandler property, which is part of the
            /// document's CF dictionary setting and can be used when needing to
            /// modify the document's security settings.
            /// </summary>
            /// <param name="securityHandlerName">
            /// Crypt filter handler to be used by the security handler when decrypting
            /// and encrypting the document.
            /// 
            /// This value may be null.
            /// </param>
            public void SetNewCryptHandler(ImGearPDFAtom securityHandlerName)
            {
                if (securityHandlerName != null)
                    pdfDoc.SetCryptHandler (securityHandlerName);
                else
                    pdfDoc.SetCryptHandler (new ImGearPDFAtom ());
            }
            /// <summary>
            /// Sets the new security settings to be modified.
            /// </summary>
            /// <param name="securityData">
            /// Security data used for the modifications.
            /// </param>
            public void SetNewSecurityData(ImGearPDFSecurityData securityData)
            {
                pdfDoc.SetSecurityData(securityData);
            }

            /// <summary>
            /// Gets a layer at the requested index of the document's layer array.
            /// </summary>
            /// <param name="index">
            /// 0-based index into the document's layer array.
            /// </param>
            /// <returns>
            ///  A layer at the requested index of the document's layer array.
            /// </returns>
            public ImGearPDFLayer GetLayer (int index)
            {
                return (pdfDoc.GetLayer (index));
            }

            /// <summary>
            /// Creates and adds a new layer to the document's layer array.
            /// </summary>
            /// <param name="name">
            /// Name of the layer.
            /// 
            /// This cannot be _null_.
            /// </param>
            /// <returns>
            /// The newly created layer.
            /// </returns>
            public ImGearPDFLayer CreateLayer (string name)
            {
                return (pdfDoc.FindLayer (name));
            }

            /// <summary>
            /// Removes the layer from the layer array in the document object. The actual
            /// layer object will remain until it is no longer in use.
            /// </summary>
            /// <param name="layer">
            /// Layer to be removed from the layer array in the document.
            /// </param>       
            public void RemoveLayer (ImGearPDFLayer layer)
            {
                pdfDoc.RemoveLayer (layer);
            }
            
            /// <summary>
            /// Gets a new dictionary of the type OCMD.
            /// </summary>
            /// <param name="layers">
            /// Array of ImGearPDFLayer to be contained in the OCMD.
            /// 
            /// This cannot be empty or null.
            /// </param>
            /// <param name="visibilityPolicy">
            /// Visibilty policy for the dictionary.
            /// </param>
            /// <returns>
            /// New dictionary of the type OCMD.
            /// </returns>
            public ImGearPDFDictionary CreateDictionary (ImGearPDFLayer[] layers, ImGearPDFOCMDVisPolicy visibilityPolicy)
            {
                return(pdfDoc.CreateVisibilityDictionary (layers, visibilityPolicy));
            }

            /// <summary>
            /// Gets a new instance of a page.
            /// </summary>
            /// <param name="precedingIndex">
            /// index of the page this page precedes.
            /// Use -2 for the last page.
            /// </param>
            /// <param name="mediaBox">
            /// bounding box defining the media size.
            /// </param>
            /// <returns>
            /// A pointer to the new page.
            /// </returns>
            public ImGearPDFPage CreateNewPage(int precedingIndex, ImGearPDFFixedRect mediaBox)
            {
                 return (new ImGearPDFPage(this, precedingIndex, mediaBox));
            }

            /// <summary>
            /// Gets the value of a given key in the primary NAMEs dictionary
            /// </summary>
            /// <param name="key">
            /// Key to get value for.
            /// Valid keys: "Title", "Author", "CreationDate", "ModDate", "Creator",
            /// "Producer", "Subject", "Keywords", "Trapped".
            /// </param>
            /// <returns>
            /// Value associated with this key.
            /// </returns>
            public string GetInfo(string key)
            {
                return (pdfDoc.GetInfo (key));
            }

            /// <summary>
            /// Sets the value of a given key in the primary NAMEs dictionary
            /// </summary>
            /// <param name="key">
            /// The key to be set. Valid keys: "Title", "Author", "CreationDate", 
            /// "ModDate", "Creator", "Producer", "Subject", "Keywords", and "Trapped".
            /// Any other key results in an exception.
            /// </param>
            /// <param name="value">
            /// The value associated with the key. Can be empty or null.
            /// </param>
            public void SetInfo(string key, string value)
            {
                pdfDoc.SetInfo (key, value); 
            }

            /// <summary>
            /// Inserts pages from one document to another.
            /// </summary>
            /// <param name="precedingIndex">
            /// index of the page this page precedes. -2 for the last page.
            /// </param>
            /// <param name="document">
            /// Document from which the pages are taken. For example, to insert a document A
            /// after the second page in document B (e.g. you want to merge them together):
            /// 
            /// ImGearPDFDocument.InsertPages(2, A, 0, 0, ImGearPDFInsertFlags_ALL);
            /// </param>
            /// <param name="startPage">
            /// Page from which to start insertion. Zero-based.
            /// </param>
            /// <param name="pageCount">
            /// Number of pages to be copied.
            /// </param>
            /// <param name="options">
            /// Comprehensive options that affect insertion. Valid options:
            /// 
            /// ImGearPDFInsertFlags_BOOKMARK - include the document's bookmarks and hierarchy
            /// ImGearPDFInsertFlags_MERGE_FIELD - include all form fields
            /// ImGearPDFInsertFlags_ARTICLE - include articles and all threads
            /// ImGearPDFInsertFlags_STRUCT_TREE - include the structure tree
            /// ImGearPDFInsertFlags_ALL - include all of the above, which is the default.
            /// </param>
            public void InsertPages (int precedingIndex, ImGearPDFDocument document, int startPage, int pageCount, ImGearPDFInsertFlags options)
            {
                pdfDoc.InsertPages (precedingIndex, document.PDFDoc, startPage, pageCount,
                    (ushort) options);
                ImGearPDFDocumentPageArray pageArray = (ImGearPDFDocumentPageArray) Pages;
                // -2 means append after the last page; otherwise new pages go right after
                // precedingIndex, so index 2 fills slots 3, 4 and so on.
                int start = (-2 == precedingIndex ? pageArray.Count : precedingIndex + 1);
                for (int i = 0; i < pageCount; i++)
                {
                    // Placeholder null entries keep the managed page array the same length as the
                    // native document, so pages load lazily later.
                    pageArray.InsertInternal (start + i, null);
                    // ActualCount grows with each inserted page so Clone and ApplyActualRange copy
                    // them too.
                    ++ActualCount;
                }
            }

            /// <summary>
            /// Treated as the whole document when the count is -3, zero or negative, or when the
            /// start is 0 and the count equals the page count.
            /// </summary>
            private bool IsFullRange (int d, int e)
            {
                // For example pageCount 0 and startPage 7 still count as full range, because d <=
                // 0 holds whatever e is.
                return ((d == -3) || ((e == 0) && (d == PDFDoc.PageCount)) || (d <= 0));
            }

            /// <summary>
            /// Saves a PDF document to a stream based on the specified format and based on the save modes.
            /// </summary>
            /// <param name="stream">
            /// The PDF stream that receives the document.
            /// </param>
            /// <param name="format">
            /// Format to save.
            /// </param>
            /// <param name="startPageInStream">
            /// Page to start the save operation from for ImGearPDFSavingMode_Replace/Insert/Append.
            /// </param>
            /// <param name="startPage">
            /// Start page in .
            /// </param>
            /// <param name="pageCount">
            /// Number of pages to save from .
            /// </param>
            /// <param name="saveMode">
            /// Controls replace, append, insert and full saving mode.
            /// </param>
            public void Save (Stream stream, ImGearSavingFormats format, int startPageInStream, 
                int startPage, int pageCount, ImGearSavingModes saveMode)
            {
                // A read-only stream is refused here, but SaveToStream itself takes read-only
                // streams from the file-based Save for the same-document case.
                if (!stream.CanWrite)
                {
                    ImGearException.ThrowError (ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Read-only stream isn't allowed.", 0, 0);
                }
                SaveToStream (stream, format, startPageInStream, startPage, pageCount, saveMode);
            }
            private void SaveToStream (Stream stream, ImGearSavingFormats format,
                int startPageInFile, int startPage, int pageCount, ImGearSavingModes saveMode)
            {
                bool needsFlushing = true;
                // The EndianStream wrapper is disposed by the using block even on the path that
                // disposes it early.
                using (EndianStream outputStream = EndianStream.WrapStream(stream))
                {
                    // Get PDF parameters
                    string password = (string)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName("Password").Value;
                    ImGearPDFSaveFlags saveFlags = (ImGearPDFSaveFlags)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName("SaveFlags").Value;
                    int saveMajor = (int)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName("SaveMajor").Value;
                    int saveMinor = (int)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName("SaveMinor").Value;

                    // Get PSTranslator parameters
                    ImGearPSType psType = ImGearPSType.POSTSCRIPT;
                    ImGearPSLevel psLevel = ImGearPSLevel.LEVEL_1;
                    ImGearPDFTextEncoding textEncoding = ImGearPDFTextEncoding.NONE;
                    int width = 255;
                    int height = 255;
                    string jobOptionsFile = "";
                    bool autoPosition = true;

                    // Probe for the PSTranslator format and get its parameters if the one is registered
                    IImGearFormat psf = null;
                    try
                    {
                        // A missing translator format throws ImGearException; it is swallowed so
                        // PDF saving still works without it.
                        psf = ImGearFileFormats.Filters.Get(ImGearFormats.PS);
                    }
                    catch (ImGearException)
                    {
                    }
                    if (null != psf)
                    {
                        psType = (ImGearPSType)psf.Parameters.GetByName("Type").Value;
                        psLevel = (ImGearPSLevel)psf.Parameters.GetByName("Level").Value;
                        textEncoding = (ImGearPDFTextEncoding)psf.Parameters.GetByName("TextEncoding").Value;
                        width = (int)psf.Parameters.GetByName("Width").Value;
                        height = (int)psf.Parameters.GetByName("Height").Value;
                        jobOptionsFile = (string) psf.Parameters.GetByName("JobOptionsFile").Value;
                        autoPosition = (bool) psf.Parameters.GetByName("AutoPosition").Value;
                    }

                    PdfDocument mergeDoc = null;
                    PdfDocument newDoc = null;
                    IGNativeSaveModes saveFlag = IGNativeSaveModes.OVERWRITE;
                    
                    if (saveMode == ImGearSavingModes.OVERWRITE)
                    {
                        // A full range saves this document directly; a partial range copies just
                        // those pages into a temporary document.
                        if (this.IsFullRange (pageCount, startPage))
                            mergeDoc = this.PDFDoc;
                        else
                        {
                            newDoc = PdfDocument.Create ();
                            newDoc.InsertPages(-1, PDFDoc, startPage, pageCount, 0);
                            mergeDoc = newDoc;
                        }
                    }
                    else
                    {
                        // The current content of the output stream decides the target: an existing
                        // PDF, a PostScript file to convert, or neither.
                        switch (ImGearPDF.GetFileFormat(outputStream))
                        {
                        case ImGearMetadataFormats.ImGearPDF:
                            newDoc = PdfDocument.OpenStreamWithPassword(outputStream, password);
                            mergeDoc = newDoc;
                            break;
                        case ImGearMetadataFormats.ImGearPS:
                            newDoc = PdfDocument.ConvertPostScriptStream(outputStream, width, height, jobOptionsFile, autoPosition);
                            mergeDoc = newDoc;
                            break;
                        }
                        // An empty or unknown target is treated as a new, empty document.
                        if (mergeDoc == null)
                        {
                            newDoc = PdfDocument.Create();
                            mergeDoc = newDoc;
                    }
                        // A full range is made explicit here because the insert and replace calls
                        // below need a real start and count.
                        if (this.IsFullRange(pageCount, startPage))
                        {
                            startPage = 0;
                            pageCount = PDFDoc.PageCount;
                        }
                    
                        switch (saveMode)
                        {
                            case ImGearSavingModes.APPEND:
                                // Append always goes after the target's last page, whatever start
                                // position the caller gave.
                                startPageInFile = -2;
                                mergeDoc.InsertPages(startPageInFile, PDFDoc, startPage, pageCount, 0);
                                saveFlag = IGNativeSaveModes.APPEND;
                                break;
                            case ImGearSavingModes.INSERT:
                                mergeDoc.InsertPages(startPageInFile, PDFDoc, startPage, pageCount, 0);
                                saveFlag = IGNativeSaveModes.INSERT;
                                break;
                            case ImGearSavingModes.REPLACE:
                                mergeDoc.ReplacePages(startPageInFile, PDFDoc, startPage, pageCount, true);
                                saveFlag = IGNativeSaveModes.REPLACE;
                                break;
                        }
                    }
                
                    // Writable output is rewritten from the start; a read-only stream means the
                    // target is this document's own file, so the save goes through the file name
                    // instead.
                    if (outputStream.BaseIO.CanWrite)
                    {
                        outputStream.Seek(0, IGSeekOrigin.BEGIN);
                        if (format == ImGearSavingFormats.PDF || (int)format == AlternatePdfFormat)
                            mergeDoc.SaveDocument (saveFlags, saveMajor, saveMinor, outputStream);
                        else if (format == ImGearSavingFormats.PS_PDF_TRANSLATOR || (int)format == AlternatePsPdfTranslatorFormat)
                            mergeDoc.PrintToStream (psType, psLevel, textEncoding, outputStream);
                        else
                            throw new Exception ("Unknown format");
                    }
                    else
                    {
                        // The cast assumes the read-only stream is a FileStream, which is true for
                        // the same-document path of the file-based Save.
                        string fileName = ((FileStream)outputStream.BaseIO).Name;
                        // Both handles are closed before the engine writes the file by name, so
                        // the file is not held open by this process.
                        outputStream.Dispose();
                        stream.Close();
                        // The stream is already closed, so the later flushes must be skipped.
                        needsFlushing = false;

                        if (format == ImGearSavingFormats.PDF || (int)format == AlternatePdfFormat)
                            mergeDoc.SaveToPdfFile (saveFlag, saveFlags, saveMajor, saveMinor,
                                fileName);
                        else if (format == ImGearSavingFormats.PS_PDF_TRANSLATOR || (int)format == AlternatePsPdfTranslatorFormat)
                            mergeDoc.PrintToFile (psType, psLevel, textEncoding,
                                fileName);
                        else
                            throw new Exception ("Unknown format");
                    }

                    // Only the temporary or opened target document is disposed; mergeDoc may be
                    // this document's own PDFDoc, which must survive.
                    if (newDoc != null)
                        newDoc.Dispose ();

                    if (needsFlushing)
                    {
                        outputStream.Flush();
                        outputStream.Dispose();
                    }
                }
                if (needsFlushing)
                {
                    stream.Flush ();
                }
            }

            /// <summary>
            /// Saves a PDF document to the specified file according to the given document
            /// save mode and given save PDF flags(if applicable to specific save mode).
            /// </summary>
            /// <param name="fileName">
            /// Save in this.
            /// </param>
            /// <param name="format">
            /// Format to save.
            /// </param>
            /// <param name="startPageInFile">
            /// Page to start the save operation from for ImGearPDFSavingMode_Replace/Insert/Append.
            /// </param>
            /// <param name="startPage">
            /// Start page in .
            /// </param>
            /// <param name="pageCount">
            /// Number of pages to save from .
            /// </param>
            /// <param name="saveMode">
            /// Controls replace, append, insert and full saving mode.
            /// </param>
            public void Save (string fileName, ImGearSavingFormats format, int startPageInFile, int startPage, int pageCount, ImGearSavingModes saveMode)
            {
                // Saving onto the document's own source file opens it read-only, which sends
                // SaveToStream down its save-by-file-name path.
                if (PDFDoc.IsSameDocument(fileName))
                {
                    using (Stream stream = new FileStream (fileName, FileMode.Open, FileAccess.Read))
                    {
                        SaveToStream (stream, format, startPageInFile, startPage, pageCount, saveMode);
                    }
                }
                else
                {
                    // OpenOrCreate keeps existing content so insert, append and replace modes can
                    // read the current file first.
                    using (Stream stream = new FileStream(fileName, saveMode == ImGearSavingModes.OVERWRITE ? FileMode.Create : FileMode.OpenOrCreate, FileAccess.ReadWrite))
                    {
                        SaveToStream (stream, format, startPageInFile, startPage, pageCount, saveMode);
                        stream.Close ();
                    }
                }
            }
            
            /// <summary>
            /// Validates the requestee and the requested access rights of the target object
            /// versus the current document security data. This is independent of any other
            /// document operation, i.e. — it can be called even if there's only a live
            /// PDDoc created, but no AVDoc opened yet.
            /// </summary>
            /// <param name="targetObject">
            /// The ASAtom object to be requested for access rights. 
            /// 
            /// Valid values include:
            ///
            /// PDDoc - requests permissions for the document
            /// </param>      
            /// <param name="targetOperation">
            /// The ASAtom operation to request access rights for. 
            /// 
            /// Valid values include:
            ///
            /// Save 
            /// SaveAs
            /// AddPages 
            /// ModifyAnnot
            /// FlattenAnnot
            /// FileAttach          
            /// </param>                                                         
            /// <param name="password">
            /// The requestee - used for the request's access rights validation. Can be null.
            /// </param>      
            /// <returns>
            /// The result of the permission request. Possible values:
            /// ImGearPDFPermReqStatusType.granted
            /// ImGearPDFPermReqStatusType.readOnly
            /// ImGearPDFPermReqStatusType.cannotCreate
            /// ImGearPDFPermReqStatusType.denied
            /// </returns>      
            public ImGearPDFPermReqStatus PermRequest (ImGearPDFPermReqObj targetObject, ImGearPDFPermReqOpr targetOperation, string password)
            {
                return (PDFDoc.RequestPermission (targetObject, targetOperation, password));
            }

            /// <summary>
            /// Authorization callback for ImageGear PDF encryption/decryption handler.  This callback can be called external to the engine 
            /// (via ImGearPDFDocumentRegisterAuthProc) and to the security handler (via ImGearPDFEncryptRegisterAuthProc).  Called for access needed either
            /// to decrypt or encrypt a document.  Can be used in conjuction with ImGearPDFDocument.PermRequest() and the returned
            /// access status to determine if the callback should be called again or if opening the document should stop.
            /// <para>If 5x encryption (AES 256) dictionary value Perms data is invalid, API will automatically call this function again asking user to input
            ///  new password.</para>
            /// </summary>
            /// <param name="document">This document.</param>
            /// <param name="authorizationData">authorizationData holds a length 32 password string where the 5x hash algorithm is used to verify owner and user passwords 
            /// <para>When this authorization callback is called to authorize access for opening the document, the authorizationData parameter to this callback 
            /// holds the NULL terminated password (length 32) string from the user, provided for validation through the 5x hash algorithm.</para>
            /// <para>When this authorization callback is called to authorize access for modifying, removing or creating security via the security handler, 
            /// the authorizationData parameter to this callback holds an instance of the Security Handler.</para>
            /// </param>
            /// <returns>
            /// True indicates password is correct.<para> False indicates this is not true.</para>
            /// </returns>
            public delegate bool ImGearAuthProc (ImGearPDFDocument document, object authorizationData);


            /// <summary>
            /// Registers the authorization callback and its user data.
            /// </summary>
            public static void RegisterAuthProc (ImGearAuthProc authorizationCallback, object userData)
            {
                // Stored in static fields, so the callback and user data are shared by every
                // document and the last registration wins.
                authProc = authorizationCallback;
                authUserData = userData;
            }
            internal static ImGearAuthProc authProc;
            internal static object authUserData;

            /// <summary>
            /// Prints a PDF document using the specified print options.
            /// </summary>
            public void Print (ImGearPDFPrintOptions printOptions)
            {
                try
                {
                    // Page numbers are moved from this view's range to absolute engine page
                    // numbers for the native call.
                    printOptions.StartPage += ActualStart;
                    printOptions.EndPage += ActualStart;

                    PDFDoc.PrintWithOptions (printOptions);
                }
                finally
                {
                    // The finally block puts the caller's options back to their original values
                    // even if printing throws.
                    printOptions.StartPage -= ActualStart;
                    printOptions.EndPage -= ActualStart;
                }
            }

            /// <summary>
            /// Writes the entire PDF text - optionally using specified logical ordering algorithm - to a stream.
            /// </summary>
            /// <param name="startPageNumber">
            /// Zero-based number of page to start this operation from.
            /// 
            /// Indexes start from 0.
            /// </param>
            /// <param name="pageCount">
            /// Number of pages to output.
            /// </param>
            /// <param name="options">
            /// Options for the algorithm.  Valid options:
            /// 
            /// ImGearPDFContextFlags_DEFAULT_ORDER - fastest algorithm, saves text in abstract layout order
            /// 
            /// ImGearPDFContextFlags_XY_ORDER - a better algorithm that internally
            /// calculates the logical column ordering of the text and saves
            /// ITP where columns flow from the leftmost upwards in the output.
            /// </param>
            /// <param name="outputStream">
            /// Stream to write the text to.
            /// 
            /// If this file is empty when passed in, it receives all output from
            /// the operation.  If the file is not empty when passed in,
            /// the text output by the PDF operation will be appended to the end of the stream.
            /// </param>
            public void ExtractText (int startPageNumber, int pageCount, ImGearPDFContextFlags options, Stream outputStream)
            {
                EndianStream filePtr = EndianStream.WrapStream(outputStream);

                ImGearPDFWordFinder wordFinder = null;
                ImGearPDFWord croc = null;
                ImGearPDFStyle style = null;

                int currPage = 0;
                int oldPositionOfCharWrite = 0;
                int currentCharsPos = 0;
                int numWords = 0;

                // Only the start page is checked; the loop end below is clamped to the document's
                // page count.
                if (startPageNumber < 0 || startPageNumber >= Pages.Count)
                    ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
                // Converted to an absolute page number in the underlying document.
                startPageNumber += ActualStart;

                try
                {
                    wordFinder = new ImGearPDFWordFinder (this, ImGearPDFWordFinderVersion.LATEST_VERSION, options);
                    // The loop end is clamped to PDFDoc.PageCount, so a too-large pageCount just
                    // stops at the last page.
                    for (currPage = startPageNumber; currPage < System.Math.Min (startPageNumber + pageCount, PDFDoc.PageCount); ++currPage)
                    {
                        int xBeg = 0;
                        int xEnd = 0;
                        int yEnd = 0;
                        int yTop = 0;
                        int yBot = 0;
                        int lastYTop = 0;
                        int lastYBot = 0;
                        int lastXEnd = 0;

                        // Acquire List of Char Croc data:
                        numWords = wordFinder.AcquireWordList (currPage);

                        for (int i=0; i < numWords; ++i)
                        {
                            croc = wordFinder.GetWord (options, i);

                            currentCharsPos = croc.CharOffset; 
                            string txt = croc.String;

                            ImGearPDFFixedQuad fq = croc.GetQuad(0);
                            // Only the first style transition is read, so the word's style and
                            // font size come from its start.
                            short[] styleTransitions = new short[1];
                            croc.GetStyleTransition(styleTransitions, 1);
                            style = croc.GetCharStyle(wordFinder, styleTransitions[0]);
                            int cropHeight = style.FontSize;

                            yTop = (short) ImGearPDF.FixedRoundToShort (fq.BottomRight.V);
                            // Vertical bounds are pulled in by half the difference between quad
                            // height and font size, so line breaks follow the glyph band rather
                            // than the full box.
                            yEnd = fq.TopRight.V - (((fq.TopRight.V - fq.BottomRight.V) - cropHeight) / 2);
                            yBot = fq.BottomRight.V + (((fq.TopRight.V - fq.BottomRight.V) - cropHeight) / 2);
                            xEnd = (short) ImGearPDF.FixedRoundToShort (fq.BottomRight.H);
                            xBeg = (short) ImGearPDF.FixedRoundToShort (fq.BottomLeft.H);

                            // lastYTop is 0 only for a page's first word, since it is reset for
                            // each page.
                            if (lastYTop == 0)
                            {
                                
                                // If we're on a new page and within the first line
                                if (currPage != startPageNumber)
                                {
                                    oldPositionOfCharWrite = currentCharsPos + croc.Length;
                                    filePtr.WriteByteValue (0x0d); filePtr.WriteByteValue (0x0a);
                                }
                                else
                                    oldPositionOfCharWrite = currentCharsPos + txt.Length;
                            }
                            else if (yEnd < lastYBot)    // we're on a new line
                            {
                                // Only XY order keeps line breaks; default order joins lines with
                                // a space.
                                if (options == ImGearPDFContextFlags.XY_ORDER) {
                                    filePtr.WriteByteValue (0x0d); filePtr.WriteByteValue (0x0a);
                                }
                                else {
                                    filePtr.WriteByteValue (0x20);
                                    oldPositionOfCharWrite += txt.Length;
                                }
                            }
                            else       // we're still on the same line
                            {
                                // A space is added only when there is a horizontal gap after the
                                // previous word.
                                if (xBeg > lastXEnd)
                                    filePtr.WriteByteValue (0x20);
                                oldPositionOfCharWrite += croc.Length;
                            }
                            lastYTop = yTop;
                            lastYBot = yBot;
                            lastXEnd = xEnd;

                            // Code page 0 is the system default ANSI code page, so characters
                            // outside it are lost on output.
                            byte[] buffer = System.Text.Encoding.GetEncoding(0).GetBytes(txt);
                            filePtr.WriteBytes (buffer);

                            // Style and word are released for each word to free native memory in
                            // long loops.
                            style.Dispose();
                            croc.Dispose ();
                        }
                        // Each page's word list is released before the next page is acquired.
                        wordFinder.ReleaseWordList (currPage);
                    }
                    // Re-position PDF data read pointer
                    filePtr.Seek(0, IGSeekOrigin.BEGIN);
                }
                catch (ImGearException e)
                {
                    if (style != null)
                        ((System.IDisposable)style).Dispose();
                    if (croc != null)
                        croc.Dispose ();
                    // Release save words
                    if (wordFinder != null)
                    wordFinder.ReleaseWordList (currPage);

                    // Close PDF data stream
                    filePtr = null;

                    // Error code and message are thrown again after cleanup, but the original
                    // stack trace is lost.
                    ImGearException.ThrowError (e.ErrorCode, e.Message);
                }
                finally
                {
                // The word finder is disposed on every path, after the catch has released the
                // current word list.
                if (wordFinder != null)
                    wordFinder.Dispose ();
            }
            }
            #region ICloneable Members

            object System.ICloneable.Clone()
            {
                return Clone ();
            }

            /// <summary>
            /// Creates a copy of this document.
            /// </summary>
            public override ImGearDocument Clone ()
            {
                PdfDocument newDoc = PdfDocument.Create ();
                // Only pages in the active range are copied, starting from ActualStart of the native
                // document.
                newDoc.InsertPages (-1, PDFDoc, ActualStart, ActualCount, 0);
                
                ImGearMetadataHead newMetadata = Metadata == null ? null :
                    (ImGearMetadataHead) ((ImGearMetadataNode) Metadata).Clone ();

                ImGearPDFDocumentPageArray newPageArray = new ImGearPDFDocumentPageArray ();
                // Placeholders match the copied count so pages load lazily in the clone.
                for (int i=0; i < ActualCount; i++)
                     newPageArray.AddInternal(null);

                return new ImGearPDFDocument (newDoc, newMetadata, newPageArray);
            }
            #endregion

            internal void ApplyActualRange ()
            {
                // Repacks the document only when this view is not exactly the whole native
                // document.
                if ((ActualStart != 0) || ((ActualStart + ActualCount) != PDFDoc.PageCount))
                {
                    // Package the partial document with a copy of itself
                    PdfDocument newDoc = PdfDocument.Create ();
                    // Copying from ActualStart puts the range at index 0 of the new document,
                    // which is why actualStart is reset.
                    newDoc.InsertPages (-1, PDFDoc, ActualStart, ActualCount, 0);
                    PdfDocument oldDoc = pdfDoc;
                    pdfDoc = newDoc;
                    oldDoc.Dispose ();
                    this.actualStart = 0;
            }
        }
    }
}
}
