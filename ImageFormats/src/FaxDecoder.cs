// Written for the build from its callers (the CALS, IRC, fax, IOCA, MO:DCA, BTR and KFX codecs): the
// CCITT Group 3/4 decoder that they create with (bit order reversed, pixels inverted) and then call
// through the core's IFaxDecoder methods. It is the common-formats part's CcittDecoder (part 187,
// assembly App.Core), which implements IFaxDecoder with the same constructor.
namespace ImageGear.Formats.Common
{
    internal sealed class FaxDecoder : App.Core.CcittDecoder
    {
        public FaxDecoder(bool bitsReversed, bool invertPixels)
            : base(bitsReversed, invertPixels)
        {
        }
    }
}
