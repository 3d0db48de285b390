/************************************************************
 *                                                          *
 * VectorEntityBeziersurface.cs:                            *
 *                                                          *
 * ImGearVectorEntityBeziersurface class implementation     *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// This class defines Bezier surface entity (BezierSurface).
    /// </summary>
    public class ImGearVectorEntityBeziersurface : ImGearVectorEntitySplinesurface {
        /// <summary>
        /// Initializes Bezier surface by matrix dimension and degree.
        /// Matrix points memory is allocated and filled zeroes.
        /// </summary>
        /// <param name="dimensionM">Dimension M</param>
        /// <param name="dimensionN">Dimension N</param>
        /// <param name="degreeM">Degree M</param>
        /// <param name="degreeN">Degree N</param>
        public override void Init(int dimensionM, int dimensionN, int degreeM, int degreeN) {
            // Bezier degrees are passed as given; the NURBS surface adds 1 to turn degrees into
            // orders.
            NativeVectorMethods.BeziersurfaceInit(nativeHandle, dimensionM, dimensionN, degreeM, degreeN);
        }

        /// <summary>
        /// Surface M dimension property.
        /// </summary>
        public override int MDimension {
            get { 
                int result = 0;
                // Reads 0 if the native call writes nothing, for example before Init.
                NativeVectorMethods.BeziersurfaceGetM(nativeHandle, ref result);
                return result;
            }
        }
        /// <summary>
        /// Surface N dimension property.
        /// </summary>
        public override int NDimension {
            get { 
                int result = 0;
                NativeVectorMethods.BeziersurfaceGetN(nativeHandle, ref result);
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
        public ImGearVectorPoint3D GetPoint(int indexM, int indexN) {
            ImGearVectorPoint3D result = new ImGearVectorPoint3D();
            // Indexes are not range-checked here; they should be below MDimension and NDimension.
            NativeVectorMethods.BeziersurfaceGetPoint(nativeHandle, indexM, indexN, ref result);
            return result;
        }
        /// <summary>
        /// Sets point by indexes M and N
        /// </summary>
        /// <param name="indexM">Index M</param>
        /// <param name="indexN">Index N</param>
        /// <param name="point">3D point</param>
        public void SetPoint(int indexM, int indexN, ImGearVectorPoint3D point) {
            // point is a copy, so the ref call does not change the caller's struct.
            NativeVectorMethods.BeziersurfaceSetPoint(nativeHandle, indexM, indexN, ref point);
        }

        /// <summary>
        /// Surface M degree property
        /// </summary>
        public override int MDegree {
            get { 
                int result = 0;
                // Degrees are fixed by Init; there is no setter.
                NativeVectorMethods.BeziersurfaceGetMdegree(nativeHandle, ref result);
                return result;
            }
        }
        /// <summary>
        /// Surface N degree property
        /// </summary>
        public override int NDegree {
            get { 
                int result = 0;
                NativeVectorMethods.BeziersurfaceGetNdegree(nativeHandle, ref result);
                return result;
            }
        }

        /// <summary>
        /// M step property
        /// </summary>
        public override float MStep {
            get { 
                int result = 0;
                NativeVectorMethods.BeziersurfaceGetMstepcount(nativeHandle, ref result);
                // Computed in double and then cast to float: a count of 4 reads as 0.25, and a
                // count of 0 gives infinity.
                return (float)(1.0/result);
            }
            // Rounded to the nearest count: 0.25 gives 4.5, stored as 4.
            set { NativeVectorMethods.BeziersurfaceSetMstepcount(nativeHandle, (int)(1.0/value + 0.5)); }
        }
        /// <summary>
        /// N step property
        /// </summary>
        public override float NStep {
            get { 
                int result = 0;
                NativeVectorMethods.BeziersurfaceGetNstepcount(nativeHandle, ref result);
                return (float)(1.0/result);
            }
            set { NativeVectorMethods.BeziersurfaceSetNstepcount(nativeHandle, (int)(1.0/value + 0.5)); }
        }

        /// <summary>
        /// Flags property
        /// </summary>
        public override int Flags {
            get { 
                int result = 0;
                NativeVectorMethods.BeziersurfaceGetFlags(nativeHandle, ref result);
                return result;
            }
            set { NativeVectorMethods.BeziersurfaceSetFlags(nativeHandle, value); }
        }

        /// <summary>
        /// Internal so surfaces are only wrapped around existing native handles.
        /// </summary>
        internal ImGearVectorEntityBeziersurface(IntPtr h): base(h) {}
    }
}
