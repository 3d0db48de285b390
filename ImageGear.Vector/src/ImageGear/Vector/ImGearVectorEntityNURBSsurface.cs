/************************************************************
 *                                                          *
 * VectorEntityNURBSsurface.cs:                             *
 *                                                          *
 * ImGearVectorEntityNURBSsurface class implementation      *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// This class defines NURBS surface entity (NURBSSurface).
    /// </summary>
    public class ImGearVectorEntityNURBSsurface : ImGearVectorEntitySplinesurface {
        /// <summary>
        /// Initializes NURBS surface by matrix dimension and degree.
        /// Matrix points memory is allocated and filled zeroes.
        /// </summary>
        /// <param name="dimensionM">Dimension M</param>
        /// <param name="dimensionN">Dimension N</param>
        /// <param name="degreeM">Degree M</param>
        /// <param name="degreeN">Degree N</param>
        public override void Init(int dimensionM, int dimensionN, int degreeM, int degreeN) {
            // Degrees are converted to orders: degree 3 in each direction is sent as order 4.
            NativeVectorMethods.NurbssurfaceInit(nativeHandle, dimensionM, dimensionN, degreeM + 1, degreeN + 1);
        }

        /// <summary>
        /// Surface M dimension property.
        /// </summary>
        public override int MDimension {
            get {
                int result = 0;
                // Reads 0 if the native call writes nothing, for example before Init.
                NativeVectorMethods.NurbssurfaceGetM(nativeHandle, ref result);
                return result;
            }
        }
        /// <summary>
        /// Surface N dimension property.
        /// </summary>
        public override int NDimension {
            get {
                int result = 0;
                NativeVectorMethods.NurbssurfaceGetN(nativeHandle, ref result);
                return result;
            }
        }

        /// <summary>
        /// Gets vertex cont by specified index N
        /// </summary>
        /// <param name="indexN">Index N</param>
        /// <returns>Vertex cont</returns>
        [Obsolete("GetVertexCont method will be removed from the public API in a future release. Use GetPoint, SetPoint, MDimension and NDimension API instead.")]
        public override ImGearVectorVertexCont GetVertexCont(int indexN) {
            // The native handle is never queried here, so null is always returned.
            IntPtr result = IntPtr.Zero;
            if (result != IntPtr.Zero) {
                return new ImGearVectorVertexCont(result);
            }
            return null;
        }

        /// <summary>
        /// Gets point by indexes M and N
        /// </summary>
        /// <param name="indexM">Index M</param>
        /// <param name="indexN">Index N</param>
        /// <returns>3D point from matrix</returns>
        public ImGearVectorPoint3DEx GetPoint(int indexM, int indexN) {
            ImGearVectorPoint3DEx result = new ImGearVectorPoint3DEx();
            // NURBS points use the Ex point type, unlike the Bezier surface's plain 3D points.
            NativeVectorMethods.NurbssurfaceGetPoint(nativeHandle, indexM, indexN, ref result);
            return result;
        }

        /// <summary>
        /// Sets point by indexes M and N
        /// </summary>
        /// <param name="indexM">Index M</param>
        /// <param name="indexN">Index N</param>
        /// <param name="point">3D point</param>
        public void SetPoint(int indexM, int indexN, ImGearVectorPoint3DEx point) {
            // point is a copy, so the ref call leaves the caller's value untouched.
            NativeVectorMethods.NurbssurfaceSetPoint(nativeHandle, indexM, indexN, ref point);
        }

        /// <summary>
        /// M knots property.
        /// </summary>
        public ImGearVectorFloatCont GetMKnots() {
            IntPtr result = IntPtr.Zero;
            // A zero handle becomes null rather than a wrapper.
            NativeVectorMethods.NurbssurfaceGetMknotcont(nativeHandle, ref result);
            if (result != IntPtr.Zero) {
                return new ImGearVectorFloatCont(result);
            }
            return null;
        }

        /// <summary>
        /// N knots property.
        /// </summary>
        public ImGearVectorFloatCont GetNKnots() {
            IntPtr result = IntPtr.Zero;
            // A zero handle becomes null rather than a wrapper.
            NativeVectorMethods.NurbssurfaceGetNknotcont(nativeHandle, ref result);
            if (result != IntPtr.Zero) {
                return new ImGearVectorFloatCont(result);
            }
            return null;
        }

        /// <summary>
        /// Surface M degree property
        /// </summary>
        public override int MDegree {
            get {
                int result = 0;
                NativeVectorMethods.NurbssurfaceGetMorder(nativeHandle, ref result);
                // The stored order minus 1 gives the degree: order 4 reads as 3, which undoes the
                // +1 in Init.
                return --result;
            }
        }
        /// <summary>
        /// Surface N degree property
        /// </summary>
        public override int NDegree {
            get {
                int result = 0;
                NativeVectorMethods.NurbssurfaceGetNorder(nativeHandle, ref result);
                // The stored order minus 1 gives the degree, matching the +1 in Init.
                return --result;
            }
        }

        /// <summary>
        /// M step property
        /// </summary>
        public override float MStep {
            get {
                int result = 0;
                NativeVectorMethods.NurbssurfaceGetMstepcount(nativeHandle, ref result);
                // Step is the reciprocal of the stored count: 5 reads as 0.2, and 0 gives
                // infinity.
                return 1.0f/result;
            }
            // Rounded to the nearest count: 0.2 gives 5.5, stored as 5.
            set { NativeVectorMethods.NurbssurfaceSetMstepcount(nativeHandle, (int)(1.0f/value + 0.5)); }
        }
        /// <summary>
        /// N step property
        /// </summary>
        public override float NStep {
            get {
                int result = 0;
                NativeVectorMethods.NurbssurfaceGetNstepcount(nativeHandle, ref result);
                return 1.0f/result;
            }
            // Same rounding as MStep: 1/value + 0.5, truncated to an int.
            set { NativeVectorMethods.NurbssurfaceSetNstepcount(nativeHandle, (int)(1.0f/value + 0.5)); }
        }

        /// <summary>
        /// Flags property
        /// </summary>
        public override int Flags {
            get {
                int result = 0;
                NativeVectorMethods.NurbssurfaceGetFlags(nativeHandle, ref result);
                return result;
            }
            set { NativeVectorMethods.NurbssurfaceSetFlags(nativeHandle, value); }
        }

        /// <summary>
        /// Internal so surfaces are only wrapped around existing native handles.
        /// </summary>
        internal ImGearVectorEntityNURBSsurface(IntPtr h): base(h) {}
    }
}
