// Class Name:	IGDCRawColorMatrixBuilder
// Used to:	white point calculation and conversion matrix calculation
//				for raw images.

namespace ImageGear.Processing
{
    using System;
    using ImageGear.Core;

    /// <summary>
    /// Calculates white points and conversion matrices for raw camera images.
    /// </summary>
    /// 
    [Obsolete("IGDCRawColorMatrixBuilder is an internal class which will be removed from the public API in a future release.")]
    public class IGDCRawColorMatrixBuilder
    {
        /// <summary>
        /// The arrays are wrapped in IGDoubleMatrix before setValues checks them; when colorMatrix2
        /// is null, illuminant2 is replaced by Unknown, which gives the one-matrix mode.
        /// </summary>
        public IGDCRawColorMatrixBuilder(double[,] colorMatrix1, ImGearIlluminant illuminant1, double[,] colorMatrix2, ImGearIlluminant illuminant2)
        {
            if (colorMatrix2 != null)
                setValues(new IGDoubleMatrix(colorMatrix1), illuminant1, 
                    new IGDoubleMatrix(colorMatrix2), illuminant2);
            else
                setValues(new IGDoubleMatrix(colorMatrix1), illuminant1, 
                    null, ImGearIlluminant.Unknown);
        }

        public IGDCRawColorMatrixBuilder(IGDoubleMatrix colorMatrix1, ImGearIlluminant illuminant1,
                    IGDoubleMatrix colorMatrix2, ImGearIlluminant illuminant2)
        {
            if (colorMatrix2 != null)
                setValues(colorMatrix1, illuminant1, colorMatrix2, illuminant2);
            else
                setValues(colorMatrix1, illuminant1, null, 
                ImGearIlluminant.Unknown);
        }


        /// <summary>
        /// Calculates camera white point coordinate by given neutral color
        /// </summary>
        /// <param name="neutralColor"></param>
        /// <returns></returns>
        public ImGearDoublePoint CalculateWhitePoint(double[] neutralColor)
        {
            return calculateWhitePoint(neutralColor);
        }

        /// <summary>
        /// Calculates conversion matrix by camera white point
        /// </summary>
        /// <param name="whitePoint"></param>
        /// <returns></returns>
        public double[,] CalculateConversionMatrix(ImGearDoublePoint whitePoint)
        {
            IGDoubleMatrix conversionMatrix = 
                calculateConversionMatrix(whitePoint);
            // Returns a clone of the matrix's value array rather than the array itself.
            return (double[,])conversionMatrix.GetValues().Clone();
        }

        /// <summary>
        /// Builds the color adaptation matrix given two reference whites.
        /// </summary>
        /// <param name="sourceReferenceWhite"></param>
        /// <param name="destinationReferenceWhite"></param>
        /// <returns></returns>

        public static IGDoubleMatrix PrepareAdaptationMatrix(ImGearDoublePoint sourceReferenceWhite, ImGearDoublePoint destinationReferenceWhite)
        {
            // Both whites are turned into XYZ with Y set to 1 and then multiplied by this matrix;
            // applied to a column vector, the result first applies vkMcat02, then the diagonal of
            // destination-over-source ratios, then the inverse.
            double[,] vkMcat02Val = { { 0.8951, 0.2664, -0.1614 }, 
                                      { -0.7502, 1.7135, 0.0367 }, 
                                      { 0.0389, -0.0685, 1.0296 } };
            IGDoubleMatrix vkMcat02 = IGDoubleMatrix.Create(vkMcat02Val);
            IGDoubleMatrix vkMcat02Rev = vkMcat02.Inverse();
            double[] sourceReferenceWhiteValues = vkMcat02 * 
                XYToXYZ(sourceReferenceWhite);
            double[] destinationReferenceWhiteValues = vkMcat02 * 
                XYToXYZ(destinationReferenceWhite);
            IGDoubleMatrix matrixRABC = 
                IGDoubleMatrix.CreateDefault(3, 3);
            for (int i = 0; i < 3; i++)
            {
                // For example, transformed components of 0.9 for the source and 1.08 for the
                // destination give a diagonal entry of 1.2.
                matrixRABC.GetValues()[i, i] = 
                    destinationReferenceWhiteValues[i] /
                    sourceReferenceWhiteValues[i];
            }
            IGDoubleMatrix matrixRBA = vkMcat02Rev;
            IGDoubleMatrix matrixRBAC = matrixRBA * matrixRABC;
            IGDoubleMatrix matrixRD = matrixRBAC * vkMcat02;
            return matrixRD;
        }

