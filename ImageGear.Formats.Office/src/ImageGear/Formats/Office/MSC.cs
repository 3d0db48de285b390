/*
 * Registers PowerPoint and Excel with the ImageGear format framework as read-only storages. Each
 * constructor fills in the format id, name, extension and file-dialog filters. The overrides
 * answer detection, page counting and loading by passing the file's name to PptPresentation or
 * ExcelBook, and detection and counting return false or -1 for a null file instead of throwing.
 * PowerPoint can load one slide as a page or a slide range as a document, while Excel only loads
 * whole documents. Both save entry points raise INTERNAL_FAILURE, and no compression is reported
 * as available, so neither storage writes files.
 */
#pragma warning disable 1591
using System;

using ImageGear.Core;
using ImageGear.Formats;

namespace ImageGear.Formats.Office
{
    internal class ImGearPowerPointStorage : ImGearFormatStorage
    {
        public ImGearPowerPointStorage() : base()
        {
            this.Format = ImGearFormats.PowerPoint;
            Name = "MS PowerPoint";
            DefaultExtension = ".pptx";
            OpenFilter = "MS PowerPoint files|*.pptx";
            SaveFilter = "MS PowerPoint files|*.pptx";
        }

        /// <summary>
        /// Returns the private, empty parameter subclass; nothing in this storage reads settings
        /// from it.
        /// </summary>
        public override ImGearFormatParams CreateParams()
        {
            return new FormatParams();
        }

        public override bool IsSupported(ImGearFile file)
        {
            if (file == null) return false;
            // Detection is done by PptPresentation from the file name alone.
            return PptPresentation.IsPptx(file.FileName);
        }

        public override int ProcessPages(ImGearFile file, ImGearFormatParams prms)
        {
            // A null file gives -1 instead of a slide count.
            if (file == null) return -1;
            return PptPresentation.GetNumberOfSlides(file.FileName);
        }

        /// <summary>
        /// Raster loading is not offered; callers always get null and must use LoadPage or
        /// LoadDocument.
        /// </summary>
        public override ImageGear.Core.ImGearRasterPage LoadRasterPage(ImGearFile file, int slide, ImGearIOProgress progress, ImGearFormatParams prms)
        { return null; }
        public override ImageGear.Core.ImGearPage LoadPage(ImGearFile file, int slide, ImGearIOProgress progress, ImGearFormatParams prms)
        {
            if (file == null) return null;
            // The presentation is disposed when the block ends, after the slide part has been
            // wrapped into the page; the page gets index 0 whatever slide number was requested.
            using (PptPresentation ppt = new PptPresentation())
            {
                // A file that PptPresentation cannot open is reported as
                // INVALID_HEADER_FOR_FORMAT.
                if (!ppt.Open(file.FileName, false)) ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid format");
                // Requests one part starting at the given slide; a null or empty result makes the
                // method return null.
                OfficeXmlDocument[] parts = ppt.GetSlides(slide, 1);
                if (parts == null || parts.Length < 1) return null;
                return new ImageGear.Formats.Office.ImGearPowerPointPage(new PptSlide(parts[0]), 0);
            }
        }
        public override void SavePage(ImGearPage page, ImGearFile fileName, int slide, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions saveOptions, ImGearFormatParams prms)
        { ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "SavePage for PPT doesn't supported."); }

        public override ImGearDocument LoadDocument(ImGearFile file, int pageFrom, int pageTo, ImGearIOProgress progress, ImGearFormatParams prms)
        {
            if (file == null) return null;
            // Unlike LoadPage, the open presentation is handed to ImGearPowerPointDocument and is
            // not disposed in this method.
            PptPresentation ppt = new PptPresentation();
            if (!ppt.Open(file.FileName, false)) ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid format");
            // Negative bounds are normalized: pageFrom becomes 0, and a negative pageTo becomes
            // the number of slides after pageFrom, never below 0. For example, 10 slides with
            // pageFrom 3 give pageTo 7, and pageFrom 12 gives 0.
            if (pageFrom < 0) pageFrom = 0;
            if (pageTo < 0) pageTo = Math.Max(0, ppt.NumberOfSlides - pageFrom);

            return new ImGearPowerPointDocument(ppt, pageFrom, pageTo);
        }

        public override void SaveDocument(ImGearDocument doc, ImGearFile file, int pageFrom, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions saveOptions, ImGearFormatParams prms)
        { ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "SaveDocument for PPT doesn't supported."); }

        /// <summary>
        /// Neither format can be saved, so no compression is ever reported as available.
        /// </summary>
        public override bool IsCompressionAvailable(ImageGear.Core.ImGearPage page, ImGearCompressions compression, ImGearSaveOptions saveOptions)
        {
            return false;
        }

        /// <summary>
        /// Empty subclass so CreateParams can return a storage-specific type; it adds no settings.
        /// </summary>
        private class FormatParams : ImGearFormatParams
        {
            internal FormatParams() : base()
            { }
        }
    }

    internal class ImGearExcelStorage : ImGearFormatStorage
    {
        public ImGearExcelStorage() : base()
        {
            this.Format = ImGearFormats.Excel;
            Name = "MS Excel";
            DefaultExtension = ".xls";
            OpenFilter = "MS Excel files|*.xlsx";
            SaveFilter = "MS Excel files|*.xlsx";
        }

        public override ImGearFormatParams CreateParams()
        {
            return new FormatParams();
        }

        public override bool IsSupported(ImGearFile file)
        {
            if (file == null) return false;
            return ExcelBook.IsXlsx(file.FileName);
        }

        public override int ProcessPages(ImGearFile file, ImGearFormatParams prms)
        {
            if (file == null) return -1;
            return ExcelBook.GetNumberOfSheets(file.FileName);
        }

        public override ImageGear.Core.ImGearRasterPage LoadRasterPage(ImGearFile file, int page, ImGearIOProgress progress, ImGearFormatParams prms)
        { return null; }
        public override ImageGear.Core.ImGearPage LoadPage(ImGearFile file, int page, ImGearIOProgress progress, ImGearFormatParams prms)
        {
            // Single sheets are not loaded as pages; the request is reported as INTERNAL_FAILURE
            // through ImGearException.
            ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "LoadPage for Excel doesn't supported.");
            return null;
        }
        public override void SavePage(ImGearPage page, ImGearFile fileName, int pageNumber, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions saveOptions, ImGearFormatParams prms)
        { ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "SavePage for Excel doesn't supported."); }

        public override ImGearDocument LoadDocument(ImGearFile file, int pageFrom, int pageTo, ImGearIOProgress progress, ImGearFormatParams prms)
        {
            if (file == null) return null;
            ExcelBook book = new ExcelBook();
            if (!book.Open(file.FileName, false)) ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid format");

            // Unlike the PowerPoint path, pageFrom and pageTo are passed on without normalization.
            return new ImGearExcelBookDocument(book, pageFrom, pageTo);
        }

        public override void SaveDocument(ImGearDocument doc, ImGearFile file, int pageFrom, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions saveOptions, ImGearFormatParams prms)
        { ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "SaveDocument for Excel doesn't supported."); }

        public override bool IsCompressionAvailable(ImageGear.Core.ImGearPage page, ImGearCompressions compression, ImGearSaveOptions saveOptions)
        {
            return false;
        }

        private class FormatParams : ImGearFormatParams
        {
            internal FormatParams() : base()
            { }
        }
    }
}
