/*
 * Builds integer convolution weight grids for MatrixKernel subclasses and wraps row buffers for
 * pixel access. Fixed tables cover the square Laplacian-of-Gaussian sizes 3, 5, 7 and 9; other
 * sizes are computed from the continuous formula. A second Gaussian-derived kernel is sampled per
 * cell, shifted to zero mean and rounded. The edge-map kernel fills a 3x3 directional pattern
 * chosen by the method enum. The accessors read bytes from a jagged array built from
 * ConvolutionSource.RowBuffers and write bytes into ConvolutionSource.SourceData; InitTypeBuffer
 * must run before any GetValue.
 */
using System;

namespace ColorConversion {
    internal class KernelTables {
        public KernelTables() {
        }

        /// <summary>
        /// Centre 4, edges -2 and corners 1, so each row sums to zero.
        /// </summary>
        public static int[,] Laplacian3x3 = new int[,]	{
            { 1,-2, 1},
            {-2, 4,-2},
            { 1,-2, 1}
        };

        /// <summary>
        /// Sixteen border cells of -1 balance the 16 in the inner 3x3, so the total is zero.
        /// </summary>
        public static int[,] LaplacianOfGaussian5x5 = new int[,]{
            {-1,-1,-1,-1,-1},
            {-1, 0, 2, 0,-1},
            {-1, 2, 8, 2,-1},
            {-1, 0, 2, 0,-1},
            {-1,-1,-1,-1,-1}
        };

        /// <summary>
        /// The row sums -12, -6, 8, 20, 8, -6, -12 give a total of zero.
        /// </summary>
        public static int[,] LaplacianOfGaussian7x7 = new int[,]{
            {-1,-2,-2,-2,-2,-2,-1},
            {-2,-2, 0, 2, 0,-2,-2},
            {-2, 0, 3, 6, 3, 0,-2},
            {-2, 2, 6, 8, 6, 2,-2},
            {-2, 0, 3, 6, 3, 0,-2},
            {-2,-2, 0, 2, 0,-2,-2},
            {-1,-2,-2,-2,-2,-2,-1}
        };

        /// <summary>
        /// The row sums -9, -24, -2, 11, 48, 11, -2, -24, -9 give a total of zero, with the centre
        /// 40 balancing the negative rings.
        /// </summary>
        public static int[,] LaplacianOfGaussian9x9 = new int[,]{
            {-1,-1,-1,-1,-1,-1,-1,-1,-1},
            {-1,-2,-3,-4,-4,-4,-3,-2,-1},
            {-1,-3, 2, 1, 0, 1, 2,-3,-1},
            {-1,-4, 1, 5, 9, 5, 1,-4,-1},
            {-1,-4, 0, 9,40, 9, 0,-4,-1},
            {-1,-4, 1, 5, 9, 5, 1,-4,-1},
            {-1,-3, 2, 1, 0, 1, 2,-3,-1},
            {-1,-2,-3,-4,-4,-4,-3,-2,-1},
            {-1,-1,-1,-1,-1,-1,-1,-1,-1}
        };
    }

    /// <summary>
    /// Fills Weights with a Laplacian of Gaussian, taken from the tables for square sizes 3, 5, 7
    /// and 9 and computed otherwise, then sets Normalizer from gain and ComputeScale.
    /// </summary>
    internal class LaplacianOfGaussianKernel : MatrixKernel {

