/*
 * Decodes fax-compressed data from an EndianStream into a DIB, with one method per scheme: Group 3
 * one- and two-dimensional, Group 4, MMR and uncompressed. Each method takes the compressed size,
 * a row count and a starting row.
 */
using App.Metadata;
using ImageGear.Core;
using ImageGear.Formats;

namespace Codecs;

internal interface IFaxDecoder
{
	void DecodeG31d(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos, bool isHuffman, bool skipEOL, bool plainHuffman);

	void DecodeG4(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos);

	void DecodeUncompressed(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos);

	void DecodeG4MMR(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos);

	void DecodeG32d(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos);
}
