/*
 * Reads and writes PDF for the ImageGear format framework by wrapping PdfDocument. Reading opens
 * the stream with the password from the format options, and ReadDocument returns a document of
 * null placeholders plus the clamped page window it covers. Both write methods share one flow.
 * They load what the stream already holds unless the mode is SaveMode_New, build a source document
 * from the given page or pages, insert or replace pages by saving mode, then rewind the stream and
 * save over it.
 */
using System.Windows.Forms;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.PDF;
using ImageGear.Formats.Vector;
using b;
using c;


namespace FileStorage
{
	/// <summary>
	/// Instances come only from Create, since the constructor is private.
	/// </summary>
	internal class PdfFormatHandler : FileFormatBase
	{		
		public static IImGearFormat Create()
		{
			return new PdfFormatHandler();
		}

		private PdfFormatHandler()
		{
			this.Init_HW();
			this.Init_FmtCmds();
		}

		
		/// <summary>
		/// Detection rests only on the type ImGearPDF reports for the stream, so a POSTSCRIPT
		/// stream, which the writers accept, still yields false.
		/// </summary>
		public override bool CanBeDetected(DataStream IOStream)
		{
			bool bRes = false;

			if (ImGearPDF.GetFormatType(IOStream) == ImGearMetadataFormats.PDF)
				bRes = true;

			return bRes;
		}
		
		/// <summary>
		/// The whole document is opened just to read PageCount and is then disposed.
		/// </summary>
		public override int GetPageCount(DataStream IOStream, ImGearFormatOptions FrmtOptions)
		{
			PdfDocument Doc = null;
			// The cast throws InvalidCastException unless the caller passed a PdfOptions instance,
			// and the same holds in every method that reads these options.
			PdfOptions ImGearPDFFrmtOptions = (PdfOptions)FrmtOptions;

			int iPageCount = 0;

			Doc = PdfDocument.OpenStreamWithPassword(IOStream, ImGearPDFFrmtOptions.Password);
			iPageCount = Doc.PageCount;
			Doc.Dispose();

			return iPageCount;
		}

		/// <summary>
		/// No thumbnail is extracted, and callers always get null.
		/// </summary>
		public override ImGearRasterPage ReadThumbnail(DataStream IOStream, int PageNum, IGFormatCommands options, ImGearFormatOptions FrmtOptions)
		{
			return null;
		}

		public override ImGearPage ReadPage(DataStream IOStream, int PageNum, IGFormatCommands Options, ImGearFormatOptions FrmtOptions)
		{
			PdfDocument Doc = null;
			PdfOptions ImGearPDFFrmtOptions = (PdfOptions)FrmtOptions;
			ImGearPDFPage PDFPage = null;

			Doc = PdfDocument.OpenStreamWithPassword(IOStream, ImGearPDFFrmtOptions.Password);

			// PageNum goes straight to GetPage with no range check here.
			PDFPage = new ImGearPDFPage(Doc.GetPage(PageNum), ImGearMetadataFormats.PDF);

			Doc.Dispose();
			
			return PDFPage;
		}

