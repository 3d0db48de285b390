/************************************************************
 *                                                          *
 * VectorEntityNURBScurve.cs :                              *
 *                                                          *
 * ImGearVectorEntityNURBScurve class implementation        *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// This class defines NURBS curve entity (NURBSCurve).
    /// </summary>
    public class ImGearVectorEntityNURBScurve : ImGearVectorEntity {
        /// <summary>
        /// Get vertices contour.
        /// </summary>
        /// <returns>Vertices contour.</returns>
        public ImGearVectorVertexCont GetVertexCont() {
            IntPtr result = IntPtr.Zero;
            // A zero handle becomes null rather than a wrapper.
            NativeVectorMethods.NurbscurveGetVertexcont(nativeHandle, ref result);
            if (result != IntPtr.Zero) {
                return new ImGearVectorVertexCont(result);
            }
            return null;
        }

        /// <summary>
        /// Get knots contour.
        /// </summary>
        /// <returns>Knots contour.</returns>
        public ImGearVectorFloatCont GetKnots() {
            IntPtr result = IntPtr.Zero;
            // A zero handle becomes null rather than a wrapper.
            NativeVectorMethods.NurbscurveGetKnotcont(nativeHandle, ref result);
            if (result != IntPtr.Zero) {
                return new ImGearVectorFloatCont(result);
            }
            return null;
        }

        /// <summary>
        /// Get or set step of curve.
        /// </summary>
        public float Step {
            get {
                int result = 0;
                NativeVectorMethods.NurbscurveGetStepcount(nativeHandle, ref result);
                // Step is the reciprocal of the stored count: 8 steps read as 0.125.
                return 1.0f / result;
            }
            // Rounded to the nearest count: 0.125 gives 8.5, stored as 8.
            set { NativeVectorMethods.NurbscurveSetStepcount(nativeHandle, (int)(1.0f/value+0.5)); }
        }
        /// <summary>
        /// Get or set degree of curve.
        /// </summary>
        public int Degree {
            get { 
                int result = 0;
                // The native side stores the order, which is the degree plus 1; an order of 4
                // reads as degree 3.
                NativeVectorMethods.NurbscurveGetOrder(nativeHandle, ref result);
                return--result;
            }
            // Degree 3 is written as order 4, so a round trip through the getter returns 3.
            set { NativeVectorMethods.NurbscurveSetOrder(nativeHandle, ++value); }
        }
        /// <summary>
        /// Get or set flags for curve.
        /// </summary>
        public int Flags {
            get { 
                int result = 0;
                NativeVectorMethods.NurbscurveGetFlags(nativeHandle, ref result);
                return result;
            }
            set { NativeVectorMethods.NurbscurveSetFlags(nativeHandle, value); }
        }

        internal ImGearVectorEntityNURBScurve(IntPtr h): base(h) {}
    }
}
