/*
 * Builds a Group 3/4 fax decoder from bit-order and pixel-inversion settings.
 */
namespace Codecs;

internal interface IGroup34DecoderFactory
{
	IFaxDecoder CreateGroup34Decoder(bool bitsReversed, bool invertPixels);
}