		public override void WriteStdPage(
			ImGearPage Page,
			DataStream IOStream,
			int PageNum,
			ImGearCompressions Compression,
			ImGearSavingModes SaveMode,
			ImGearSaveOptions SaveOptions,
			ImGearFormatOptions FrmtOptions)
		{
			// A request for no compression becomes the default compression, and that value is what
			// AttachPage receives for raster pages.
			if(Compression == ImGearCompressions.Compression_None)
				Compression = ImGearCompressions.Compression_Default;

			PdfOptions ImGearPDFFrmtOptions = (PdfOptions)FrmtOptions;

			PdfDocument newDoc = null;
			// Only non-new modes read the existing stream. PDF content is opened, and PostScript
			// is converted using the POSTSCRIPT filter's Width, Height, JobOptionsFile and
			// AutoPosition parameters. Any other type leaves newDoc null, so a blank document
			// replaces it.
			if (SaveMode != ImGearSavingModes.SaveMode_New)
			{
				switch (ImGearPDF.GetFormatType(IOStream))
				{
					case ImGearMetadataFormats.PDF:
						newDoc = PdfDocument.OpenStreamWithPassword(IOStream, ImGearPDFFrmtOptions.Password);
						break;
					case ImGearMetadataFormats.POSTSCRIPT:
						{
							int imageWidth = (int)ImGearFileFormats.Filters.Get(ImGearFormats.POSTSCRIPT).Parameters.GetByName("Width").Value;
							int imageHeight = (int)ImGearFileFormats.Filters.Get(ImGearFormats.POSTSCRIPT).Parameters.GetByName("Height").Value;
							string strJobOptionsFile = (string)ImGearFileFormats.Filters.Get(ImGearFormats.POSTSCRIPT).Parameters.GetByName("JobOptionsFile").Value;
							bool bJobOptionsAutoPosition = (bool)ImGearFileFormats.Filters.Get(ImGearFormats.POSTSCRIPT).Parameters.GetByName("AutoPosition").Value;
							newDoc = PdfDocument.ConvertPostScriptStream(IOStream, imageWidth, imageHeight, strJobOptionsFile, bJobOptionsAutoPosition);
						}
						break;
				}
			}

			if (newDoc == null)
				newDoc = PdfDocument.Create();

			PdfDocument srcDoc = null;
			int pageNumToAdd = 0;

			bool bNeedDispose = true;

			// A PDF page is copied from its own document at its index, so that document is not
			// disposed here. Vector pages are rejected. Any other page becomes page 0 of a
			// temporary document built with the option sizes, compatibility, opacity and forced
			// colour space.
			if (Page is ImGearPDFPage)
			{
				srcDoc = ((ImGearPDFPage)Page).PDFPage.PDFDoc;
				pageNumToAdd = ((ImGearPDFPage)Page).PDFPage.IndexInDoc;
				bNeedDispose = false;
			}
			else if (Page is ImGearVectorPage)
			{
				ImGearException.ThrowError(ImGearErrorCodes.NOT_SUPPORTED);
			}
			else if (Page != null)
			{
				srcDoc = PdfDocument.Create();
				ImGearColorSpaceIDs forceColorspace = ImGearColorSpaceIDs.NotSpecified;

				if (SaveOptions != null)
					forceColorspace = SaveOptions.ForceColorspace;

				srcDoc.AttachPage(0, Page, Compression,
					ImGearPDFFrmtOptions.Width,
					ImGearPDFFrmtOptions.Height,
					ImGearPDFFrmtOptions.Compatibility,
					ImGearPDFFrmtOptions.StampOpaque,
					forceColorspace);
				pageNumToAdd = 0;
			}
			else
			{
				srcDoc = PdfDocument.Create();
			}

			// New and Append pass the fixed positions -1 and -2, while Insert and Replace use
			// PageNum. Exactly one page, pageNumToAdd, is taken from srcDoc.
			switch (SaveMode)
			{
				case ImGearSavingModes.SaveMode_New:
					newDoc.InsertPages(-1, srcDoc, pageNumToAdd, 1, (ushort)0);
					break;
				case ImGearSavingModes.SaveMode_Append:
					newDoc.InsertPages(-2, srcDoc, pageNumToAdd, 1, (ushort)0);
					break;
				case ImGearSavingModes.SaveMode_Insert:
					newDoc.InsertPages(PageNum, srcDoc, pageNumToAdd, 1, (ushort)0);
					break;
				case ImGearSavingModes.SaveMode_Replace:
					newDoc.ReplacePages(PageNum, srcDoc, pageNumToAdd, 1, true);
					break;
			}

			// Rewinding starts the save at offset 0, so in non-new modes the document read from
			// this stream is written back over the same bytes.
			IOStream.Seek(0, IGSeekOrigin.Begin);

			newDoc.SaveDocument(ImGearPDFFrmtOptions.SaveFlags, ImGearPDFFrmtOptions.MajorVersion, ImGearPDFFrmtOptions.MinorVersion, IOStream);

			// Only a temporary source document is disposed, and newDoc is always disposed because
			// it was opened, converted or created here.
			if (bNeedDispose)
				srcDoc.Dispose();
			
			newDoc.Dispose();
		}

