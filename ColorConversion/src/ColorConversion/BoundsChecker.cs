/*
 * Answers, without throwing, whether a resize to newWidth by newHeight suits the interpolation
 * option. Average and bilinear need both sizes at least the source's, and bicubic is never
 * accepted. Grayscale, preserve-black and preserve-white need both sizes at most the source's.
 */
using ImageGear.Core;
using App.Metadata;
using ImageGear.Processing;
namespace ColorConversion
{
  internal sealed class BoundsChecker
  {
    private BoundsChecker() {}

    public static bool IsWithinBounds(RunLengthDib dib, int newWidth, int newHeight, ImGearInterpolationOptions options)
    {
      if (options as ImGearAverageInterpolationOptions != null ||
        options as ImGearBilinearInterpolationOptions != null)
      {
        return newWidth >= dib.Width && newHeight >= dib.Height;
      }
      else if (options as ImGearBicubicInterpolationOptions != null)
      {
        return false;
      }
      else if (options as ImGearGrayScaleInterpolationOptions != null ||
        options as ImGearPreserveBlackInterpolationOptions != null ||
        options as ImGearPreserveWhiteInterpolationOptions != null)
      {
        return newWidth <= dib.Width && newHeight <= dib.Height;
      }
      // Any other option, including null, is accepted.
      return true;
    }
  }
}
