/*
 * Pseudo-inverse filter: each spectrum value is divided by the PSF where the PSF magnitude reaches
 * the threshold and set to zero elsewhere. The constructor rejects a negative threshold.
 */
using System;

namespace FourierTransform
{
internal sealed class ThresholdInverseFilter : FrequencyFilterBase2
   {
   double threshold = 0.0;

   public ThresholdInverseFilter(ImageGear.Core.ImGearRasterPage page, double[] psfData, int psfSize, double dThreshold) :
      base(page, psfData, psfSize)
      {
      if(dThreshold < 0.0)
         {
         ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Parameter threshold needs to be non-negative!");
         }
      this.threshold = dThreshold;
      }
      
   protected override void DoFiltering(double[] reData, double[] imData, double[] rePSF, double[] imPSF, int size)
      {
      for(int index = 0; index < size; index++)
         {
         double magnitude = Math.Sqrt(rePSF[index] * rePSF[index] + imPSF[index] * imPSF[index]);
         if(magnitude < this.threshold)
            {
            reData[index] = imData[index] = 0;
            }
         else
            {
            // A Pseudo-Inverse filter is defined in the frequency domain as follows:
            // P*(u,v) / (|P(u,v)|^^2), (u,v): |P(u,v)| >= K
            // 0,                       (u,v): |P(u,v)| < K
            // where K is a threshold 
            double re = (reData[index] * rePSF[index] + imData[index] * imPSF[index]) / (magnitude * magnitude);
            // Computes D * conj(P) / |P|^2, which equals D / P. The real part waits in re because
            // reData is still read here. With P = 2 and D = 4 + 2i, the result is 2 + i.
            imData[index] = -(reData[index] * imPSF[index] - imData[index] * rePSF[index]) / (magnitude * magnitude);
            reData[index] = re;
            }
         }
      }
   }
}
