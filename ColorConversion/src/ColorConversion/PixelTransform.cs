/*
 * Base class for per-pixel color transforms, with static lookups that reuse a matching transform
 * from a caller-supplied list before creating a new one. A lookup scans the list, if one is given,
 * for the requested color space and signedness; the specific variants also match channel count and
 * bit depth, or a profile. Failing that, it asks ConverterCache or ColorConverter2 for a new
 * transform and appends it. Subclasses implement Transform on byte buffers and may override
 * ResetRow and PreTransform for per-row or per-pixel preparation.
 */
using System;
using System.Collections.Generic;
using ImageGear.Core;

namespace ColorConversion
{
    abstract class PixelTransform
    {
        /// <summary>
        /// Starts at -1 until ResetRow stores a row number.
        /// </summary>
        protected int LastRow = -1;
        protected int PreviousRow = -1;
        /// <summary>
        /// Defaults to 0. GetProfileTransform and GetUnsignedTransform set it after creation, while
        /// the default and signed lookups match only entries whose ChannelCount is 0.
        /// </summary>
        protected int ChannelCount;
        protected int BitDepth;
        protected ImGearColorSpaceIDs ColorSpace;
        protected Boolean IsSigned;
        public IImGearRGBQuad OutputPalette;

        public abstract void Transform(byte[] source, int srcOffset, byte[] result, int resOffset);

        public virtual void ResetRow(int nRowNumber)
        {
            this.LastRow = nRowNumber;
        }

        public virtual void PreTransform(byte[] source, int srcOffset, int row, int column)
        {

        }

        /// <summary>
        /// Asks reader for the pixel at srcOffset + column * pixelLegth; offset 0, column 3 and
        /// 4-byte pixels give 12. row is unused.
        /// </summary>
        public virtual void PreTransform(PixelRetriever reader, int srcOffset, int pixelLegth, int row, int column)
        {
            reader.RetrievePixel(srcOffset + column * pixelLegth);
        }

        public PixelTransform(ImGearColorSpaceIDs colorSpaceID, Boolean bSigned)
        {
            this.ColorSpace = colorSpaceID;
            this.IsSigned = bSigned;
        }

        /// <summary>
        /// Returns the first cached entry for this color space that is signed and has ChannelCount
        /// 0. Otherwise it takes one from ConverterCache.GetCached and adds it when both the result
        /// and cache are non-null. A null cache skips the lookup.
        /// </summary>
        public static PixelTransform GetSignedTransform(ImGearColorSpaceIDs colorSpaceId, List<PixelTransform> cache)
        {
            if (cache != null)
            {
                foreach (PixelTransform transform in cache)
                {
                    if (transform.ColorSpace == colorSpaceId && transform.ChannelCount == 0 && transform.IsSigned)
                    {
                        return transform;
                    }
                }
            }

            PixelTransform created = ConverterCache.GetCached(colorSpaceId);

            if (created != null && cache != null)
            {
                cache.Add(created);
            }

            return created;
        }

        /// <summary>
        /// With a profile, only unsigned ProfileTransformBase entries matching that profile, bit
        /// depth and channel count are returned, and the color-space test is never reached. Without
        /// a profile, entries match on color space, bit depth, channel count and being unsigned.
        /// </summary>
        public static PixelTransform GetProfileTransform(ImGearColorSpaceIDs colorSpaceId, ImGearColorProfile profile,
            int channelCount, int bitDepth, List<PixelTransform> cache)
        {
            if (cache != null)
            {
                foreach (PixelTransform transform in cache)
                {
                    if (profile != null)
                    {
                        if (!(transform is ProfileTransformBase) ||
                            !(transform as ProfileTransformBase).MatchesProfile(profile) || transform.BitDepth != bitDepth ||
                            transform.ChannelCount != channelCount || transform.IsSigned)
                        {
                            continue;
                        }

                        return transform;
                    }
                    if (transform.ColorSpace == colorSpaceId && transform.BitDepth == bitDepth &&
                        transform.ChannelCount == channelCount && transform.IsSigned == false)
                    {
                        return transform;
                    }
                }
            }

            PixelTransform created = ColorConverter2.CreateForProfile(colorSpaceId, profile);

            if (created != null)
            {
                if (cache != null)
                {
                    cache.Add(created);
                }

                // The entry was added before these are set, but the list holds the same object, so
                // the cached entry gets them too.
                created.ChannelCount = channelCount;
                created.BitDepth = bitDepth;
            }

            return created;
        }

        /// <summary>
        /// Same as the profileless path of GetProfileTransform, but creation goes through
        /// ColorConverter2.Create.
        /// </summary>
        public static PixelTransform GetUnsignedTransform(ImGearColorSpaceIDs colorSpaceId, int channelCount, int bitDepth,
            List<PixelTransform> cache)
        {
            if (cache != null)
            {
                foreach (PixelTransform transform in cache)
                {
                    if (transform.ColorSpace == colorSpaceId && transform.BitDepth == bitDepth &&
                        transform.ChannelCount == channelCount && transform.IsSigned == false)
                    {
                        return transform;
                    }
                }
            }

            PixelTransform created = ColorConverter2.Create(colorSpaceId);

            if (created != null)
            {
                if (cache != null)
                {
                    cache.Add(created);
                }

                created.ChannelCount = channelCount;
                created.BitDepth = bitDepth;
            }

            return created;
        }

        /// <summary>
        /// Unsigned counterpart of GetSignedTransform. The new transform comes from
        /// ColorConverter2.Create, and its channel count and bit depth are left as created.
        /// </summary>
        public static PixelTransform GetUnsignedDefaultTransform(ImGearColorSpaceIDs colorSpaceId, List<PixelTransform> cache)
        {
            if (cache != null)
            {
                foreach (PixelTransform transform in cache)
                {
                    if (transform.ColorSpace == colorSpaceId && transform.ChannelCount == 0 && !transform.IsSigned)
                    {
                        return transform;
                    }
                }
            }

            PixelTransform created = ColorConverter2.Create(colorSpaceId);

            if (created != null && cache != null)
            {
                cache.Add(created);
            }

            return created;
        }

        /// <summary>
        /// Clamps to 0..255 before the cast, so 300 gives 255 and -5 gives 0 instead of wrapping.
        /// </summary>
        protected byte ClampToByte(int value)
        {
            return (byte)(Math.Max(0, Math.Min(255, value)));
        }

        /// <summary>
        /// A uint is never negative, so only the upper bound of 255 takes effect.
        /// </summary>
        protected byte ClampUnsignedToByte(uint value)
        {
            return (byte)(Math.Max(0u, Math.Min(255u, value)));
        }

        /// <summary>
        /// After clamping, the cast drops any fraction, so 12.9 gives 12.
        /// </summary>
        protected byte ClampDoubleToByte(double value)
        {
            return (byte)(Math.Max(0d, Math.Min(255d, value)));
        }
    }
}
