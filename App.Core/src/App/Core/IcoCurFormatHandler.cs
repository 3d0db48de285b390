/*
 * Handles cursor images by passing every read, write, detection and page-creation request to a new
 * IcoCurFormat object made inside that call. Because no instance is kept in fields, nothing is
 * carried from one call to the next, such as from DecodeHeader to DecodePixels; whatever those
 * steps share must come through their arguments, such as the FormatInfoBase header.
 */
using App.Core;
using TiffCodecs;
using Codecs;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Formats;
namespace App.Core{
	internal partial class IcoCurFormatHandler:RasterFormatBase
	{


		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			IcoCurFormat format = new IcoCurFormat();
			return format.PrepareSavingParams(page, frmtOptions, compression, saveOptions, allocateBuffers);
		}

		public IcoCurFormatHandler()
		{
			// Runs the base-class setup when the handler is built, before any format method is
			// called.
			this.Initialize();
		}

		public override FormatOptions GetOptions()
		{
			// Returns null, so callers get no format-specific options object from this handler.
			return null;
		}

		public override int GetPageCount(EndianStream Stream, FormatOptions FrmtOptions)
		{
			IcoCurFormat format = new IcoCurFormat();
			return ((ImageFormatBase)format).GetPageCount(Stream, FrmtOptions);
		}

		public override PageCollectionBase DecodeDocumentHeader(EndianStream stream, bool readMetaData, FormatOptions frmtOptions)
		{
			IcoCurFormat format = new IcoCurFormat();
			return format.DecodeDocumentHeader(stream, readMetaData, frmtOptions);
		}

		public override bool CanBeDetected(EndianStream igStream)
		{
			IcoCurFormat format = new IcoCurFormat();
			// Checks the stream against the CUR identifier only, so detection accepts cursor data.
			return format.CheckIcoCurSignature(igStream, IcoCurFormat.IcoCurIDs.CUR);
		}

		public override FormatInfoBase DecodeHeader(EndianStream igStream, int PageNum, bool ReadMetaData, FormatOptions frmtOptions)
		{
			IcoCurFormat format = new IcoCurFormat();
			return format.DecodeHeader(igStream, PageNum, ReadMetaData, frmtOptions);
		}

		public override void WritePage(ImGearRasterPage Page, EndianStream Stream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions)
		{
			IcoCurFormat format = new IcoCurFormat();
			// Writes with the same CUR identifier that CanBeDetected checks, so files saved here
			// can be detected when read back.
			format.WriteImageData(Page, Stream, Compression, frmtOptions, IcoCurFormat.IcoCurIDs.CUR, saveOptions);
		}

		public override void DecodePixels(ImGearRasterPage igPage, EndianStream igStream, FormatInfoBase UniHdr)
		{
			IcoCurFormat format = new IcoCurFormat();
			format.DecodePixels(igPage, igStream, UniHdr);
		}

		public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
		{
			IcoCurFormat format = new IcoCurFormat();
			return format.CreatePage(formatHeader);
		}
	}
}
