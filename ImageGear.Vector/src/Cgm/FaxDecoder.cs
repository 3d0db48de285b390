// Written for the build from its caller (CgmReader, CCITT-compressed raster tiles): the fax decoder.
// It is part 187's App.Core.CcittDecoder (the same constructor and the core's IFaxDecoder).
namespace Cgm
{
    internal class FaxDecoder : App.Core.CcittDecoder
    {
        public FaxDecoder(bool bitsReversed, bool invertPixels)
            : base(bitsReversed, invertPixels)
        {
        }
    }
}