        /// <summary>
        /// Returns the largest element of value; an empty array throws at value[0].
        /// </summary>
        double applyMax(double[] value)
        {
            int length = value.GetLength(0);
            double max = value[0];
            for (int i = 1; i < length; i++)
            {
                if (max < value[i])
                    max = value[i];
            }
            return max;
        }

        private IGDoubleMatrix calculateConversionMatrix(ImGearDoublePoint whitePoint)
        {
            double[,] xyz2srgbVal = { { 0.4361, 0.3851, 0.1431 }, 
                                      { 0.2225, 0.7169, 0.0606 },
                                      { 0.0139, 0.0971, 0.7141 } };
            IGDoubleMatrix xyz2Srgb = IGDoubleMatrix.Create(xyz2srgbVal);

            // The adaptation maps the effectiveD65White reference to the requested white point,
            // and XYZToCam is the camera matrix interpolated for that same white point.
            IGDoubleMatrix adaptationMatrix =
                PrepareAdaptationMatrix(effectiveD65White, whitePoint);
            IGDoubleMatrix XYZToCam = FindXYZToCamera(whitePoint);
            IGDoubleMatrix cameraXYZMatrix = 
                XYZToCam * adaptationMatrix;
            // Scaling makes the largest camera response to the reference white equal 1: a response
            // of 0.8, 1.25, 0.5 gives a scale of 1.25, so the matrix is multiplied by 0.8 and that
            // response becomes 0.64, 1.0, 0.4.
            double scale = 
                applyMax(cameraXYZMatrix * XYToXYZ(effectiveD65White));
            cameraXYZMatrix.Scale(1.0 / scale);

            IGDoubleMatrix matrixRCP = cameraXYZMatrix * xyz2Srgb;
            // A pseudo-inverse is used because the product has one row per camera channel and need
            // not be square; the result takes camera values back to three components.
            IGDoubleMatrix matrixRCPReversed = matrixRCP.PseudoInverse();

            return matrixRCPReversed;
        }

        private void setValues(IGDoubleMatrix XYZToCam1, ImGearIlluminant illuminant1, 
            IGDoubleMatrix XYZToCam2, ImGearIlluminant illuminant2)
        {
            if (XYZToCam1 == null)
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "XYZToCam1 is NULL");

            // numColors is the camera channel count, which is the row count of the first matrix;
            // the second matrix must match it, and both need 3 columns to multiply XYZ vectors.
            int numColors = XYZToCam1.GetRowCount();
            if (XYZToCam1.GetColCount() != 3)
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, XYZToCam1.GetColCount().ToString(), 3);

            // Clones of the matrices are stored, not the caller's objects.
            this.XYZToCam1 = XYZToCam1.Clone();
            // The illuminants are kept only as color temperatures, which FindXYZToCamera
            // interpolates between.
            iTemp1 = ImGearWhiteBalance.GetTempFromIlluminant(illuminant1);

