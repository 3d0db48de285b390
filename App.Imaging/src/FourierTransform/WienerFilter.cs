namespace FourierTransform
{
/// <summary>
/// Deconvolves with conj(P)/(|P|^2 + k); a larger k damps frequencies where the PSF is weak.
/// </summary>
internal sealed class WienerFilter : FrequencyFilterBase2
   {
   double wienerConstant = 0.0;

   public WienerFilter(ImageGear.Core.ImGearRasterPage page, double[] psfData, int psfSize, double dWienerConstant) :
      base(page, psfData, psfSize)
      {
      // k must be non-negative; with k of 0 and a PSF coefficient of 0 the division yields NaN or
      // infinity.
      if(dWienerConstant < 0.0)
         {
         ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Parameter Wiener constant needs to be non-negative!");
         }
      this.wienerConstant = dWienerConstant;
      }

   protected override void DoFiltering(double[] reData, double[] imData, double[] rePSF, double[] imPSF, int size)
      {
      // A Wiener filter is defined in the frequency domain as follows: P*(u,v) / (|P(u,v)|^^2 + k), where P(u, v) 
      // is the PSF, P*(u,v) is the complex conjugate of P(u, v) and K is the Wiener constant.
      for(int index = 0; index < size; index++)
         {
         double denominator = rePSF[index] * rePSF[index] + imPSF[index] * imPSF[index]; // Denominator

         // The real part is kept in a temporary because the next line still needs the old reData.
         double re = (rePSF[index] * reData[index] + imPSF[index] * imData[index]) / (denominator + wienerConstant);
         imData[index] = (rePSF[index] * imData[index] - imPSF[index] * reData[index]) / (denominator + wienerConstant);
         reData[index] = re;
         }
      }
   }
}