		public override ImGearDocument ReadDocument(DataStream IOStream, int StartPageNumber, int PageCount, IGFormatCommands Options, ImGearFormatOptions FrmtOptions)
		{
			PdfOptions ImGearPDFFrmtOptions = (PdfOptions)FrmtOptions;

			ImGearPDFDocument imGearPDFDoc = null;
			PdfDocument pdfDoc = PdfDocument.OpenStreamWithPassword(IOStream, ImGearPDFFrmtOptions.Password);
			imGearPDFDoc = new ImGearPDFDocument(pdfDoc);

			int iStart = 0;

			// Start is clamped to the last page and count to the pages left. With 10 pages,
			// StartPageNumber 12 gives iStart 9, and PageCount -1 then gives iCount 1.
			// StartPageNumber 3 with PageCount 20 gives iCount 7.
			if (StartPageNumber < 0)
			{
				iStart = 0;
			}
			else if (StartPageNumber >= pdfDoc.PageCount)
			{
				iStart = pdfDoc.PageCount - 1;
			}
			else
			{
				iStart = StartPageNumber;
			}

			int iCount = 0;

			if (PageCount < 0 || PageCount > (pdfDoc.PageCount - iStart))
			{
				iCount = pdfDoc.PageCount - iStart;
			}
			else
			{
				iCount = PageCount;
			}

			for (int i = iStart; i < iStart + iCount; i++)
			{
				((ImGearPDFDocumentPageArray)(imGearPDFDoc.Pages)).Add(null); //add a place holder for each page
			}

			// This window is what WriteDocument copies when the document is written back.
			imGearPDFDoc.ActualStart = iStart;
			imGearPDFDoc.ActualCount = iCount;

			return imGearPDFDoc;
		}

