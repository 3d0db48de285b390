// Written from its callers: the constructors of the PDF document (ImGearPDFDocument.cs holds the
// rest of the class, but none of them) and the two members that the page array (part 127) asks for.
using FileStorage;
using ImageGear.Core;

namespace ImageGear.Formats.PDF
{
    public sealed partial class ImGearPDFDocument
    {
        // The format's reads and the authorisation callback wrap an engine document.
        internal ImGearPDFDocument(PdfDocument document)
            : this(document, new ImGearMetadataHead(), new ImGearPDFDocumentPageArray())
        {
        }

        // Clone passes the copied engine document, metadata and page placeholders.
        internal ImGearPDFDocument(PdfDocument document, ImGearMetadataHead metadata, ImGearPDFDocumentPageArray pages)
        {
            pdfDoc = document;
            MetadataHead = metadata;
            PageArray = pages;
            PageArray.Owner = this;
        }

        /// <summary>
        /// The page array calls this before it changes the engine's page list. This document
        /// holds the engine document itself, so there is nothing to bring up to date.
        /// </summary>
        internal void UpdateDocument()
        {
        }
    }
}