            if (XYZToCam2 != null)
            {
                if (XYZToCam2.GetRowCount() != numColors)
                    ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, XYZToCam2.GetRowCount().ToString(), numColors);
                if (XYZToCam2.GetColCount() != 3)
                    ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, XYZToCam2.GetColCount().ToString(), 3);

                this.XYZToCam2 = XYZToCam2.Clone();
                iTemp2 = ImGearWhiteBalance.GetTempFromIlluminant(illuminant2);
            }
            else
            {
                this.XYZToCam2 = null;
                iTemp2 = ImGearWhiteBalance.GetTempFromIlluminant(ImGearIlluminant.Unknown);
            }
        }

        /// <summary>
        /// Converts CIE XYZ values to chromaticity coordinates
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public ImGearDoublePoint XYZToXY(double[] value)
        {
            double x = value[0]; double y = value[1]; double z = value[2];
            double sum = x + y + z;
            // A sum of zero or less, as for an all-zero vector, returns effectiveD65White;
            // otherwise 0.5, 0.5, 1 gives 0.25, 0.25.
            if (sum > 0)
                return new ImGearDoublePoint(x / sum, y / sum);
            return (effectiveD65White);
        }

        /// <summary>
        /// Converts chromaticity coordinates to CIE XYZ values
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static double[] XYToXYZ(ImGearDoublePoint value)
        {
            double[] outValue = new double[3];
            // x and y are clamped to the range 0.01 to 0.99 and scaled so that x + y is at most
            // 0.99, which keeps y above zero and z at least 0.01 for the divisions below.
            if (value.X < 0.01)
                value.X = 0.01;
            if (value.X > 0.99)
                value.X = 0.99;
            if (value.Y < 0.01)
                value.Y = 0.01;
            if (value.Y > 0.99)
                value.Y = 0.99;
            if (value.X + value.Y > 0.99)
            {
                double k = 0.99 / (value.X + value.Y);
                value.X *= k;
                value.Y *= k;
            }
            // Y is normalized to 1: effectiveD65White (0.3457, 0.3585) gives about 0.9643, 1,
            // 0.8251.
            outValue[0] = value.X / value.Y;
            outValue[1] = 1;
            outValue[2] = (1 - value.X - value.Y) / value.Y;
            return outValue;
        }

        /// <summary>
        /// Calculates conversion matrix for given white point.
        /// </summary>
        /// <param name="whitePoint"></param>
        /// <returns></returns>
        public IGDoubleMatrix FindXYZToCamera(ImGearDoublePoint whitePoint)
        {
            if (XYZToCam2 == null)
            {
                return this.XYZToCam1.Clone();
            }
            else
            {
                ImGearWhiteBalance m_WhiteBalance = new ImGearWhiteBalance(whitePoint);

                double lambda;
                // The weight lambda for XYZToCam1 comes from interpolating in inverse temperature;
                // outside the range of the two temperatures it is 1 or 0, favoring whichever
                // matrix has the nearer temperature. With temperatures of 2500 and 5000 and a
                // white at 4000, lambda is (0.00025 - 0.0002) / (0.0004 - 0.0002) = 0.25, so the
                // result is 0.25 of the first matrix plus 0.75 of the second. Equal temperatures
                // always fall into the first two branches, so the division never has a zero
                // divisor.
                if (m_WhiteBalance.Temperature <= Math.Min(iTemp1, iTemp2))
                {
                    lambda = iTemp1 <= iTemp2 ? 1.0 : 0.0;
                }
                else if (m_WhiteBalance.Temperature >= Math.Max(iTemp1, iTemp2))
                {
                    lambda = iTemp1 <= iTemp2 ? 0.0 : 1.0;
                }
                else
                {
                    double invT = 1 / m_WhiteBalance.Temperature;
                    lambda = (invT - 1 / iTemp2) / (1 / iTemp1 - 1 / iTemp2);
                }

                IGDoubleMatrix outPut;
                if (lambda >= 1.0)
                {
                    outPut = this.XYZToCam1.Clone();
                }
                else if (lambda <= 0.0)
                {
                    outPut = XYZToCam2.Clone();
                }
                else
                {
                    IGDoubleMatrix matrix1 = XYZToCam1 * lambda;
                    IGDoubleMatrix matrix2 = XYZToCam2 * (1.0 - lambda);
                    outPut = matrix1 + matrix2;
                }

                return outPut;
            }
        }

        private ImGearDoublePoint calculateWhitePoint(double[] value)
        {
            const int iterations = 30;

            // Runs a fixed-point search: starting at effectiveD65White, each pass maps the camera
            // neutral value to XYZ with the matrix for the current guess and takes its
            // chromaticity as the next guess, stopping once x and y together move less than 1e-7.
            ImGearDoublePoint current = new ImGearDoublePoint(effectiveD65White);

            for (int i = 0; i < iterations; i++)
            {
                IGDoubleMatrix XYZToCam = FindXYZToCamera(current);
                // value needs one entry per camera channel to match the pseudo-inverse's columns.
                IGDoubleMatrix camToXYZ = XYZToCam.PseudoInverse();

                double[] xyz = camToXYZ * value;
                ImGearDoublePoint xy = XYZToXY(xyz);

                if (Math.Abs(xy.X - current.X) +
                    Math.Abs(xy.Y - current.Y) < 0.0000001)
                {
                    return xy;
                } // if
                else if (i == iterations - 1)
                {
                    // If the 30th pass ends without converging, the result is the midpoint of the
                    // last two guesses.
                    xy.X = (current.X + xy.X) * 0.5;
                    xy.Y = (current.Y + xy.Y) * 0.5;
                }
                current = xy;
            } //for
            return current;
        }


        /// <summary>
        /// This is the shared reference white: the starting guess of calculateWhitePoint, the white
        /// used for scaling in calculateConversionMatrix, and the fallback of XYZToXY.
        /// </summary>
        private static ImGearDoublePoint effectiveD65White =
            new ImGearDoublePoint(0.3457, 0.3585);
        
        /// <summary>
        /// XYZToCam2 is null in the one-matrix mode, where FindXYZToCamera always returns a clone
        /// of XYZToCam1.
        /// </summary>
        private IGDoubleMatrix XYZToCam1, XYZToCam2;
        private double iTemp1, iTemp2;
    }
}