        public LaplacianOfGaussianKernel(int width, int height, double gain, ImageGear.Core.ImGearDIB dib)
            : base(width, height, 0, dib) {
            bool bTabulated = false;
            if (Width == Height) {
                switch (Width) {
                    case 3:
                        // Array.Copy treats both two-dimensional arrays as one row-major run, so
                        // copying Width*Height elements fills Weights cell for cell; Weights needs
                        // at least that many.
                        Array.Copy(KernelTables.Laplacian3x3, 0, Weights, 0, Width * Height);
                        bTabulated = true;
                        break;
                    case 5:
                        Array.Copy(KernelTables.LaplacianOfGaussian5x5, 0, Weights, 0, Width * Height);
                        bTabulated = true;
                        break;
                    case 7:
                        Array.Copy(KernelTables.LaplacianOfGaussian7x7, 0, Weights, 0, Width * Height);
                        bTabulated = true;
                        break;
                    case 9:
                        Array.Copy(KernelTables.LaplacianOfGaussian9x9, 0, Weights, 0, Width * Height);
                        bTabulated = true;
                        break;
                    default:
                        /* No size match.  Compute at runtime. */
                        break;
                }
            }
            // Non-square sizes, and square sizes other than 3, 5, 7 and 9, are computed here.
            if (!bTabulated) {
                double cHalf = ((double)(Width - 1)) / 2;
                double rHalf = ((double)(Height - 1)) / 2;

                double rHalfSq = (rHalf * rHalf);
                // sigma is a third of the half-width. Its sign drops out because only its square
                // is used; for width 11, cHalf is 5 and sigma squared is about 2.78.
                double sigma = -cHalf / 3;
                double sigmaSq = sigma * sigma;
                double twoSigmaSq = 2 * sigmaSq;

                double constant = 1 / (Math.PI * (sigmaSq * sigmaSq));

                double tmp2 = -rHalfSq / twoSigmaSq;
                double val = constant * (1 + tmp2) * Math.Exp(tmp2);
                // val is the formula's value at distance rHalf from the centre, the middle of the
                // top and bottom edges. Multiplying by gval makes that cell weigh 1 and cancels
                // constant.
                double gval = 1 / val;

                int y;

                for (y = 0; y < Height; ++y) {
                    double ytmp = (y - rHalf);
                    double y2 = ytmp * ytmp;
                    for (int x = 0; x < Width; ++x) {
                        double xtmp = (x - cHalf);
                        double x2 = xtmp * xtmp;
                        tmp2 = -(x2 + y2) / twoSigmaSq;
                        // Laplacian of Gaussian.
                        val = constant * (1 + tmp2) * Math.Exp(tmp2);
                        // Weights are truncated toward zero. Example for 11x11: the centre has
                        // tmp2 0, so its weight is 1 / ((1 - 4.5) * e^-4.5), about -25.7, which is
                        // stored as -25.
                        Weights[y, x] = (int)(gval * val);
                    }
                }
            }
            // Normalizer is set last, after Weights is filled, as gain times the value
            // ComputeScale returns.
            Normalizer = gain * ComputeScale();
        }
    }

    /// <summary>
    /// Writes one of four 3x3 difference patterns into Weights. Each pattern sums to zero, and
    /// DIAG_NEG_45 is DIAG_POS_45 with every sign flipped.
    /// </summary>
    internal class EdgeMapKernel : MatrixKernel {