		public override void WriteDocument(ImGearDocument Doc,
			DataStream IOStream, int StartPageFile, ImGearCompressions Compression,
			ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, ImGearFormatOptions FrmtOptions)
		{
			if (Compression == ImGearCompressions.Compression_None)
				Compression = ImGearCompressions.Compression_Default;

			PdfOptions ImGearPDFFrmtOptions = (PdfOptions)FrmtOptions;

			PdfDocument newDoc = null;
			if (SaveMode != ImGearSavingModes.SaveMode_New)
			{
				switch (ImGearPDF.GetFormatType(IOStream))
				{
					case ImGearMetadataFormats.PDF:
						newDoc = PdfDocument.OpenStreamWithPassword(IOStream, ImGearPDFFrmtOptions.Password);
						break;
					case ImGearMetadataFormats.POSTSCRIPT:
						{
							int imageWidth = (int)ImGearFileFormats.Filters.Get(ImGearFormats.POSTSCRIPT).Parameters.GetByName("Width").Value;
							int imageHeight = (int)ImGearFileFormats.Filters.Get(ImGearFormats.POSTSCRIPT).Parameters.GetByName("Height").Value;
							string strJobOptionsFile = (string)ImGearFileFormats.Filters.Get(ImGearFormats.POSTSCRIPT).Parameters.GetByName("JobOptionsFile").Value;
							bool bJobOptionsAutoPosition = (bool)ImGearFileFormats.Filters.Get(ImGearFormats.POSTSCRIPT).Parameters.GetByName("AutoPosition").Value;
							newDoc = PdfDocument.ConvertPostScriptStream(IOStream, imageWidth, imageHeight, strJobOptionsFile, bJobOptionsAutoPosition);
						}
						break;
				}
			}

			if (newDoc == null)
				newDoc = PdfDocument.Create();

			PdfDocument srcDoc = null;

			bool bNeedDispose = true;

			// A PDF document lends its own PdfDocument, which is not disposed here. Other
			// documents get a temporary PDF built from their pages.
			if (Doc is ImGearPDFDocument)
			{
				srcDoc = ((ImGearPDFDocument)Doc).PDFDoc;
				bNeedDispose = false;
			}
			else if (Doc != null)
			{
				srcDoc = PdfDocument.Create();

				ImGearColorSpaceIDs forceColorspace = ImGearColorSpaceIDs.NotSpecified;

				if (SaveOptions != null)
					forceColorspace = SaveOptions.ForceColorspace;

				// Pages are walked from last to first and each is attached at position 0. With
				// pages A, B and C, the calls attach C, then B, then A, which gives A, B, C if
				// attaching at 0 puts a page in front.
				for (int i = Doc.Pages.Count; i > 0; i--)
				{
					srcDoc.AttachPage(0, Doc.Pages[i - 1], Compression,
						ImGearPDFFrmtOptions.Width,
						ImGearPDFFrmtOptions.Height,
						ImGearPDFFrmtOptions.Compatibility,
						ImGearPDFFrmtOptions.StampOpaque,
						forceColorspace);
				}
			}
			else
			{
				srcDoc = PdfDocument.Create();
			}

			// For a PDF document the copied range is the window set by ReadDocument, so one read
			// with start 2 and count 3 copies source pages 2 to 4. Other documents copy all their
			// pages from 0.
			int srcstart = 0;
			// A null document contributes no pages.
			int srccount = Doc != null ? Doc.Pages.Count : 0;

			if (Doc is ImGearPDFDocument)
			{
				srcstart = ((ImGearPDFDocument)Doc).ActualStart;
				srccount = ((ImGearPDFDocument)Doc).ActualCount;
			}
	
			// The positions are the same as in WriteStdPage, but StartPageFile is the target and
			// srccount pages move at once.
			switch (SaveMode)
			{
				case ImGearSavingModes.SaveMode_New:
					newDoc.InsertPages(-1, srcDoc, srcstart, srccount, (ushort)0);
					break;
				case ImGearSavingModes.SaveMode_Append:
					newDoc.InsertPages(-2, srcDoc, srcstart, srccount, (ushort)0);
					break;
				case ImGearSavingModes.SaveMode_Insert:
					newDoc.InsertPages(StartPageFile, srcDoc, srcstart, srccount, (ushort)0);
					break;
				case ImGearSavingModes.SaveMode_Replace:
					newDoc.ReplacePages(StartPageFile, srcDoc, srcstart, srccount, true);
					break;
			}

			IOStream.Seek(0, IGSeekOrigin.Begin);
			newDoc.SaveDocument(ImGearPDFFrmtOptions.SaveFlags, ImGearPDFFrmtOptions.MajorVersion, ImGearPDFFrmtOptions.MinorVersion, IOStream);
			
			if (bNeedDispose)
				srcDoc.Dispose();
			
			newDoc.Dispose();
		}

		/// <summary>
		/// This delegates wholly to ImGearPDF.CanWriteImGearPage, and WriteStdPage still rejects
		/// vector pages at write time.
		/// </summary>
		public override bool CanWrite(ImGearPage Page, ImGearCompressions CompressionCanWrite, ImGearSaveOptions saveOptions)
		{
			return ImGearPDF.CanWriteImGearPage(Page, CompressionCanWrite, saveOptions);
		}

		/// <summary>
		/// The class adds nothing to ImGearFormatOptions, so Password, Width, Height and the save
		/// settings read above come from the base type.
		/// </summary>
		private class PdfOptions : ImGearFormatOptions
		{
			public PdfOptions()
			{
			}
		}
	}
}
