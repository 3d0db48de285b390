/*
 * Connects PDF files to the ImageGear format interface: it detects PDF data, counts pages, reads
 * one page or a range of pages, and writes a page or a whole document. Reading opens the stream as
 * a PdfDocument using the password, caching and layer settings from PdfFormatOptions. GetPageCount
 * and ReadPage dispose that document before returning, while ReadDocument hands it to the
 * ImGearPDFDocument it returns. Both write methods run in the same order: get a target document,
 * build a source document, insert or replace pages according to the save mode, rewind the stream,
 * save, then dispose the target and any source they created. ReadThumbnail returns null.
 */
namespace FileStorage
{
	using App.Metadata;
	using Codecs;
	using global::ImageGear.Core;
	using global::ImageGear.Formats;
	using global::ImageGear.Formats.PDF;
	using System.IO;

	internal partial class PdfFormat : ImageFormatBase
	{
		/// <summary>
		/// Factory that returns a new instance, so the constructor's option setup and filter
		/// registration run on every call.
		/// </summary>
		public static IImGearFormat Create()
		{
			return (new PdfFormat());
		}

		public PdfFormat()
		{
			InitializeOptions();
			RegisterFilter();
		}

		public override bool CanBeDetected(EndianStream IOStream)
		{
			bool Res = false;

			// Only an ImGearPDF result counts as detected, so every other result from
			// GetFileFormat, PDFX included, returns false.
			if (ImGearPDF.GetFileFormat(IOStream) == ImGearMetadataFormats.ImGearPDF)
			{
				Res = true;
			}

			return Res;
		}

		public override int GetPageCount(EndianStream IOStream, FormatOptions FrmtOptions)
		{
			// The cast requires FrmtOptions to be a PdfFormatOptions; any other type throws
			// InvalidCastException here.
			PdfFormatOptions arg = (PdfFormatOptions)FrmtOptions;

			PdfDocument aRealPDFDocument = PdfDocument.GetRealPDFDocument(IOStream,
				arg.Password,
				arg.GetDefaultPwd,
				arg.CachingType,
				arg.EnableLayers);
			// The count is read before Dispose because the native document is released right
			// after.
			int Result = aRealPDFDocument.PageCount;
			aRealPDFDocument.Dispose();
			return Result;
		}

		public override ImGearRasterPage ReadThumbnail(EndianStream IOStream, int PageNum
			, IGFormatCommands options, FormatOptions FrmtOptions)
		{
         return null;
		}

		public override ImGearPage ReadPage(EndianStream IOStream, int PageNum, IGFormatCommands Options,
         FormatOptions FrmtOptions)
		{
			PdfFormatOptions arg = (PdfFormatOptions)FrmtOptions;

			ImGearPDFPage aResult = null;
			PdfDocument aLoaded = PdfDocument.GetRealPDFDocument(IOStream,
				arg.Password, arg.GetDefaultPwd, arg.CachingType, arg.EnableLayers);

			// The page wrapper is built from aLoaded before aLoaded is disposed at the next step.
			aResult = new ImGearPDFPage(aLoaded.GetPage(PageNum),
				ImGearMetadataFormats.ImGearPDF);
			aLoaded.Dispose();

			return aResult;
		}

