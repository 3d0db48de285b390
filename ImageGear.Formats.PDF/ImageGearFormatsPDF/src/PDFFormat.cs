/*
 * Plugs PDF into the format framework. The constructor sets display strings and registers named
 * control parameters with default values. getDefaultInternalParams reads those parameters back
 * into an InternalParams object, which every load and save method casts its parameter argument to.
 * Loads open a PDFDocumentDccObject from the file, take a count, page or document from it and
 * dispose it. Saves build a target document and a source document, move pages between them
 * according to the saving mode, rewind the file and write the target. Metadata reads and writes go
 * through a full document load.
 */
using System;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime;
using System.Security;
using System.Security.Policy;
using System.Text;


using ImageGear.Core;
using ImageGear.Formats;

namespace ImageGear.Formats.PDF
{
	internal class PDFFormat : ImGearFormatByField
	{
		/// <summary>
		/// internalInit must run before the parameters are registered. getDefaultInternalParams
		/// depends on every parameter added by initFormatParameters.
		/// </summary>
		public PDFFormat()
		{
			internalInit();
			initFormatParameters();
		}
		/// <summary>
		/// Each call builds a fresh instance, so no state is shared between callers.
		/// </summary>
		public static IImGearFormat Instance()
		{
			return new PDFFormat();
		}
		private void internalInit()
		{
            Format = ImGearFormats.PDF;

			Name = ImGear.StringTable.GetString(415);
			LongName = ImGear.StringTable.GetString(420);
			FormatString = ImGear.StringTable.GetString(453);
			FilterMask = ImGear.StringTable.GetString(474);
		}

