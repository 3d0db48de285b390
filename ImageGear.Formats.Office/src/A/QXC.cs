// Written from its callers (part 186): no file of the part holds this class. It is the frame an Excel
// build paragraph (LTC) may carry in its style (under LTC.IC); LTC.AF draws it around the paragraph's box
// into the paragraph's own parts (E). How a frame is drawn is in no file, so E stops with an error. A style
// whose text overflows its box is marked through D (AXC.CB, called by the sheet formatter NTC); what the
// mark sets is in no file either, so D stops with an error too.
namespace A
{
    using System.Collections.Generic;
    using ImageGear.Core;

    internal class QXC
    {
        public static void D(AXC style)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The overflow mark (QXC.D) is not in the files: what marking a style as overflowing sets is missing.");
        }

        public static void E(QXC frame, LTC paragraph, NPD box, List<LMC> parts)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The paragraph frame (QXC.E) is not in the files: how a frame is drawn is missing.");
        }
    }
}