        public EdgeMapKernel(int width, int height, ImageGear.Core.ImGearDIB dib, ImageGear.Processing.ImGearEdgeMapMethods method)
            : base(width, height, 1, dib) {
            ImageGear.Processing.ImGearEdgeMapMethods edgeMapMethod = method;
            // Only indices 0..2 in each direction are written, whatever the width and height. A
            // method outside these four leaves Weights as the base constructor set it.
            switch (edgeMapMethod) {
                /* Fill in match filters in structuring element. */
                case ImageGear.Processing.ImGearEdgeMapMethods.HORIZONTAL:
                    Weights[0, 0] =  1;  Weights[0, 1] =  1; Weights[0, 2] =  1;
                    Weights[1, 0] =  0;  Weights[1, 1] =  0; Weights[1, 2] =  0;
                    Weights[2, 0] = -1;  Weights[2, 1] = -1; Weights[2, 2] = -1;
                    break;
                // VERTICAL is HORIZONTAL turned a quarter: the left column is positive and the
                // right column negative.
                case ImageGear.Processing.ImGearEdgeMapMethods.VERTICAL:
                    Weights[0, 0] =  1;  Weights[0, 1] =  0; Weights[0, 2] = -1;
                    Weights[1, 0] =  1;  Weights[1, 1] =  0; Weights[1, 2] = -1;
                    Weights[2, 0] =  1;  Weights[2, 1] =  0; Weights[2, 2] = -1;
                    break;
                case ImageGear.Processing.ImGearEdgeMapMethods.DIAG_POS_45:
                    Weights[0, 0] =  0;  Weights[0, 1] =  1; Weights[0, 2] =  1;
                    Weights[1, 0] = -1;  Weights[1, 1] =  0; Weights[1, 2] =  1;
                    Weights[2, 0] = -1;  Weights[2, 1] = -1; Weights[2, 2] =  0;
                    break;
                case ImageGear.Processing.ImGearEdgeMapMethods.DIAG_NEG_45:
                    Weights[0, 0] =  0;  Weights[0, 1] = -1; Weights[0, 2] = -1;
                    Weights[1, 0] =  1;  Weights[1, 1] =  0; Weights[1, 2] = -1;
                    Weights[2, 0] =  1;  Weights[2, 1] =  1; Weights[2, 2] =  0;
                    break;
            }
        }
    }
    /// <summary>
    /// Samples a Gaussian-derived function over each cell and removes its mean. It then scales so
    /// one cell is 1, rounds to integers and corrects the centre.
    /// </summary>
    internal class ZeroMeanGaussianKernel : MatrixKernel {

        /* This one is for GAUSSIAN */


        public ZeroMeanGaussianKernel(int width, int height, double gain, ImageGear.Core.ImGearDIB dib) : base(width, height, 0, dib) {
            // Integer halves: width 5 gives 2, so c - half_c runs from -2 to 2.
            int half_c = Width / 2;
            int half_r = Height / 2;
            // The spread is a third of the half-width, -2/3 for width 5, and stDev2 (about 0.444)
            // is what gaussian receives as its stDev argument.
            double stDev = -half_c / 3.0;
            double stDev2 = stDev * stDev;

            double [] d2g = new double[Width*Height];
            double d2gSum = 0;
            for (int r = 0; r < Height; ++r) {
                for (int c = 0; c < Width; ++c) {
                    // d2g is a flat row-major grid, indexed r*Width + c.
                    d2g[r*Width + c] = gaussian(c - half_c, r - half_r, stDev2);
                    d2gSum += d2g[r*Width + c];
                }
            }

            /* Compute mean of the 2d gaussian and subtract it off. */
            double d2gMean = d2gSum / (Width*Height);
            // Subtracting the mean makes the double samples sum to zero before rounding.
            for (int r = 0; r < Height; ++r) {
                for (int c = 0; c < Width; ++c) {
                    d2g[r*Width + c] -= d2gMean;
                }
            }
            /* Compute normalization factor for re-scaling to integer values */
            double normFactor = 1.0 / (d2g[half_c]);

            /* re-scale the gaussian output */
            int summation = 0;
            // normFactor divides by d2g[half_c], which in the flat grid is row 0, column half_c,
            // the middle of the top row. That cell scales to exactly 1, and every other weight is
            // in proportion to it.
            for (int r = 0; r < Height; ++r) {
                for (int c = 0; c < Width; ++c) {
                    // Math.Round rounds halves to the nearest even number by default, so 2.5
                    // becomes 2 and 3.5 becomes 4.
                    Weights[r, c] = (int)Math.Round(d2g[r*Width+c]*normFactor);
                    summation += Weights[r, c];
                }
            }
            // The rounding residue is subtracted from one cell so the integer weights sum exactly
            // to zero; the indices are [half_r, half_c], the centre cell.
            Weights[half_r, half_c] -= summation;

            // Normalizer is set only after the zero-sum correction to the weights.
            Normalizer = gain * ComputeScale();
        }

