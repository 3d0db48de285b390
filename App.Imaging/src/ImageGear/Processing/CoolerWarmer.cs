/*
 * Shifts the colour balance of a page in place in three steps. It first linearises the samples
 * with an sRGB decode table, then applies one combined matrix built from a fixed matrix, its
 * pseudo-inverse and two adaptation matrices that link the source, a fixed intermediate and the
 * destination white points. Finally it re-encodes the samples with the matching sRGB encode table.
 * Pages of bit depth 24 use 256-entry byte tables, and every other depth uses 65536-entry ushort
 * tables. The tables are rebuilt on every call and the object keeps no state; the constructor does
 * all the work.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Processing
{
    /// <summary>
    /// Encapsulates simple class for Cooler Warmer command
    ///
    /// It changes the color balance of the image in the following way.
    ///
    /// It converts the image pixels from sRGB to linear values,
    /// applies a chromatic adaptation from the source white point
    /// to the destination white point,
    /// and converts the pixels back to sRGB.
    /// </summary>
    [Obsolete("CoolerWarmer is an internal class which will be removed from the public API in a future release.")]
    public class CoolerWarmer
    {
        #region Private methods

        /// <summary>
        /// Builds the 65536-entry encode table. coeff1 is 1/2.4 and coeff3 is 1 - 1/2.4, so limit *
        /// i^coeff1 equals 1.055 * (i/65536)^(1/2.4) * 65536, and 3604.48 is 0.055 * 65536.
        /// </summary>
        private static ushort[] PrepareSRgbPowerLUT()
        {
            const double coeff1 = 0.4166666666666667;
            const double coeff2 = 12.92;
            const double coeff3 = 0.5833333333333333;

            double limit = 1.055*Math.Pow(65536, coeff3);

            var temp = new ushort[65536];
            int i;

            // Inputs below 0.0031308 * 65536, about 205, use the linear slope 12.92.
            for (i = 0; i < 0.0031308 * 65536; i++)
                temp[i] = (ushort)(i * coeff2 + 0.5);

            for (; i < 65536; i++)
                temp[i] = (ushort)Math.Min((double)65535, limit * Math.Pow(i, coeff1) - 3604.48 + 0.5);

            return temp;
        }

        /// <summary>
        /// In this decode table, inputs below 0.04045 * 65536, about 2651, are divided by 12.92,
        /// and the rest follow the 2.4 power curve capped at 65535.
        /// </summary>
        private static ushort[] PrepareSRgbInversePowerLUT()
        {
            const double coeff = 2.4;
            const double coeff2 = 12.92;

            var temp = new ushort[65536];
            int i;

            for (i = 0; i < 0.04045 * 65536; i++)
                temp[i] = (ushort)(i / coeff2 + 0.5);

            for (; i < 65536; ++i)
                temp[i] = (ushort)Math.Min(65535.0, Math.Pow((i / 65536.0 + 0.055) / 1.055, coeff) * 65536 + 0.5);

            return temp;
        }

        /// <summary>
        /// In this 8-bit encode table, 14.08 is 0.055 * 256 and only input 0 falls in the linear
        /// part; for example, 55 maps to about 128.
        /// </summary>
        private static byte[] PrepareSRgbPowerLUT8()
        {
            const double coeff1 = 0.4166666666666667;
            const double coeff2 = 12.92;
            const double coeff3 = 0.5833333333333333;

            double limit = 1.055 * Math.Pow(256, coeff3);

            var temp = new byte[256];
            int i;

            for (i = 0; i < 0.0031308 * 256; i++)
                temp[i] = (byte)(i * coeff2 + 0.5);

            for (; i < 256; i++)
                temp[i] = (byte)Math.Min(255.0, limit * Math.Pow(i, coeff1) - 14.08 + 0.5);

            return temp;
        }

        /// <summary>
        /// In this 8-bit decode table, inputs 0 to 10 are linear; 128 gives ((0.5 + 0.055) /
        /// 1.055)^2.4 * 256 + 0.5, about 55.
        /// </summary>
        private static byte[] PrepareSRgbInversePowerLUT8()
        {
            const double coeff = 2.4;
            const double coeff2 = 12.92;

            var temp = new byte[256];
            int i;

            for (i = 0; i < 0.04045 * 256; i++)
                temp[i] = (byte)(i / coeff2 + 0.5);

            for (; i < 256; ++i)
                temp[i] = (byte)Math.Min(255.0, Math.Pow((i / 256.0 + 0.055) / 1.055, coeff) * 256 + 0.5);

            return temp;
        }

        /// <summary>
        /// Rewrites every sample of the first raster's content in place through the table, so the
        /// content must be a byte array for the cast.
        /// </summary>
        private void DoLut(ImGearRasterPage chan, byte[] lut)
        {
            var temp = chan.DIB.GetRaster(0).Content as byte[];

            var length = temp.Length;

            for (var i = 0; i < length; i++)
            {
                temp[i] = lut[temp[i]];
            }
        }

        private void DoLut(ImGearRasterPage chan, ushort[] lut)
        {
            var temp = chan.DIB.GetRaster(0).Content as ushort[];

            var length = temp.Length;

            for (var i = 0; i < length; i++)
            {
                temp[i] = lut[temp[i]];
            }
        }

        private void DoCoolerWarmer(ImGearRasterPage chan, ImGearDoublePoint sourceWhitePoint,
            ImGearDoublePoint destinationWhitePoint)
        {
            // Prepare bradford matrixes
            var bradfordWhitePoint = new ImGearDoublePoint(0.3457, 0.3585);
            var bradfordMatrix = IGDCRawColorMatrixBuilder.PrepareAdaptationMatrix(bradfordWhitePoint, sourceWhitePoint);
            var invbradfordMatrix = IGDCRawColorMatrixBuilder.PrepareAdaptationMatrix(destinationWhitePoint, bradfordWhitePoint);

            // prepare XYZ->LMS matrix
            var lms = new IGDoubleMatrix(new double[,]
            {
                {0.4361, 0.3851, 0.1431},
                {0.2225, 0.7169, 0.0606},
                {0.0139, 0.0971, 0.7141}
            });

            var invLms = lms.PseudoInverse();

            // The matrices are combined once so each pixel gets a single matrix pass during the
            // conversion below.
            var matrix = invLms*invbradfordMatrix*bradfordMatrix*lms;

            // do srgb
            if (chan.DIB.BitDepth == 24)
                DoLut(chan, PrepareSRgbInversePowerLUT8());
            else
                DoLut(chan, PrepareSRgbInversePowerLUT());

            // The matrix acts on linear values, which is why the decode table runs before it and
            // the encode table after.
            ImGearRasterProcessing.ConvertColorSpace(chan, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), matrix.GetValues());

            if (chan.DIB.BitDepth == 24)
                DoLut(chan, PrepareSRgbPowerLUT8());
            else
                DoLut(chan, PrepareSRgbPowerLUT());
        }

        #endregion

        #region Public Constructor

        /// <summary>
        /// Constructor of the CoolerWarmer class.
        /// </summary>
        /// <param name="page">The image to be processed.</param>
        /// <param name="sourceWhitePoint">The source white point to be subtracted.</param>
        /// <param name="destinationWhitePoint">The destination white point to be added.</param>
        public CoolerWarmer(ImGearRasterPage page, ImGearDoublePoint sourceWhitePoint, ImGearDoublePoint destinationWhitePoint)
        {
            DoCoolerWarmer(page, sourceWhitePoint, destinationWhitePoint);
        }

        #endregion
    }
}
