/************************************************************
 *                                                          *
 * VectorEntityGeometry.cs                                  *
 *                                                          *
 * ImGearVectorEntityGeometry class implementation          *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// Geometry entity (Geometry)
    /// </summary>
    public class ImGearVectorEntityGeometry : ImGearVectorEntity {
        /// <summary>
        /// Initializes geometry entity by type and number of points
        /// </summary>
        /// <param name="geometryType">Geometry type</param>
        /// <param name="pointCount">Count of points</param>
        /// <param name="colorAlignment">Color alignment</param>
        /// <param name="useNormals">True to use normals</param>
        /// <param name="useColors">True to use colors</param>
        public void Init(ImGearVectGeometryType geometryType, int pointCount, int colorAlignment, bool useNormals, bool useColors) {
            // Booleans are sent as -1 for true and 0 for false; the getters read any nonzero value
            // as true.
            NativeVectorMethods.GeomInit(nativeHandle, geometryType, pointCount, colorAlignment, useNormals?-1:0, useColors?-1:0);
        }

        /// <summary>
        /// Gets the geometry type
        /// </summary>
        public ImGearVectGeometryType GeometryType {
            get {
                // TRIANGLES is only the fallback if the native call writes nothing.
                ImGearVectGeometryType result = ImGearVectGeometryType.TRIANGLES;
                NativeVectorMethods.GeomGetType(nativeHandle, ref result);
                return result;
            }
        }

        /// <summary>
        /// Gets the count of points
        /// </summary>
        public int PointCount {
            get {
                int result = 0;
                NativeVectorMethods.GeomGetPointcount(nativeHandle, ref result);
                return result;
            }
        }

        /// <summary>
        /// Gets the color alignment if it needs
        /// </summary>
        public int ColorAlign {
            get { 
                int result = 0;
                NativeVectorMethods.GeomGetColoralign(nativeHandle, ref result);
                return result;
            }
        }
        
        /// <summary>
        /// Gets the value that is true if geometry used normals
        /// </summary>
        public bool UseNormals {
            get {
                int result = 0;
                NativeVectorMethods.GeomGetUsenormals(nativeHandle, ref result);
                // Any nonzero native value counts as true, matching the -1 written by Init.
                return result != 0;
            }
        }

        /// <summary>
        /// Gets the value that is true if geometry used colors
        /// </summary>
        public bool UseColors {
            get {
                int result = 0;
                NativeVectorMethods.GeomGetUsecolors(nativeHandle, ref result);
                return result != 0;
            }
        }

        /// <summary>
        /// Gets the points corresponding to geometry.
        /// The points array must be allocated with a count of <c>(end-start)*getPointsPerObject()</c> elements.
        /// </summary>
        /// <param name="points">The points</param>
        /// <param name="start">Start index in points array (not elements count)</param>
        /// <param name="end">End index in points array (not elements count)</param>
        public void GetPoints(float[] points, int start, int end) {
            // start and end are passed unchecked; the array must be large enough for the range, as
            // the summary describes.
            NativeVectorMethods.GeomGetPoints(nativeHandle, points, start, end);
        }

        /// <summary>
        /// Sets the points corresponding to geometry.
        /// The points array must be allocated with a count of <c>(end-start)*getPointsPerObject()</c> elements
        /// </summary>   
        /// <param name="points">The points</param>
        /// <param name="start">Start index in points array (not elements count)</param>
        /// <param name="end">End index in points array (not elements count)</param>
        public void SetPoints(float[] points, int start, int end) {
            NativeVectorMethods.GeomSetPoints(nativeHandle, points, start, end);
        }

        /// <summary>
        /// Gets normals corresponding to geometry. 
        /// The normals array must be allocated with a count of <c>(end-start)*getPointPerObject()</c> elements
        /// </summary>
        /// <param name="normals">The normals</param>
        /// <param name="start">Start index in normals array (not elements count)</param>
        /// <param name="end">End index in normals array (not elements count)</param>
        public void GetNormals(float[] normals, int start, int end) {
            NativeVectorMethods.GeomGetNormals(nativeHandle, normals, start, end);
        }

        /// <summary>
        /// Sets normals corresponding to geometry. 
        /// The normals array must be allocated with a count of <c>(end-start)*getPointPerObject()</c> elements
        /// </summary>   
        /// <param name="normals">The normals</param>
        /// <param name="start">Start index in normals array (not elements count)</param>
        /// <param name="end">End index in normals array (not elements count)</param>
        public void SetNormals(float[] normals, int start, int end) {
            NativeVectorMethods.GeomSetNormals(nativeHandle, normals, start, end);
        }

        /// <summary>
        /// Gets colors corresponding to geometry.
        /// The colors array must be allocated with a count of <c>(end-start)*getPointPerObject()</c> elements.
        /// Each color has four returned sequentially bytes - RGBA.
        /// </summary>
        /// <param name="colors">The colors</param>
        /// <param name="start">Start index in colors array (not elements count)</param>
        /// <param name="end">End index in colors array (not elements count)</param>
        public void GetColors(byte[] colors, int start, int end) {
            // Colors are four bytes per entry (RGBA), so the byte array must hold four times the
            // number of colors.
            NativeVectorMethods.GeomGetColors(nativeHandle, colors, start, end);
        }

        /// <summary>
        /// Sets colors corresponding to geometry.
        /// The colors array must be allocated with a count of <c>(end-start)*getPointPerObject()</c> elements.
        /// Each color has four sequentially bytes - RGBA.
        /// </summary>   
        /// <param name="colors">The colors</param>
        /// <param name="start">Start index in colors array (not elements count)</param>
        /// <param name="end">End index in colors array (not elements count)</param>
        public void SetColors(byte[] colors, int start, int end) {
            // The byte array is passed as is; its size is not checked against start and end here.
            NativeVectorMethods.GeomSetColors(nativeHandle, colors, start, end);
        }

        internal ImGearVectorEntityGeometry(IntPtr h): base(h) {}
    }
}
