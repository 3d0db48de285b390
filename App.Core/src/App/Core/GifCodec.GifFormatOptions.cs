/*
 * Declares an options type for GIF that adds nothing to the shared format options.
 */
namespace App.Core
{
    partial class GifCodec
    {
        class GifFormatOptions : Codecs.FormatOptions
        {

        }
    }
}