        /// <summary>
        /// Averages the function over 121 points on an 11-by-11 grid, spaced 0.1 apart, covering
        /// the unit cell centred on (x, y). The parameter named stDev receives the squared spread.
        /// </summary>
        private double gaussian(int x, int y, double stDev) {
            double exponent;
            double summation = 0;
            // The 0.55 bound leaves room for rounding in the repeated 0.1 steps, so the point near
            // +0.5 is still included.
            for (double i = y - 0.50; i < y + 0.55; i += 0.1) {
                for (double j = x - 0.50; j < x + 0.55; j += 0.1) {
                    exponent = (j * j + i * i) / (2 * stDev);
                    // Computes (e - 1) * exp(-e) / (π * s²), where e = r² / (2s) and s is the
                    // squared spread; at the centre e is 0, so the sample there is negative.
                    summation += (exponent - 1) * Math.Exp(-exponent) / (Math.PI * stDev * stDev);
                }

            }
            // 121 is the number of grid points summed.
            return summation / 121;
        }
    }

    internal abstract class PixelAccessor5 {
        protected ConvolutionSource options;
        protected ImageGear.Processing.ImGearEdgeMapMethods method;

        public PixelAccessor5(ConvolutionSource opt, ImageGear.Processing.ImGearEdgeMapMethods Method) {
            options = opt;
            method = Method;
        }

        /// <summary>
        /// Reads one sample: y picks a row buffer and xoffset the element within it. InitTypeBuffer
        /// must have run first.
        /// </summary>
        public abstract int GetValue(int y, int xoffset);
        /// <summary>
        /// Writes one result sample at a flat offset into the source data.
        /// </summary>
        public abstract void SetValue(int offset, int Value);
        public abstract void InitTypeBuffer();
    }


    /// <summary>
    /// Caches SourceData as byte[] on construction and the row buffers in InitTypeBuffer; either
    /// cast throws if the data holds another element type.
    /// </summary>
    internal class BlockPixelAccessor : PixelAccessor5 {
        private byte [][] my_data;
        private byte [] PNG_image;

        public BlockPixelAccessor(ConvolutionSource Opt, ImageGear.Processing.ImGearEdgeMapMethods Method)
            : base(Opt, Method) {
            PNG_image = (byte[])options.SourceData;
        }

        public override void InitTypeBuffer() {
            // The jagged array holds references to the same buffers, not copies, so later writes
            // into them are seen. If RowBuffers entries are replaced, InitTypeBuffer must run
            // again.
            my_data = new byte[options.RowBuffers.Length][];
            for (int i=0; i<my_data.Length; i++){
                my_data[i] = (byte[])options.RowBuffers[i];
            }
        }

        public override int GetValue(int y, int x) {
            return my_data[y][x];
        }
        public override void SetValue(int offset, int Value) {
            // The byte cast keeps the low 8 bits in an unchecked context, so 300 is stored as 44
            // and -1 as 255.
            PNG_image[offset] = (byte)Value;
        }

    }



    
    /// <summary>
    /// Same behaviour as BlockPixelAccessor: the same caching, reads by row and element, and byte
    /// writes.
    /// </summary>
    internal class RowPixelAccessor : PixelAccessor5 {
        private byte [][] my_data;
        private byte [] PNG_image;

        public RowPixelAccessor(ConvolutionSource Opt, ImageGear.Processing.ImGearEdgeMapMethods Method)
            : base(Opt, Method) { 
            PNG_image = (byte[])options.SourceData;
        }
        public override void InitTypeBuffer() {
            my_data = new byte[options.RowBuffers.Length][];
            for (int i=0; i<my_data.Length; i++){
                my_data[i] = (byte[])options.RowBuffers[i];
            }
        }

        public override int GetValue(int y, int xoffset) {
            return my_data[y][xoffset];
        }
        public override void SetValue(int offset, int Value){
            PNG_image[offset] = (byte)Value;
        }

    }

    /// <summary>
    /// Adds nothing to RowPixelAccessor; every member is inherited.
    /// </summary>
    internal class ExtendedRowPixelAccessor : RowPixelAccessor {
        public ExtendedRowPixelAccessor(ConvolutionSource Opt, ImageGear.Processing.ImGearEdgeMapMethods Method)
            : base(Opt, Method) { 
        }
    }
}
