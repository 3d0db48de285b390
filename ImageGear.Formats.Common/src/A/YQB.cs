/*
 * Reading factory for the Group34 strip codec: A ignores the stream and context and returns a new
 * ARB for the given image and strip info.
 */
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;

namespace A
{
    internal class YQB : XQB.RQB
    {
        public YQB()
        {
        }
        public override XQB.SQB A(ImGearDIB image, XQB.NQB info, KF stream, MQ context)
        {
            return new ARB(image, info);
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
