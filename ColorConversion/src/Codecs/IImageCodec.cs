/*
 * Extends the image format contract with the work a codec does on an EndianStream: detecting the
 * format, counting pages, reading a page, a thumbnail or a page range, and writing a page or a
 * whole document. IsDetected fills an IGDetectData by reference, and ReadData and ReadDocumentData
 * take that same detection data as an argument. CanWrite takes the same page, compression and save
 * options that WriteData takes, so a write can be checked before it is attempted.
 */
using App.Metadata;
using ImageGear.Core;
using ImageGear.Formats;

namespace Codecs;

internal interface IImageCodec : IImGearFormat
{
	ImGearFormatParameters InternalParameters { get; }

	bool IsDetected(EndianStream stream, ImGearLoadOptions options, ref IGDetectData DetectData);

	int GetPageCount(EndianStream stream);

	ImGearPage ReadData(EndianStream stream, int pageNum, IGFormatCommands options, IGDetectData DetectData, ImGearLoadOptions loadOptions = null);

	ImGearRasterPage ReadThumbnailData(EndianStream stream, int pageNum, IGFormatCommands options);

	ImGearDocument ReadDocumentData(EndianStream stream, int startPageNum, int pageCount, IGFormatCommands options, IGDetectData DetectData);

	/// <summary>
	/// saveOptions defaults to null, so callers that have no options can leave it out, both here
	/// and in WriteDocumentData.
	/// </summary>
	void WriteData(ImGearPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions = null);

	void WriteDocumentData(ImGearDocument doc, EndianStream stream, int startPageFile, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions saveOptions = null);

	bool CanWrite(ImGearPage page, ImGearCompressions compression, ImGearSaveOptions saveOptions = null);
}
