/*
 * Stores a 2x2 integer matrix in row-major fields and multiplies two of them. ImGearOrientation
 * maps each orientation mode to one of these matrices and back, so combining two orientations
 * becomes a single Multiply.
 */
namespace ImageGear.Core
{
    /// <summary>
    /// Integer 2x2 matrix used to combine orientations.
    /// </summary>
    internal struct IGMatrix2x2
    {
        public int M00;
        public int M01;
        public int M10;
        public int M11;

        public IGMatrix2x2(int x00, int x01, int x10, int x11)
        {
            M00 = x00;
            M01 = x01;
            M10 = x10;
            M11 = x11;
        }

        /// <summary>
        /// Returns the product of two matrices.
        /// </summary>
        public static IGMatrix2x2 Multiply(IGMatrix2x2 left, IGMatrix2x2 right)
        {
            IGMatrix2x2 result;
            // Entry (i,j) is row i of left times column j of right, so argument order matters; for
            // example r90 (0,-1,1,0) times itself gives (-1,0,0,-1), which is r180.
            result.M00 = left.M00 * right.M00 + left.M01 * right.M10;
            result.M01 = left.M00 * right.M01 + left.M01 * right.M11;
            result.M10 = left.M10 * right.M00 + left.M11 * right.M10;
            result.M11 = left.M10 * right.M01 + left.M11 * right.M11;
            return result;
        }
    }
}
