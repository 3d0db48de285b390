/*
 * Writing factory for the Group34 strip codec: A returns a new BRB bound to the given stream and
 * ignores the context and writer arguments.
 */
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;

namespace A
{
    internal class ZQB : XQB.UQB
    {
        public ZQB()
        {
        }
        public override XQB.VQB A(ImGearDIB image, XQB.NQB info, KF stream, RM context, WH writer)
        {
            return new BRB(image, info, stream);
        }
        public override XQB.StripCodecType B
        {
            get
            {
                return XQB.StripCodecType.Group34;
            }
        }
    }
}
