/*
 * These shared page checks underlie every verifier method. isPageValid refuses null or empty
 * pages; isColorPageValid also refuses alpha, extra channels and YUV-flagged colour spaces.
 */
using ImageGear.Core;
using ImageGear.Processing.Internal;

namespace ImageGear.Processing
{
    public sealed partial class ImGearEffectsVerifier
    {
        internal bool isPageValid(ImGearRasterPage page)
        {
            if(page == null)
                return false;
            
            // The license check comes after the null test, so a null page returns false without
            // it.
            ImGearLicense.CheckLicense(ImGearBase.IG_BASE_NPS_PROCESSING, ResourceStrings.Get(536));
            
            bool bResult = !page.DIB.IsEmpty();
            return bResult;
        }

        internal bool isColorPageValid(ImGearRasterPage page)
        {
            if (!isPageValid(page))
                return false;

            if (page.DIB.ColorSpace.ContainsAlpha)
                return false;

            if (page.DIB.ColorSpace.ContainsExtra)
                return false;

            if ((page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.CSID_YUV) == ImGearColorSpaceIDs.CSID_YUV)
                return false;

            return true;
        }
    }
}