		/// <summary>
		/// Each parameter is keyed by a string-table name. getDefaultInternalParams looks up the
		/// same keys and unboxes each Value with a fixed cast. A default registered with a
		/// different boxed type than that cast, for example a long where (int) is read, would make
		/// the read throw InvalidCastException.
		/// </summary>
		private void initFormatParameters()
		{
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(519), ImGearPDFTextEncoding.NONE));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(544), false));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(583), 0));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(602), 0));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(623), (int)ImGearPDF.DefaultPSResolution));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(646), (int)ImGearPDF.DefaultPSResolution));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(669), ImGearPSType.POSTSCRIPT));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(678), ImGearPSLevel.LEVEL_3));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(689), (int)ImGearPDF.DefaultJpegQuality));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(700), 0));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(711), 0));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(724), ImGearPDFSmoothFlags.NONE));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(747), ""));
			m_FormatParams.Add(new ImGearControlParameter(ImGear.StringTable.GetString(776), true));
		}

		/// <summary>
		/// Values are copied from the current parameter collection on each call. A value changed in
		/// m_FormatParams after construction therefore shows up in every later InternalParams.
		/// </summary>
		public override TImGearFmtInternalParams getDefaultInternalParams()
		{
			InternalParams internalParams = new InternalParams();

			internalParams.TextEncoding =
				(ImGearPDFTextEncoding)m_FormatParams.GetByName(ImGear.StringTable.GetString(519)).Value;
			internalParams.UseHandler =
				(bool)m_FormatParams.GetByName(ImGear.StringTable.GetString(544)).Value;
			internalParams.DisplayResolutionX =
				(int)m_FormatParams.GetByName(ImGear.StringTable.GetString(583)).Value;
			internalParams.DisplayResolutionY =
				(int)m_FormatParams.GetByName(ImGear.StringTable.GetString(602)).Value;
			internalParams.WidthHeightTolerance =
				(int)m_FormatParams.GetByName(ImGear.StringTable.GetString(623)).Value;
			internalParams.RotateAngleTolerance =
				(int)m_FormatParams.GetByName(ImGear.StringTable.GetString(646)).Value;
			internalParams.PSType =
				(ImGearPSType)m_FormatParams.GetByName(ImGear.StringTable.GetString(669)).Value;
			internalParams.PSLevel =
				(ImGearPSLevel)m_FormatParams.GetByName(ImGear.StringTable.GetString(678)).Value;
			internalParams.JpegQuality =
				(int)m_FormatParams.GetByName(ImGear.StringTable.GetString(689)).Value;
			internalParams.StartPage =
				(int)m_FormatParams.GetByName(ImGear.StringTable.GetString(700)).Value;
			internalParams.EndPage =
				(int)m_FormatParams.GetByName(ImGear.StringTable.GetString(711)).Value;
			internalParams.SmoothFlag =
				(ImGearPDFSmoothFlags)m_FormatParams.GetByName(ImGear.StringTable.GetString(724)).Value;
			internalParams.Password =
				(string)m_FormatParams.GetByName(ImGear.StringTable.GetString(747)).Value;
			internalParams.CheckForEmbeddedVectors =
				(bool)m_FormatParams.GetByName(ImGear.StringTable.GetString(776)).Value;
			return internalParams;
		}

		public override bool IsMine(ImGearFile file)
		{
			bool result = false;
			if (ImGearPDF.DetectFileFormat(file) == ImGearMetadataFormats.PDF)
			{
				result = true;
			}
			return result;
		}

		/// <summary>
		/// Opens the whole document with the resolution, password and vector-check settings only to
		/// read its Count, then disposes it.
		/// </summary>
		public override int GetPageCountEx(ImGearFile file, TImGearFmtInternalParams newParam)
		{
			InternalParams param = (InternalParams)newParam;
			PDFDocumentDccObject obj = PDFDocumentDccObject.CreateFromFile(file, param.DisplayResolutionX, param.DisplayResolutionY, param.Password, param.CheckForEmbeddedVectors);
			int result = obj.Count;
			obj.Dispose();
			return result;
		}

		public override ImGearRasterPage LoadRasterPageEx(ImGearFile file, int nPage, ImGearCC cc, TImGearFmtInternalParams newParam)
		{
			return null;
		}

		override public ImGearPage LoadPageEx(ImGearFile file, int nPage, ImGearCC cc, TImGearFmtInternalParams newParam)
		{
			InternalParams param = (InternalParams)newParam;
			ImGearPDFPage pdfPage = null;
			PDFDocumentDccObject doc = PDFDocumentDccObject.CreateFromFile(file, 
				param.DisplayResolutionX, param.DisplayResolutionY, 
				param.Password, param.CheckForEmbeddedVectors);
			// The page object wraps doc.GetPage(nPage) before the document opened for this call is
			// disposed.
			pdfPage = new ImGearPDFPage(doc.GetPage(nPage), ImGearMetadataFormats.PDF);
			doc.Dispose();
			return pdfPage;
		}

		public override void SavePageEx(ImGearPage page, ImGearFile file, int nPage, 
			ImGearCompressions cmp, ImGearSavingModes mode, ImGearSaveOptions options, TImGearFmtInternalParams newParam)
		{
			// Unlock(true) runs before any work. A NONE compression is replaced by FAX_G3 for
			// raster pages added below.
			ImGearLicense.Unlock( true );
			if (cmp == ImGearCompressions.NONE)
				cmp = ImGearCompressions.FAX_G3;

			InternalParams param = (InternalParams)newParam;
			// This string is read from the TIF filter's parameters. It is used only when the
			// existing file is detected as Fax.
			string regString = (string)ImGearFileFormats.Filters.Get(ImGearFormats.TIF).Parameters.GetByName(ImGear.StringTable.GetString(801)).Value;
			PDFDocumentDccObject doc = null;
			// For every mode except OVERWRITE, the existing file becomes the target. A Fax file is
			// converted through TIFF, and a PDF is opened limited to StartPage..EndPage.
			// OVERWRITE, or any other detected format, leaves doc null, and a new empty document
			// is created next.
			if (mode != ImGearSavingModes.OVERWRITE)
			{
				switch (ImGearPDF.DetectFileFormat(file))
				{
					case ImGearMetadataFormats.Fax:
						doc = PDFDocumentDccObject.CreateFromTIFF(file, regString);
						break;
					case ImGearMetadataFormats.PDF:
						doc = PDFDocumentDccObject.CreateFromFile(file, param.StartPage, param.EndPage, param.Password, param.CheckForEmbeddedVectors);
						break;
				}
			}
			if (doc == null)
				doc = PDFDocumentDccObject.Create();

			PDFDocumentDccObject pdfDccPage = null;
			int idx = 0;
			bool autoDisposePage = true;
			ImGearColorSpaceIDs forcedCs;
			// An ImGearPDFPage supplies its own DCC object and page index, which belong to that
			// page and so are not disposed here. A vector page is rejected with INVALID_PARAM. Any
			// other page is added at index 0 of a temporary document. A null page yields an empty
			// temporary document.
			if (page is ImGearPDFPage)
			{
				pdfDccPage = ((ImGearPDFPage)page).DCC.obj;
				idx = ((ImGearPDFPage)page).DCC.PageIndex;
				autoDisposePage = false;
			}
			else if (page is ImGearVectorPage)
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_PARAM); 
			else if (page != null)
			{
				pdfDccPage = PDFDocumentDccObject.Create();
				forcedCs = ImGearColorSpaceIDs.UNKNOWN;
				if (options != null)
					forcedCs = options.ForceColorspace;
				ImGearPage curPage = ImGearLicense.Unlock(page);
				pdfDccPage.AddPage(0,
								curPage, cmp, param.TextEncoding, param.UseHandler, 
								param.DisplayResolutionX, param.DisplayResolutionY, forcedCs);
				idx = 0;
			}
			else
				pdfDccPage = PDFDocumentDccObject.Create();
			// The mode picks the position argument: -1, -2, nPage with InsertPages, or nPage with
			// ReplacePages. One page is always taken from idx. A mode outside these four moves
			// nothing, but the target is still saved.
			switch (mode)
			{
				case ImGearSavingModes.OVERWRITE:
					doc.InsertPages(-1, pdfDccPage, idx, 1, 0);
					break;
				case ImGearSavingModes.APPEND:
					doc.InsertPages(-2, pdfDccPage, idx, 1, 0);
					break;
				case ImGearSavingModes.INSERT:
					doc.InsertPages(nPage, pdfDccPage, idx, 1, 0);
					break;
				case ImGearSavingModes.REPLACE:
					doc.ReplacePages(nPage, pdfDccPage, idx, 1, true);
					break;
			}

			// Rewinds the stream so Save writes from the start of the file.
			file.Position( 0, SeekOrigin.Begin );
			
			doc.Save(param.PSType, param.PSLevel, param.TextEncoding, file);

			// Only the temporary source document built in this method is disposed.
			if (autoDisposePage)
				pdfDccPage.Dispose();
			doc.Dispose();
		}

		override public ImGearDocument LoadDocument(ImGearFile fileIn, int param, int count, ImGearCC cc, TImGearFmtInternalParams newParam)
		{
			InternalParams rwParams = (InternalParams)newParam;
			ImGearPDFDocument page = null;
			PDFDocumentDccObject doc = PDFDocumentDccObject.CreateFromFile(fileIn, rwParams.DisplayResolutionX, rwParams.DisplayResolutionY, rwParams.Password, rwParams.CheckForEmbeddedVectors);
			page = new ImGearPDFDocument(doc, cc);

			// Clamps the requested range to the document. With Count 5, param 7 gives pageIndex 4,
			// and count -1 then gives pageCount 1. With param 2 and count 10, pageCount is 5 - 2 =
			// 3.
			int pageIndex = 0;
			if (param < 0)
				pageIndex = 0;
			else if (param >= doc.Count)
				pageIndex = doc.Count - 1;
			else
				pageIndex = param;

			int pageCount = 0;
			if (count < 0 || count > (doc.Count - pageIndex))
				pageCount = doc.Count - pageIndex;
			else
				pageCount = count;

			// Adds one null placeholder per page in the range. The page content stays in the DCC
			// document held by the ImGearPDFDocument.
			for (int i = pageIndex; i < pageIndex + pageCount; i++)
			{
				ImGearPDFDocumentPageArray pdfPage = (ImGearPDFDocumentPageArray)page.Pages;
				int pageNumber = pdfPage.AddPage(null);
			}

			// SaveDocumentEx later uses StartPage and PageCount as the source range when this
			// document is saved.
			page.StartPage = pageIndex;
			page.PageCount = pageCount;

            page.Metadata.Format = ImGearMetadataFormats.PDF;

			// If no child exists, a new PDF tree with tag 15 is attached. Otherwise an existing
			// root tree is retagged as PDF/15, and its first child, if it is also a tree, as
			// PDF/16.
			if (page.Metadata.Child == null )
			{
				page.Metadata.Child = new ImGearMetadataTree( ImGearMetadataFormats.PDF, 15 );
			}
			else
			{
				ImGearMetadataNode childNode = page.Metadata.Child;

				if( childNode is ImGearMetadataTree )
				{
					childNode.Format = ImGearMetadataFormats.PDF;
					childNode.Tag = 15;
					childNode = ((ImGearMetadataTree)childNode).Children[0];

					if( childNode is ImGearMetadataTree )
					{
						childNode.Format = ImGearMetadataFormats.PDF;
						childNode.Tag = 16;
					}
				}
			}

			return page;
		}


		override public ImGearMetadataHead ReadMetadataEx(ImGearFile fileIn, ImGearLoadOptions options)
		{
			ImGearMetadataHead head = new ImGearMetadataHead();
			// Returns the empty head when the loaded document is not an ImGearPDFDocument.
			// Otherwise it takes that document's Metadata and disposes the document.
			ImGearDocument doc = ImGearFileFormats.LoadDocument( fileIn.Stream, 0, 0 );

			if( doc is ImGearPDFDocument )
			{
			ImGearPDFDocument pdfDoc = doc as ImGearPDFDocument;
				head = pdfDoc.Metadata;
				pdfDoc.Dispose();
			}
			return head;
		}

		override public ImGearMetadataHead ReadMetadataExByIndex(ImGearFile fileIn, int idx, ImGearLoadOptions options)
		{
			// Builds the head with an empty PDF tree without reading the file.
			ImGearMetadataHead head = new ImGearMetadataHead();
			head.Child = new ImGearMetadataTree( ImGearMetadataFormats.PDF, 
				15 );
		
			return head;
		}

		override public void WriteMetadataEx( ImGearFile sourceFile, ImGearFile destinationFile, ImGearMetadataHead head )
		{			
			// Loads all pages (count -1), applies the head and writes the whole document to the
			// destination in OVERWRITE mode. If the source does not load as an ImGearPDFDocument,
			// nothing is written.
			ImGearDocument doc = ImGearFileFormats.LoadDocument( sourceFile.Stream, 0, -1 );
			if( doc is ImGearPDFDocument )
			{
				ImGearPDFDocument pdfDoc = doc as ImGearPDFDocument;
				pdfDoc.WriteMetadata( head );
				pdfDoc.Save( destinationFile.Stream, ImGearSavingFormats.PDF, 0, 0, -1, ImGearSavingModes.OVERWRITE );
				pdfDoc.Dispose();
			}
		}

		public override void SaveDocumentEx(ImGearDocument doc, ImGearFile data, int nFirstPage, ImGearCompressions cmp, ImGearSavingModes mode, ImGearSaveOptions options, TImGearFmtInternalParams newParam)
		{
			ImGearLicense.Unlock( true );
			if (cmp == ImGearCompressions.NONE)
				cmp = ImGearCompressions.FAX_G3;
			
			InternalParams param = (InternalParams)newParam;
			string regString = (string)ImGearFileFormats.Filters.Get(ImGearFormats.TIF).Parameters.GetByName(ImGear.StringTable.GetString(801)).Value;
			PDFDocumentDccObject pdfDccDoc = null;
			// The target is chosen the same way as in SavePageEx. An existing Fax or PDF file is
			// used for non-OVERWRITE modes; otherwise a new empty document is created.
			if (mode != ImGearSavingModes.OVERWRITE)
			{
				switch (ImGearPDF.DetectFileFormat(data))
				{
					case ImGearMetadataFormats.Fax:
						pdfDccDoc = PDFDocumentDccObject.CreateFromTIFF(data, regString);
						break;
					case ImGearMetadataFormats.PDF:
						pdfDccDoc = PDFDocumentDccObject.CreateFromFile(data, param.StartPage, param.EndPage, param.Password, param.CheckForEmbeddedVectors);
						break;
				}
			}
			if (pdfDccDoc == null)
				pdfDccDoc = PDFDocumentDccObject.Create();

			PDFDocumentDccObject pdfDccPage = null;
			bool autoDisposePage = true;
			ImGearColorSpaceIDs forcedCs;
			// An ImGearPDFDocument lends its DCC object, which is not disposed here. Other
			// documents have each page inserted at index 0 from last to first, which keeps the
			// order. For pages A, B, C this gives [C], then [B,C], then [A,B,C].
			if (doc is ImGearPDFDocument)
			{
				pdfDccPage = ((ImGearPDFDocument)doc).obj;
				autoDisposePage = false;
			} 
			else if (doc != null)
			{
				pdfDccPage = PDFDocumentDccObject.Create();
				
				forcedCs = ImGearColorSpaceIDs.UNKNOWN;
				if (options != null)
					forcedCs = options.ForceColorspace;

				for( int i = doc.Pages.Count; i >0 ; i--)
				{
					ImGearPage curPage = ImGearLicense.Unlock(doc.Pages[i - 1]);
					pdfDccPage.AddPage(0,
						curPage, cmp, param.TextEncoding, param.UseHandler, 
						param.DisplayResolutionX, param.DisplayResolutionY, forcedCs);
				}
			}
			else
				pdfDccPage = PDFDocumentDccObject.Create();

			// Defaults to every page of the temporary source. An ImGearPDFDocument instead
			// supplies the range recorded by LoadDocument.
			int startPage = 0, pageCount = doc.Pages.Count;
			if (doc is ImGearPDFDocument)
			{
				startPage = ((ImGearPDFDocument)doc).StartPage;
				pageCount = ((ImGearPDFDocument)doc).PageCount;
			}
			switch (mode)
			{
				case ImGearSavingModes.OVERWRITE:
					pdfDccDoc.InsertPages(-1, pdfDccPage, startPage, pageCount, 0);
					break;
				case ImGearSavingModes.APPEND:
					pdfDccDoc.InsertPages(-2, pdfDccPage, startPage, pageCount, 0);
					break;
				case ImGearSavingModes.INSERT:
					pdfDccDoc.InsertPages(nFirstPage, pdfDccPage, startPage, pageCount, 0);
					break;
				case ImGearSavingModes.REPLACE:
					pdfDccDoc.ReplacePages(nFirstPage, pdfDccPage, startPage, pageCount, true);
					break;
			}

			data.Position( 0, SeekOrigin.Begin );
			try
			{
				// On failure the two ImGearPDF exception checks run before the original exception
				// is rethrown. The finally block disposes the documents whether Save succeeds or
				// not.
				pdfDccDoc.Save(param.PSType, param.PSLevel, param.TextEncoding, data);
			}
			catch (Exception)
			{
				ImGearPDF.__CheckForExceptions();
				ImGearPDF.__CheckException();
				throw;
			}
			finally
			{
				if (autoDisposePage)
					pdfDccPage.Dispose();
				pdfDccDoc.Dispose();
			}
		}

		override public bool IsPageCompatible(ImGearPage page,
			ImGearCompressions compression, ImGearSaveOptions options)
		{
			return ImGearPDF.IsPageCompatible(page, compression, options);
		}

		/// <summary>
		/// A plain field bag filled by getDefaultInternalParams. Every method casts newParam to
		/// this type, so any other TImGearFmtInternalParams subtype throws InvalidCastException.
		/// </summary>
		private class InternalParams : TImGearFmtInternalParams
		{
			public ImGearPDFTextEncoding TextEncoding;
			public bool UseHandler;
			public int DisplayResolutionX;
			public int DisplayResolutionY;
			public int WidthHeightTolerance;
			public int RotateAngleTolerance;
			public ImGearPSType PSType;
			public ImGearPSLevel PSLevel;
			public int JpegQuality;
			public int StartPage;
			public int EndPage;
			public ImGearPDFSmoothFlags SmoothFlag;
			public string Password;
			public bool CheckForEmbeddedVectors;

			public InternalParams()
			{
			}
		}

	}	
}
