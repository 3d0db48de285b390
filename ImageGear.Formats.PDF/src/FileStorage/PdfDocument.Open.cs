// Written from its callers (FileStorage/PdfFormat.cs and the page array of part 127): the members
// of the engine document that PdfFormat names and PdfDocument.cs does not hold.
using System;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.PDF;

namespace FileStorage
{
	internal partial class PdfDocument
	{
		/// <summary>
		/// Opens the document that a format read is given. The engine document in the files has
		/// no setting for the caching type or for layers, and no default password, so the
		/// document is opened with the password alone (OpenStreamWithPassword).
		/// </summary>
		public static PdfDocument GetRealPDFDocument(EndianStream stream, string password, bool getDefaultPwd,
			int cachingType, bool enableLayers)
		{
			return OpenStreamWithPassword(stream, password);
		}

		/// <summary>
		/// Puts a raster page into the document as a PDF page. The code that does it is not in the
		/// files (only its helpers, GetImageCodecsMapForConversion and the decode parameters,
		/// are), so it stops with an error.
		/// </summary>
		public void AppendImage(int index, ImGearPage page, ImGearCompressions compression, int jpegQuality,
			int prgbQuality, string password, bool getDefaultPwd, ImGearColorSpaceIDs forceColorspace)
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET,
				"The code that puts a raster page into a PDF document is not in the files.");
		}

		// The page array's form of the same job (part 127's engine wrapper).
		public void InsertPage(int index, ImGearPage page, ImGearCompressions compression,
			ImGearPDFTextEncoding textEncoding, bool compressedStreams, int fontEmbeddingFlags, int encryptionFlags, int reserved)
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET,
				"The code that puts a raster page into a PDF document is not in the files.");
		}
	}
}