		public override void WriteStdPage(ImGearPage Page, EndianStream IOStream, int PageNum,
			ImGearCompressions Compression, ImGearSavingModes SaveMode,
         ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
		{
			// NONE is mapped to AUTO before it is passed to AppendImage.
			if (Compression == ImGearCompressions.NONE)
			{
				Compression = ImGearCompressions.AUTO;
			}

			PdfFormatOptions _fOptions = (PdfFormatOptions)FrmtOptions;

			// This password comes from the CONTAINER filter's "Password" parameter rather than
			// from the options, and it is used only when the existing stream is detected as PDFX.
			string Password = (string)(ImGearFileFormats.Filters
				.Get(ImGearFormats.CONTAINER)
				.Parameters.GetByName("Password").Value);

			PdfDocument real_document = null;

			// In every mode except OVERWRITE, the target is the stream's current content. For
			// OVERWRITE, or for any other detected format, a new empty document is created below.
			if (SaveMode != ImGearSavingModes.OVERWRITE)
			{
				switch (ImGearPDF.GetFileFormat(IOStream))
				{
					case ImGearMetadataFormats.PDFX:
						real_document = PdfDocument.OpenStreamWithPassword(IOStream, Password);
						break;
					case ImGearMetadataFormats.ImGearPDF:
                  // An existing ImGearPDF target is opened with TargetPassword and
                  // TargetGetDefaultPwd, not with the Password used to encrypt newly built page
                  // content.
                  real_document = PdfDocument.GetRealPDFDocument(IOStream, _fOptions.TargetPassword, _fOptions.TargetGetDefaultPwd, _fOptions.CachingType, _fOptions.EnableLayers);
						break;
				}
			}

			if (null == real_document)
			{
				real_document = PdfDocument.Create();
			}

			PdfDocument page_document = null;
			int page_index = 0;
			// Set to true when this method creates the source document, so that it disposes that
			// source after saving.
			bool disposeFlag = true;

			if (Page is ImGearPDFPage)
			{
				page_document = ((ImGearPDFPage)Page).PDFPage.PDFDoc;
				page_index = ((ImGearPDFPage)Page).PDFPage.IndexInDoc;
				// this document will be disposed by
				// ((ImGearPDFPage)Page).PDFPage.PDFDoc
				disposeFlag = false;
			}
			else if (Page is ImGearVectorPage)
			{
				// Vector pages are rejected with CANT_SAVE_FORMAT before anything is written to
				// the stream.
				ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT);
			}
			else if (null != Page)
			{
				page_document = PdfDocument.Create();
				ImGearColorSpaceIDs forceColorspace = ImGearColorSpaceIDs.NONE;
				if (null != SaveOptions)
				{
					forceColorspace = SaveOptions.ForceColorspace;
				}
				// A raster page is rendered into a fresh document as its only page, so page_index
				// stays 0. When SaveOptions is null, the forced color space stays NONE.
				page_document.AppendImage(
					0, Page, Compression, _fOptions.JPEGQuality, _fOptions.PRGBQuality,
					_fOptions.Password, _fOptions.GetDefaultPwd,
					forceColorspace);
				page_index = 0;
			}
			else
			{
				page_document = PdfDocument.Create();
			}

			// Each mode copies exactly one page, starting at page_index. OVERWRITE inserts before
			// the first page, APPEND after the last, and INSERT and REPLACE use the caller's
			// PageNum.
			switch (SaveMode)
			{
				case ImGearSavingModes.OVERWRITE:
					real_document.InsertPages((int)ImGearPDFPageNumber.BEFORE_FIRST_PAGE, page_document,
						page_index, 1, 0);
					break;
				case ImGearSavingModes.APPEND:
					real_document.InsertPages((int)ImGearPDFPageNumber.LAST_PAGE, page_document,
						page_index, 1, 0);
					break;
				case ImGearSavingModes.INSERT:
					real_document.InsertPages(PageNum, page_document, page_index, 1,
						0);
					break;
				case ImGearSavingModes.REPLACE:
					real_document.ReplacePages(PageNum, page_document, page_index, 1,
						true);
					break;
			}
			// The stream is flushed and rewound so that SaveDocument writes the whole document
			// from offset 0, over the old bytes.
			IOStream.Flush();
			IOStream.Seek(0, IGSeekOrigin.BEGIN);
			real_document.SaveDocument(_fOptions.SavingFlags, _fOptions.Revision,
				_fOptions.JPEGQuality, IOStream);

			if (disposeFlag)
			{
				page_document.Dispose();
			}
			real_document.Dispose();
		}

		public override ImGearDocument ReadDocument(EndianStream IOStream, int StartPageNumber,
			int PageCount, IGFormatCommands Options, FormatOptions FrmtOptions)
		{
			PdfFormatOptions _fOptions = (PdfFormatOptions)FrmtOptions;

			ImGearPDFDocument result = null;
			PdfDocument real_document = PdfDocument.GetRealPDFDocument(IOStream,
				_fOptions.Password, _fOptions.GetDefaultPwd, _fOptions.CachingType, _fOptions.EnableLayers);

			result = new ImGearPDFDocument(real_document);

			int fisrtIndex = 0;
			// Clamps the start into the document. With 5 pages, a start of 7 becomes 4 and a start
			// of -2 becomes 0.
			if (StartPageNumber < 0)
			{
				fisrtIndex = 0;
			}
			else if (StartPageNumber >= real_document.PageCount)
			{
				fisrtIndex = real_document.PageCount - 1;
			}
			else
			{
				fisrtIndex = StartPageNumber;
			}

			int aPageCount = 0;
			// A negative count, or one past the end, takes the rest of the pages. With 5 pages and
			// a start of 3, counts of -1 or 10 give 2, and a count of 1 stays 1.
			if (PageCount < 0 || PageCount > real_document.PageCount - fisrtIndex)
			{
				aPageCount = real_document.PageCount - fisrtIndex;
			}
			else
			{
				aPageCount = PageCount;
			}

			// Adds one null entry per page in the range, so Pages.Count equals aPageCount even
			// though no page content is read here.
			for (int i = fisrtIndex; i < fisrtIndex + aPageCount; i++)
			{
				((ImGearPDFDocumentPageArray)result.Pages).AddInternal(null);
			}

			// Records the range on the result; WriteDocument uses ActualStart and ActualCount as
			// the source range when this document is saved.
			result.ActualStart = fisrtIndex;
			result.ActualCount = aPageCount;

			result.Metadata.Format = ImGearMetadataFormats.ImGearPDF;
			result.Metadata.Child = new ImGearMetadataTree(
				ImGearMetadataFormats.ImGearPDF, (int)ImGearMetadataFormats.ImGearPDF);

			return result;
		}

