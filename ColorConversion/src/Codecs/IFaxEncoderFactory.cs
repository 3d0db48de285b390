/*
 * Creates fax encoders bound to an output stream for Group 4, MMR, and Group 3 one- and
 * two-dimensional coding. Every variant takes bit-order and pixel-inversion flags and the raster
 * length. The Group 3 variants also take a type and either a strip count or end-of-line flags.
 */
using App.Metadata;
using ImageGear.Core;
using ImageGear.Formats;

namespace Codecs;

internal interface IFaxEncoderFactory
{
	IFaxEncoder CreateGroup4Encoder(EndianStream stream, bool bitsReversed, bool invertPixels, int RasterLength);

	IFaxEncoder CreateMMREncoder(EndianStream stream, bool bitsReversed, bool invertPixels, int RasterLength);

	IFaxEncoder CreateGroup32DEncoder(EndianStream stream, IGGroup31dTypes Type, bool bitsReversed, bool invertPixels, int RasterLength, int StripCount);

	IFaxEncoder CreateGroup31DEncoder(EndianStream stream, bool bitsReversed, bool invertPixels, int RasterLength, IGGroup31dTypes type, bool writeFirstEOL, bool skipLastEOL);
}
