/*
 * Handles every conversion made with Raw off: it decides which color-space pairs and channel
 * layouts a ManagedColorTransform accepts, proposes a destination layout, and creates the
 * transform.
 */
using App.Metadata;
using ImageGear.Core;
using System;
using System.Runtime.CompilerServices;

namespace ColorConversion
{
    internal sealed class ManagedConversionStrategy : ColorConversionFactory.IConversionStrategy
    {
        public static readonly ManagedConversionStrategy Instance = new ManagedConversionStrategy();

        private ManagedConversionStrategy()
        {
        }

        public bool IsApplicable(ColorConversionFactory.Options options)
        {
            return !options.Raw;
        }

        public bool Exists(ImGearColorSpace sourceSpace, ImGearColorSpace destinationSpace)
        {
            // Only a conversion into indexed is restricted: the source must have as many color
            // channels as the indexed space. Every pair with a non-indexed destination passes.
            return ManagedConversionStrategy.IndexedSpace.Value != destinationSpace.Color || ManagedConversionStrategy.IndexedSpace.ColorChannelCount == sourceSpace.ColorChannelCount;
        }

        public bool Exists(ImGearColorSpace sourceSpace, int[] sourceChannels, ImGearColorSpace destinationSpace, int[] destinationChannels)
        {
            return ImGearColorSpace.IsValidForChannels(sourceSpace, sourceChannels) && ImGearColorSpace.IsValidForChannels(destinationSpace, destinationChannels) && this.Exists(sourceSpace, destinationSpace);
        }

        public int[] BuildSuitableChannels(ImGearColorSpace sourceSpace, int[] sourceChannels, ImGearColorSpace destinationSpace)
        {
            // The target color depth starts at the source's maximum color depth, or at 8 for an
            // indexed source going to another family. It is then capped by the destination
            // family's bit count. For example, a 16-bit RGB source into a family of 8 bits gives
            // 8.
            int num = (sourceSpace.Color == destinationSpace.Color || ManagedConversionStrategy.IndexedSpace.Value != sourceSpace.Color) ? BitUtils.GetRunningMax(sourceChannels, sourceSpace.KnownChannelCount) : 8;
            int num2 = BitUtils.GetColorSpaceBits(destinationSpace.Color);
            int num3 = (num2 < num) ? num2 : num;
            int num4 = sourceSpace.GetExtraChannelCount(sourceChannels);
            // A destination with extras always gets at least one extra slot. The slots are copied
            // from the source's extras when it has any, or set to num otherwise.
            int num5 = destinationSpace.ContainsExtra ? Math.Max(1, num4) : 0;
            int[] array = new int[destinationSpace.KnownChannelCount + num5];
            ArrayResizer.a(array, 0, destinationSpace.KnownChannelCount, num3);
            if (0 < num5)
            {
                if (0 < num4)
                {
                    Array.Copy(sourceChannels, sourceSpace.ExtraStartIndex, array, destinationSpace.ExtraStartIndex, num5);
                }
                else
                {
                    ArrayResizer.a(array, destinationSpace.ExtraStartIndex, num5, num);
                }
            }
            int[] result;
            // The proposed layout is checked with the channel-aware Exists, and null is returned
            // when that check fails.
            if (!this.Exists(sourceSpace, sourceChannels, destinationSpace, array))
            {
                result = null;
            }
            else
            {
                result = array;
            }
            return result;
        }

        public ColorTransform Create(ImGearColorSpace sourceSpace, object sourceSpaceAttribs, int[] sourceChannels, ImGearColorSpace destinationSpace, int[] destinationChannels, ColorTransform.Options options)
        {
            return new ManagedColorTransform(sourceSpace, sourceSpaceAttribs, sourceChannels, destinationSpace, destinationChannels, options);
        }

        private static ImGearColorSpace IndexedSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Indexed);
    }
}