		public override void WriteDocument(ImGearDocument Doc, EndianStream IOStream,
			int StartPageFile, ImGearCompressions Compression, ImGearSavingModes SaveMode,
         ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
		{
			if (Compression == ImGearCompressions.NONE)
			{
				Compression = ImGearCompressions.AUTO;
			}

			PdfFormatOptions _fOptions = (PdfFormatOptions)FrmtOptions;

			string Password = (string)(ImGearFileFormats.Filters
				.Get(ImGearFormats.CONTAINER)
				.Parameters.GetByName("Password").Value);

			PdfDocument real_document = null;

			if (SaveMode != ImGearSavingModes.OVERWRITE)
			{
				switch (ImGearPDF.GetFileFormat(IOStream))
				{
					case ImGearMetadataFormats.PDFX:
						real_document = PdfDocument.OpenStreamWithPassword(IOStream, Password);
						break;
					case ImGearMetadataFormats.ImGearPDF:
                  real_document = PdfDocument.GetRealPDFDocument(IOStream, _fOptions.TargetPassword, _fOptions.TargetGetDefaultPwd, _fOptions.CachingType, _fOptions.EnableLayers);
						break;
				}
			}

			if (null == real_document)
			{
				real_document = PdfDocument.Create();
			}

			PdfDocument doc_document = null;
			bool disposeFlag = true;

			if (Doc is ImGearPDFDocument)
			{
				// The PDF document keeps ownership of its PdfDocument, so it is copied from
				// directly and not disposed here.
				doc_document = ((ImGearPDFDocument)Doc).PDFDoc;
				disposeFlag = false;
			}
			else if (null != Doc)
			{
				doc_document = PdfDocument.Create();
				ImGearColorSpaceIDs forceColorspace = ImGearColorSpaceIDs.NONE;
				if (null != SaveOptions)
				{
					forceColorspace = SaveOptions.ForceColorspace;
				}
				// Pages are passed from last to first, each with a first argument of 0, the same
				// argument WriteStdPage uses for its single page.
				for (int i = Doc.Pages.Count; i > 0; i--)
				{
					doc_document.AppendImage(
						0, Doc.Pages[i - 1], Compression,
						_fOptions.JPEGQuality, _fOptions.PRGBQuality,
						_fOptions.Password, _fOptions.GetDefaultPwd,
						forceColorspace);
				}
			}
			else
			{
				doc_document = PdfDocument.Create();
			}

			// A non-PDF source is copied from index 0 across all of its pages. An
			// ImGearPDFDocument supplies the range that ReadDocument recorded.
			int FistPageIndex = 0;
			int PageCount = Doc != null ? Doc.Pages.Count : 0;
			if (Doc is ImGearPDFDocument)
			{
				FistPageIndex = ((ImGearPDFDocument)Doc).ActualStart;
				PageCount = ((ImGearPDFDocument)Doc).ActualCount;
			}

			switch (SaveMode)
			{
				case ImGearSavingModes.OVERWRITE:
					real_document.InsertPages((int)ImGearPDFPageNumber.BEFORE_FIRST_PAGE,
						doc_document, FistPageIndex, PageCount,
						0);
					break;
				case ImGearSavingModes.APPEND:
					real_document.InsertPages((int)ImGearPDFPageNumber.LAST_PAGE,
						doc_document, FistPageIndex, PageCount,
						0);
					break;
				case ImGearSavingModes.INSERT:
					real_document.InsertPages(StartPageFile,
						doc_document, FistPageIndex, PageCount,
						0);
					break;
				case ImGearSavingModes.REPLACE:
					real_document.ReplacePages(StartPageFile,
						doc_document, FistPageIndex, PageCount,
						true);
					break;
			}

			// The stream is rewound so that the save starts at offset 0.
			IOStream.Seek(0, IGSeekOrigin.BEGIN);
			try
			{
				try
				{
					real_document.SaveDocument(_fOptions.SavingFlags, _fOptions.Revision, _fOptions.JPEGQuality,
						IOStream);
				}
				catch (System.Exception)
				{
					// After a failed save, license registration and the license check run, and
					// then the original exception is rethrown with its stack intact, unless one of
					// those two calls throws first.
					ImGearPDF.RegisterLicense();
					ImGearPDF.CheckLicense();
					throw;
				}
			}
			finally
			{
				// Runs on success and on failure, so both the target and any source built here are
				// released.
				if (disposeFlag)
				{
					doc_document.Dispose();
				}
				real_document.Dispose();
			}
		}

		public override bool CanWrite(ImGearPage Page, ImGearCompressions Compression,
			ImGearSaveOptions SaveOptions)
		{
			// Whether a page can be written is decided entirely by ImGearPDF.WritePDFToFile for
			// the given page, compression and options.
			return ImGearPDF.WritePDFToFile(Page, Compression, SaveOptions);
		}

		private partial class PdfFormatOptions : FormatOptions
		{
			public PdfFormatOptions()
			{
			}
		}
	}


}
