/*
 * Applies a frequency-domain filter built from point-spread data (PSF) to a raster page, one
 * channel at a time. Apply copies a channel into a double plane and runs forward FFTs on it and on
 * the PSF. It lets the subclass's DoFiltering rewrite the image spectrum in place from the PSF
 * spectrum, transforms back, and writes the clamped byte result into the same channel.
 */
using ImageGear.Core;
using ImageGear.FreqIP;

namespace FourierTransform
{
internal abstract class FrequencyFilterBase2
   {
   ImGearRasterPage rasterPage = null;
   double[] psfValues = null;
   int psfLength = 0;
   int width;
   int height;
   int channelCount;
   int dataSize;

   //---------------------------------------------------------
   public FrequencyFilterBase2(ImGearRasterPage page, double[] psfData, int psfSize)
      {
      rasterPage = page;
      channelCount = page.DIB.ChannelCount;
      width = page.DIB.Width;
      height = page.DIB.Height;
      dataSize = width * height * channelCount;

      psfValues = psfData;
      psfLength = psfSize;
      }
      
   //% -----------------------------------------------------
   public void Apply()
      {
      for(int channel = 0; channel < channelCount; channel++)
         {
      // Copy image into array of doubles.
      double[] reImage = new double[dataSize];

      // Channel samples are interleaved, so the sample at col * channelCount + channel in each
      // raster row goes to plane index row * width + col.
      for(int row = 0; row < height; row++)
         {
         ImGearArrayRef raster = rasterPage.DIB.GetRaster(row);
         for(int col = 0; col < width; col++)
            System.Array.Copy(raster.Content, raster.Offset + col * channelCount + channel, reImage, row * width + col, 1);
         }

      // Zero out imaginary data.
      double[] imImage = new double[dataSize];
      System.Array.Clear(imImage, 0, imImage.Length);

      // Compute FFT to obtain complex image.
      double[] reSpectrum = new double[dataSize];
      double[] imSpectrum = new double[dataSize];
      FftwTransform.TransformRaw(reImage, imImage, reSpectrum, imSpectrum, ImGearTransformDirections.FORWARD, ImGearFFTScalingMethods.UNITY, false, width, height);

      // Clear image data as we don't need it anymore.
      System.Array.Clear(reImage, 0, reImage.Length);

      // Copy the PSF data from double array to image data.
      if(psfLength > dataSize)
         { psfLength = dataSize; }
      // reImage is reused as the PSF plane: it was cleared after the first transform, so the PSF
      // fills its start and the rest stays zero. psfLength is a field, so the clamp above also
      // holds for later channels.
      System.Array.Copy(psfValues, 0, reImage, 0, psfLength);

      // Compute FFT to obtain PSF.
      double[] rePsf = new double[dataSize];
      double[] imPsf = new double[dataSize];
      FftwTransform.TransformRaw(reImage, imImage, rePsf, imPsf, ImGearTransformDirections.FORWARD, ImGearFFTScalingMethods.UNITY, false, width, height);

      // DoFiltering has to leave the filtered spectrum in reSpectrum and imSpectrum, which the
      // inverse transform reads next.
      DoFiltering(reSpectrum, imSpectrum, rePsf, imPsf, dataSize);

      // Compute inverse FFT.
      FftwTransform.TransformRaw(reSpectrum, imSpectrum, reImage, imImage, ImGearTransformDirections.INVERSE, ImGearFFTScalingMethods.N, false, width, height);

      // Convert data in double precision into byte precision.
      // First of all, we must threshold the data.
      byte[] result = new byte[dataSize];
      // Values are clamped to 0..255 and truncated, so 12.9 becomes 12 and -0.4 becomes 0.
      ClampToBytes(reImage, result, dataSize);

      // Copy the corrected image into final page.
      for(int row = 0; row < height; row++)
         {
         ImGearArrayRef raster = rasterPage.DIB.GetRaster(row);
         for(int col = 0; col < width; col++)
            System.Array.Copy(result, row * width + col, raster.Content, raster.Offset + col * channelCount + channel, 1);
         }
         }

      return;
      }
      
   //% -----------------------------------------------------
   void ClampToBytes(double[] source, byte[] target, int count)
      {
      for(int index = 0; index < count; index++)
         {
         if(source[index] < 0.0)
            { target[index] = 0; }
         else if(source[index] > 255.0)
            { target[index] = 255; }
         else
            { target[index] = (byte)(source[index]); }
         }
      }

   //% -----------------------------------------------------
   protected abstract void DoFiltering(double[] reData, double[] imData, double[] rePSF, double[] imPSF, int size);
   }
}
