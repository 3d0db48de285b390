/************************************************************
 *                                                          *
 * VectorEntityBeziercurve.cs :                             *
 *                                                          *
 * ImGearVectorEntityBeziercurve class implementation       *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// This class defines bezier curve entity (BezierCurve).
    /// </summary>
    public class ImGearVectorEntityBeziercurve : ImGearVectorEntity {
        /// <summary>
        /// Get vertices contour.
        /// </summary>
        [Obsolete("GetVertexCont method will be removed from the public API in a future release. Use AddPoint, SetPoint, GetPoint and PointCount methods instead.")]
        public ImGearVectorVertexCont GetVertexCont() {
            // The native handle is never queried here, so result stays zero and null is returned.
            IntPtr result = IntPtr.Zero;
            if (result != IntPtr.Zero) {
                return new ImGearVectorVertexCont(result);
            }
            return null;
        }

        /// <summary>
        /// Get count of points.
        /// </summary>
        public int PointCount {
            get {
                int result = 0;
                // Valid indexes for GetPoint and SetPoint run from 0 to this count minus 1.
                NativeVectorMethods.BeziercurveGetPointcount(nativeHandle, ref result);
                return result;
            }
        }

        /// <summary>
        /// Add point.
        /// </summary>
        /// <param name="point">3D point to add.</param>
        public void AddPoint(ImGearVectorPoint3D point) {
            // point is a copy; passing it by ref leaves the caller's value untouched.
            NativeVectorMethods.BeziercurveAddPoint(nativeHandle, ref point);
        }

        /// <summary>
        /// Get point by zero based index.
        /// </summary>
        /// <param name="index">The zero-based index of point.</param>
        /// <returns>3D point.</returns>
        public ImGearVectorPoint3D GetPoint(int index) {
            ImGearVectorPoint3D result = new ImGearVectorPoint3D();
            NativeVectorMethods.BeziercurveGetPoint(nativeHandle, index, ref result);
            return result;
        }

        /// <summary>
        /// Set point.
        /// </summary>
        /// <param name="index">The zero-based index of point.</param>
        /// <param name="point">3D point.</param>
        public void SetPoint(int index, ImGearVectorPoint3D point) {
            NativeVectorMethods.BeziercurveSetPoint(nativeHandle, index, ref point);
        }

        /// <summary>
        /// Get or set step of curve.
        /// </summary>
        public float Step {
            get {
                // The native side stores a step count, and the step is its reciprocal; a count of
                // 10 reads as 0.1, and a count of 0 gives float infinity.
                int result = 0;
                NativeVectorMethods.BeziercurveGetStepcount(nativeHandle, ref result);
                return 1.0f / result;
            }
            // The step is turned back into a rounded count: 0.1 gives 1/0.1+0.5 = 10.5, stored as
            // 10; 0.3 gives 3.83, stored as 3, which reads back as 0.333.
            set { NativeVectorMethods.BeziercurveSetStepcount(nativeHandle, (int)(1.0/value+0.5)); }
        }
        /// <summary>
        /// Get or set degree of curve.
        /// </summary>
        public int Degree {
            get { 
                int result = 0;
                NativeVectorMethods.BeziercurveGetDegree(nativeHandle, ref result);
                return result;
            }
            // For this curve the degree is stored as given, unlike the NURBS curve, which stores
            // an order.
            set { NativeVectorMethods.BeziercurveSetDegree(nativeHandle, value); }
        }
        /// <summary>
        /// Get or set flags for curve.
        /// </summary>
        public int Flags {
            get { 
                int result = 0;
                NativeVectorMethods.BeziercurveGetFlags(nativeHandle, ref result);
                return result;
            }
            set { NativeVectorMethods.BeziercurveSetFlags(nativeHandle, value); }
        }

        internal ImGearVectorEntityBeziercurve(IntPtr h): base(h) {}
    }
}
