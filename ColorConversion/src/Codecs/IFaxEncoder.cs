/*
 * Encodes rows given as run-end arrays into a stream, between StartEncoding and a FinishEncoding
 * call.
 */
using App.Metadata;
using ImageGear.Formats;

namespace Codecs;

internal interface IFaxEncoder
{
	void StartEncoding();

	void FinishEncoding(bool writeRTC);

	void FinishEncoding();

	void EncodeAndWriteRow(EndianStream stream, int[] RunEndsRaster, int length, bool isLastRowInStrip);
}
