/*
 * The Raw-mode strategy. It accepts only channel layouts of equal length, proposes a copy of the
 * source layout, and creates RawColorTransform.
 */
using ImageGear.Core;
using System.Runtime.CompilerServices;

namespace ColorConversion
{
    internal sealed class RawConversionStrategy : ColorConversionFactory.IConversionStrategy
    {
        public bool IsApplicable(ColorConversionFactory.Options options)
        {
            return options.Raw;
        }

        public static readonly RawConversionStrategy Instance = new RawConversionStrategy();

        private RawConversionStrategy()
        {
        }

        public bool Exists(ImGearColorSpace sourceSpace, ImGearColorSpace destinationSpace)
        {
            // num is the destination's known channel count minus the source's.
            int num = destinationSpace.KnownChannelCount - sourceSpace.KnownChannelCount;
            bool result;
            if (sourceSpace.ContainsExtra)
            {
                // A source with extras needs more destination known channels or destination
                // extras. For example, 3 known channels plus alpha into 4 known channels passes.
                result = (0 < num || destinationSpace.ContainsExtra);
            }
            else if (destinationSpace.ContainsExtra)
            {
                // Without source extras, a destination with extras needs fewer known channels than
                // the source.
                result = (0 > num);
            }
            else
            {
                // With no extras on either side, the known channel counts must match; 3 into 4 is
                // rejected.
                result = (0 == num);
            }
            return result;
        }

        public bool Exists(ImGearColorSpace sourceSpace, int[] sourceChannels, ImGearColorSpace destinationSpace, int[] destinationChannels)
        {
            // This check does not call the family-only Exists: it tests validity for each space
            // and equal array length only.
            return ImGearColorSpace.IsValidForChannels(sourceSpace, sourceChannels) && ImGearColorSpace.IsValidForChannels(destinationSpace, destinationChannels) && sourceChannels.Length == destinationChannels.Length;
        }

        public int[] BuildSuitableChannels(ImGearColorSpace sourceSpace, int[] sourceChannels, ImGearColorSpace destinationSpace)
        {
            // Returns a clone, so the caller's source array is not shared with the result.
            int[] array = (int[])sourceChannels.Clone();
            int[] result;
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
            return new RawColorTransform(sourceSpace, sourceSpaceAttribs, sourceChannels, destinationSpace, destinationChannels, options);
        }
    }
}
