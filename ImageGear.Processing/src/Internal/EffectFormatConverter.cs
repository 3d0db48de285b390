/*
 * Temporarily reshapes a page in place into a format that a named effect supports, then restores
 * it. The constructor looks the effect name up in the GetSupportedFormats table and converts the
 * page to RGB when the table does not list its colour space for that effect. It also changes the
 * channel depths when no fitting row lists the page's bit depth. Restore must then be called on
 * the same instance to undo both changes.
 */
using System;
using ImageGear.Processing;
using ImageGear.Core;

namespace ImageGear.Processing.Internal
{
    class EffectFormatConverter
    {
        public struct SupportedFormat
        {
            // effect name
            public string EffectName;
            // bit depths
            public int BitDepth;
            // color space
            public ImGearColorSpaceIDs ColorSpace;

            public SupportedFormat(string EffectName, int BitDepth, ImGearColorSpaceIDs ColorSpace)
            {
                this.EffectName = EffectName;
                this.BitDepth = BitDepth;
                this.ColorSpace = ColorSpace;
            }
        }

        private ImGearColorSpaceIDs mOriginalColorSpace;
        private int mOriginalBitDepth;
        private int[] mOriginalChannelDepths;
        private ImGearRasterPage mPage;

        public EffectFormatConverter(ImGearRasterPage page, string effectName)
        {
            mPage = page;
            // The values -1 and RGB are "unchanged" markers that Restore tests. They are
            // overwritten only when a conversion is actually made.
            this.mOriginalBitDepth = -1;
            this.mOriginalColorSpace = ImGearColorSpaceIDs.RGB;

            SupportedFormat[] lFormats = GetSupportedFormats();
            bool bWrongColorSpace = true;
            bool bWrongBitDepth = true;
            bool bWrongRgbBitDepth = true;
            int lBitDepth = page.DIB.BitDepth;
            // The channel depths are captured before any conversion, so Restore can put back
            // exactly what the page started with.
            mOriginalChannelDepths = page.DIB.ChannelDepths;
            ImGearColorSpaceIDs lColorSpace = page.DIB.ColorSpace.Value;

            bool b48BitsAvailable = false;
            int i;
            for (i = 0; i < lFormats.Length; i++)
            {
                if (lFormats[i].BitDepth == 48)
                {
                    if (lFormats[i].EffectName.Equals(effectName))
                        b48BitsAvailable = true;
                }
                // A depth counts only for the colour space it is listed with: the page's own, or
                // RGB when the page is converted to RGB.
                if (lFormats[i].BitDepth == lBitDepth)
                {
                    if (lFormats[i].EffectName.Equals(effectName))
                    {
                        if (lFormats[i].ColorSpace == lColorSpace)
                            bWrongBitDepth = false;
                        if (lFormats[i].ColorSpace == ImGearColorSpaceIDs.RGB)
                            bWrongRgbBitDepth = false;
                    }
                }
                if (lFormats[i].ColorSpace == lColorSpace)
                {
                    if (lFormats[i].EffectName.Equals(effectName))
                        bWrongColorSpace = false;
                }
            }

            // Once the page is going to RGB, only depth rows listed under RGB count. Example: a
            // 48-bit page in an unlisted space, for the resource-595 effect, gets no depth change,
            // because row 1 lists 48 under RGB.
            if (bWrongColorSpace)
                bWrongBitDepth = bWrongRgbBitDepth;

            if (bWrongColorSpace)
            {
                this.mOriginalColorSpace = lColorSpace;
                // The colour conversion comes first, so the three-entry depth arrays below are
                // applied to the converted page.
                ImGearRasterProcessing.ConvertColorSpace(page, new ImGearColorSpace(ImGearColorSpaceIDs.RGB));
            }
            if (bWrongBitDepth)
            {
                this.mOriginalBitDepth = lBitDepth;
                // An unlisted depth becomes 16 bits per channel when the effect has any 48-bit
                // row, and 8 bits per channel otherwise.
                if (b48BitsAvailable)
                    ImGearRasterProcessing.ChangeChannelDepths(page, new int[] { 16, 16, 16 });
                else
                    ImGearRasterProcessing.ChangeChannelDepths(page, new int[] { 8, 8, 8 });
            }
        }

        public static SupportedFormat[] GetSupportedFormats()
        {
            // The array size must match the nine rows filled below. An effect named in no row
            // leaves every flag true, so any page is converted to RGB and to 8 bits per channel.
            SupportedFormat[] lFormats = new SupportedFormat[9];

            lFormats[0] = new SupportedFormat(ResourceStrings.Get(595), 24, ImGearColorSpaceIDs.RGB);
            lFormats[1] = new SupportedFormat(ResourceStrings.Get(595), 48, ImGearColorSpaceIDs.RGB);
            lFormats[2] = new SupportedFormat(ResourceStrings.Get(624), 24, ImGearColorSpaceIDs.RGB);
            lFormats[3] = new SupportedFormat(ResourceStrings.Get(624), 48, ImGearColorSpaceIDs.RGB);
            lFormats[4] = new SupportedFormat(ResourceStrings.Get(635), 24, ImGearColorSpaceIDs.RGB);
            lFormats[5] = new SupportedFormat(ResourceStrings.Get(644), 24, ImGearColorSpaceIDs.RGB);
            lFormats[6] = new SupportedFormat(ResourceStrings.Get(644), 48, ImGearColorSpaceIDs.RGB);
            lFormats[7] = new SupportedFormat(ResourceStrings.Get(644), 32, ImGearColorSpaceIDs.CSID_HIGHG22_RGB);
            lFormats[8] = new SupportedFormat(ResourceStrings.Get(644), 64, ImGearColorSpaceIDs.CSID_HIGHG22_RGB);

            return lFormats;
        }

        public void Restore()
        {
            // A page that started as RGB is never converted back here, because RGB is also the
            // "unchanged" marker.
            if (mOriginalColorSpace != ImGearColorSpaceIDs.RGB)
                ImGearRasterProcessing.ConvertColorSpace(mPage, new ImGearColorSpace(mOriginalColorSpace));
            if (mOriginalBitDepth != -1)
                ImGearRasterProcessing.ChangeChannelDepths(mPage, mOriginalChannelDepths);
        }
    }
}
