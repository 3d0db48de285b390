using System;
using System.Drawing;
using System.Runtime.InteropServices;

namespace ImageGear.Vector
{
    #region Structures
    ///	<summary>
    /// This structure is a complex of the fields which are responsible for visualization
    /// of the vector objects that are expressed by ImGearVectorData. The values of these
    /// fields are used by ImGearVectorData to draw the objects on specified device context.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=1)]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1049:TypesThatOwnNativeResourcesShouldBeDisposable", Justification = "Reviewed. Suppression is OK here.")]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1402:FileMayOnlyContainASingleClass", Justification = "Reviewed. Suppression is OK here.")]
	public struct ImGearVectorColor 
    {
		///	<summary>Red component</summary>
        public byte m_r;
		///	<summary>Green component</summary>
        public byte m_g;
		///	<summary>Blue component</summary>
        public byte m_b;
		///	<summary>Alpha component</summary>
        public byte m_a;
    }

    /// <summary>
    /// This structure is a complex of the fields which are responsible for visualization
    /// of the vector objects that are expressed by ImGearVectorData. The values of these
    /// fields are used by ImGearVectorData to draw the objects on specified device context.
    /// ImGearVectorData uses attributes to draw the objects that are in draw order
    /// attributes, table of lines, table of fonts, hatch, and others.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=1)]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1049:TypesThatOwnNativeResourcesShouldBeDisposable", Justification = "Reviewed. Suppression is OK here.")]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1402:FileMayOnlyContainASingleClass", Justification = "Reviewed. Suppression is OK here.")]
	public struct ImGearVectorColorEx 
    {
		///	<summary>Vector Color structure</summary>
        public ImGearVectorColor m_color;
		///	<summary>Flags</summary>
        public int m_flags; //unsigned int
    }

    /// <summary>
    /// This structure is used to represent a minimum bounding rectangle which is defined by its
    /// coordinates on both coordinate axes, namely XMIN, XMAX, YMIN, YMAX, ZMIN and ZMAX.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=1)]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1049:TypesThatOwnNativeResourcesShouldBeDisposable", Justification = "Reviewed. Suppression is OK here.")]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1402:FileMayOnlyContainASingleClass", Justification = "Reviewed. Suppression is OK here.")]
	public struct ImGearVectorMinMax 
    {
		///	<summary>Minimum value of the X-axis.</summary>
        public float m_xmin;
		///	<summary>Maximum value of the X-axis.</summary>
        public float m_xmax;
		///	<summary>Minimum value of the Y-axis.</summary>
        public float m_ymin;
		///	<summary>Maximum value of the Y-axis.</summary>
        public float m_ymax;
		///	<summary>Minimum value of the Z-axis.</summary>
        public float m_zmin;
		///	<summary>Maximum value of the Z-axis.</summary>
        public float m_zmax;
    }

	/// <summary>
	/// This structure describes a point in a 2-D coordinate system of ImGearVectorData (x, y - coordinates).
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack=1)]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1049:TypesThatOwnNativeResourcesShouldBeDisposable", Justification = "Reviewed. Suppression is OK here.")]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1402:FileMayOnlyContainASingleClass", Justification = "Reviewed. Suppression is OK here.")]
	public struct ImGearVectorPoint2D 
    {
		///	<summary>X coordinate of a point.</summary>
        public float m_x;
		///	<summary>Y coordinate of a point.</summary>
        public float m_y;
    }

	/// <summary>
	/// This structure describes a point in a 3-D coordinate system of ImGearVectorData (x, y, z - coordinates).
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack=1)]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1049:TypesThatOwnNativeResourcesShouldBeDisposable", Justification = "Reviewed. Suppression is OK here.")]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1402:FileMayOnlyContainASingleClass", Justification = "Reviewed. Suppression is OK here.")]
	public struct ImGearVectorPoint3D 
    {
		///	<summary>X coordinate of a point.</summary>
        public float m_x;
		///	<summary>Y coordinate of a point.</summary>
        public float m_y;
		///	<summary>Z coordinate of a point.</summary>
        public float m_z;
    }

	/// <summary>
	/// This structure describes a point in a 4-D coordinate system of ImGearVectorData (x, y, z, w - coordinates).
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack=1)]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1049:TypesThatOwnNativeResourcesShouldBeDisposable", Justification = "Reviewed. Suppression is OK here.")]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1402:FileMayOnlyContainASingleClass", Justification = "Reviewed. Suppression is OK here.")]
	public struct ImGearVectorPoint3DEx 
    {
		///	<summary>X coordinate of a point.</summary>
        public float m_x;
		///	<summary>Y coordinate of a point.</summary>
        public float m_y;
		///	<summary>Z coordinate of a point.</summary>
        public float m_z;
		///	<summary>W coordinate of a point.</summary>
        public float m_w;
    }

	/// <summary>
	/// This structure describes a vertex in a 3-D coordinate system of ImGearVectorData.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack=1)]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1049:TypesThatOwnNativeResourcesShouldBeDisposable", Justification = "Reviewed. Suppression is OK here.")]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1402:FileMayOnlyContainASingleClass", Justification = "Reviewed. Suppression is OK here.")]
	public struct ImGearVectorVertex 
	{
		///	<summary>A point in a 3-D coordinate system.</summary>
		public ImGearVectorPoint3D m_point;
		///	<summary>Flags</summary>
		public uint m_flags;
	}

    /// <summary>
    /// This structure is used to pass platform-dependent information about a bitmap (DIB) to
    /// the native rasterization of ImGearVectorData class.
    /// </summary>
	[StructLayout(LayoutKind.Sequential, Pack=1)]
    internal struct IGVectDIBINFO 
    {
        // DIB Size
        public int Width;
        public int Height;
        // Color Info
        public int ColorSpaceID;
        public int Bpp;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1024)]
        public Byte[] Palette;
        // Drawing
        public IntPtr DrawingHandle;
        public IntPtr lpBuffer;
    }

	/// <summary>
	/// This structure describes a vertex by its x, y and z coordinates.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack=1)]
	[System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1402:FileMayOnlyContainASingleClass", Justification = "Reviewed. Suppression is OK here.")]
	internal struct vertex
    {
		///	<summary>x coordinate</summary>
        public float x;
		///	<summary>y coordinate</summary>
        public float y;
		///	<summary>z coordinate</summary>
        public float z;
    }
    #endregion
    #region Enumerations
    /// <overloads>
    /// The enumerations below are the description of the different vector objects of ImageGear library.
    /// </overloads>
    ///	<summary>Enumerator values: UNKNOWN, MM, CM, M, INCHES, PLTS, TWIPS</summary>
    public enum ImGearVectMeasurementUnits
        {
		///	<summary>Unknown.</summary>
		UNKNOWN         = 0x00000000,
		///	<summary>Millimeter.</summary>
        MM              = 0x00000001,
		///	<summary>Centimeter.</summary>
        CM              = 0x00000002,
		///	<summary>Meter.</summary>
        M               = 0x00000003,
		///	<summary>Inch.</summary>
        INCHES          = 0x00000004,
		///	<summary>PLT. </summary>
		PLTS            = 0x00000005,
		///	<summary>TWIP</summary>
		TWIPS			= 0x00000006,
        }

    ///	<summary>This hardware supports the rendering.
    /// Enumerator values: AUTO, OPENGL, WINAPI, DIRECT3D.</summary>
    public enum ImGearVectGraphics
        {
		///	<summary>AUTO</summary>
		AUTO		  = 0x00000000,
		///	<summary>OPENGL</summary>
		OPENGL        = 0x00000001,
		///	<summary>WINAPI</summary>
		WINAPI        = 0x00000002,
		///	<summary>DIRECT3D</summary>
		DIRECT3D      = 0x00000003,
		///	<summary>3D graphics (named by the PDF add-on's 3D annotations; a new value).</summary>
		GRAPHICS_3D   = 0x00000004,
        }

    ///	<summary>Enumerator values: XY, YZ, XZ.</summary>
    public enum ImGearVectDir
        {
		///	<summary>XY</summary>
        XY            = 0x00000000,
		///	<summary>YZ</summary>
        YZ            = 0x00000001,
		///	<summary>XZ</summary>
        XZ            = 0x00000002,
        }
	///	<summary>Enumerator values: NONE, BULGE, THICKNESS, WEIGHT.</summary>
	[Flags]
	public enum ImGearVectVertexData
	{
		///	<summary>NONE</summary>
		NONE		  = 0x00000000,
		///	<summary>BULGE</summary>
		BULGE         = 0x00000002,
		///	<summary>THICKNESS</summary>
		THICKNESS     = 0x00000004,
		///	<summary>WEIGHT</summary>
		WEIGHT        = 0x00000008,
	}

	///	<summary>Enumerator values: NONE, SECTOR, SEGMENT.</summary>
    public enum ImGearVectArcCloseType
        {
		///	<summary>NONE</summary>
        NONE   = 0x0,
		///	<summary>SECTOR</summary>
        SECTOR = 0x1,
		///	<summary>SEGMENT</summary>
        SEGMENT = 0x2,
        }
	///	<summary>Enumerator values: UNKNOWN, ENTITY, DRWNG, VIEW, FONT, VERTEXCONT, 
	/// DBLCONT, ROTATION, LINETYPE, FILLTYPE, LAYER, LAYERCONT, ENTITYCONT, TEXTOBJ, VECTORHATCH, HATCHLINE</summary>
	public enum ImGearVectObjType 
	{
		///	<summary>Unknown.</summary>
		UNKNOWN = 0x0,
		///	<summary>ENTITY</summary>
		ENTITY = 0x1,
		///	<summary>DRWNG</summary>
		DRWNG = 0x2,
		///	<summary>VIEW</summary>
		VIEW = 0x3,
		///	<summary>FONT</summary>
		FONT = 0x4,
		///	<summary>VERTEXCONTENT</summary>
		VERTEXCONT = 0x5,
		///	<summary>DBLCONTENT</summary>
		DBLCONT = 0x6,
		///	<summary>ROTATION</summary>
		ROTATION = 0x7,
		///	<summary>LINETYPE</summary>
		LINETYPE = 0x8,
		///	<summary>FILLTYPE</summary>
		FILLTYPE = 0x9,
		///	<summary>LAYER</summary>
		LAYER = 0xA,
		///	<summary>LAYERCONTENT</summary>
		LAYERCONT = 0xB,
		///	<summary>ENTITYCONTENT</summary>
		ENTITYCONT = 0xC,
        TEXTOBJ     = 0x0D,
        VECTORHATCH = 0x0E,
        HATCHLINE   = 0x0F,
	}
	///	<summary>Enumerator values: UNKNOWN, BLOCK, EASYLINE, POLYLINE, POLYLINEEX, ELLIPSE,
	/// ARC, TEXT, BEZIERCURVE, NURBSCURVE, EASYSURFACE, NURBSSURFACE, FIGURE, CONNECTION,
	/// RASTER, VIEWPORT, BEZIERSURFACE, SHELL, SHELLEX, SOLID, INSERTION, GEOMETRY</summary>
    public enum ImGearVectEntities
	{
		///	<summary>UNKNOWN</summary>
		UNKNOWN      = 0x00000000,
		///	<summary>BLOCK</summary>
		BLOCK        = 0x00000001,
		///	<summary>EASYLINE</summary>
		EASYLINE     = 0x00000002,
		///	<summary>POLYLINE.</summary>
		POLYLINE     = 0x00000003,
		///	<summary>POLYLINEEX</summary>
		POLYLINEEX   = 0x00000004,
		///	<summary>ELLIPSE. </summary>
		ELLIPSE      = 0x00000005,
		///	<summary>ARC</summary>
		ARC          = 0x00000006,
		///	<summary>TEXT</summary>
		TEXT         = 0x00000007,
		///	<summary>BEZIER_CURVE</summary>
		BEZIER_CURVE = 0x00000008,
		///	<summary>NURBS_CURVE</summary>
		NURBS_CURVE  = 0x00000009,
		///	<summary>EASY_SURFACE</summary>
		EASY_SURFACE = 0x0000000a,
		///	<summary>NURBS_SURFACE</summary>
		NURBS_SURFACE= 0x0000000b,
		///	<summary>FIGURE</summary>
		FIGURE       = 0x0000000c,
		///	<summary>CONNECTION</summary>
		CONNECTION   = 0x0000000d,
		///	<summary>RASTER</summary>
		RASTER       = 0x0000000e,
		///	<summary>VIEWPORT</summary>
		VIEWPORT     = 0x0000000f,
		///	<summary>BEZIER_SURFACE</summary>
		BEZIER_SURFACE=0x00000010,
		///	<summary>SHELL</summary>
		SHELL        = 0x00000011,
		///	<summary>SHELLEX</summary>
		SHELLEX      = 0x00000012,
		///	<summary>SOLID</summary>
		SOLID        = 0x00000013,
		///	<summary>INSERTION</summary>
		INSERTION    = 0x00000014,
		///	<summary>GEOMETRY</summary>
		GEOMETRY     = 0x00000015,
	}

	///	<summary>Enumerator values: DRAWCOLOR, FILLCOLOR, LINETYPEINDEX, THICKNESS, FILLTYPEINDEX, OFFSET,
	/// ROTATION, SCALE, POSITION</summary>
	[Flags]
	public enum ImGearVectAttrib
	{
		///	<summary>DRAWCOLOR</summary>
		DRAWCOLOR      = 0x00000001,
		///	<summary>FILLCOLOR</summary>
		FILLCOLOR      = 0x00000002,
		///	<summary>LINETYPEINDEX</summary>
		LINETYPEINDEX  = 0x00000004,
		///	<summary>THICKNESS</summary>
		THICKNESS      = 0x00000008,
		///	<summary>FILLTYPEINDEX</summary>
		FILLTYPEINDEX  = 0x00000010,
		///	<summary>OFFSET</summary>
		OFFSET         = 0x00000020,
		///	<summary>ROTATION</summary>
		ROTATION       = 0x00000040,
		///	<summary>SCALE</summary>
		SCALE          = 0x00000080,
		///	<summary>POSITION</summary>
		POSITION		 = 0x00000100,
    }

	///	<summary>Enumerator values: ACTUAL, NONE, BLOCK, LAYER</summary>
	public enum ImGearVectAttrSource
	{
		///	<summary>Actual</summary>
		ACTUAL           =-1,
		///	<summary>None</summary>
		NONE  			 =-1,
		///	<summary>Block</summary>
		BLOCK            =-2,
		///	<summary>Layer</summary>
		LAYER            =-3,
	}

	///	<summary>Enumerator values: NONE, X_LEFT, X_CENTER, X_RIGHT, Y_TOP, Y_CENTER, Y_BOTTOM, Y_BASELINE,
	/// CONTINUOUSX, CONTINUOUSY, RESTRICT, RESTRICT_BASIS, RESTRICT_BOXED_CAP,
	/// RESTRICT_BOXED_ALL, RESTRICT_ISOTROPIC_CAP, RESTRICT_ISOTROPIC_ALL, RESTRICT_JUSTIFIED.</summary>
	[Flags]
	public enum ImGearVectAlignment
	{
		///	<summary>None</summary>
		NONE = 0x0000,
		///	<summary>X_LEFT</summary>
		X_LEFT = 0x0001,
		///	<summary>X_CENTER</summary>
		X_CENTER = 0x0002,
		///	<summary>X_RIGHT</summary>
		X_RIGHT = 0x0004,
		///	<summary>Y_TOP</summary>
		Y_TOP = 0x0008,
		///	<summary>Y_CENTER</summary>
		Y_CENTER = 0x0010,		
		///	<summary>Y_BOTTOM</summary>
		Y_BOTTOM = 0x0020,
		///	<summary>Y_BASELINE</summary>
		Y_BASELINE = 0x0040,
		///	<summary>CONTINUOUSX</summary>
		CONTINUOUSX  = 0x0080,
		///	<summary>CONTINUOUSY</summary>
		CONTINUOUSY  = 0x0100,
		///	<summary>RESTRICT</summary>
		RESTRICT		= 0x0200,
		///	<summary>RESTRICT_BASIS</summary>
		RESTRICT_BASIS      = 0x0400,
		///	<summary>RESTRICT_BOXED_CAP</summary>
		RESTRICT_BOXED_CAP  = 0x0800,
		///	<summary>RESTRICT_BOXED_ALL</summary>
		RESTRICT_BOXED_ALL  = 0x1000,
		///	<summary>RESTRICT_ISOTROPIC_CAP</summary>
		RESTRICT_ISOTROPIC_CAP = 0x2000,
		///	<summary>RESTRICT_ISOTROPIC_ALL</summary>
		RESTRICT_ISOTROPIC_ALL = 0x4000,
		///	<summary>RESTRICT_JUSTIFIED</summary>
		RESTRICT_JUSTIFIED   = 0x8000,		
	}
	///	<summary>Enumerator values: UNDERLINED, STRUCK, DBLSTRUCK, SUPERSCRIPT, SUBSCRIPT.</summary>
	[Flags]
	public enum ImGearVectTxtFlags
	{
		///	<summary>UNDERLINED</summary>
		UNDERLINED = 0x1,
		///	<summary>STRUCK</summary>
		STRUCK = 0x2,
		///	<summary>DBLSTRUCK</summary>
		DBLSTRUCK = 0x4,
		///	<summary>SUPERSCRIPT</summary>
		SUPERSCRIPT = 0x8,
		///	<summary>SUBSCRIPT</summary>
		SUBSCRIPT = 0x10,
	}
	///	<summary>Enumerator values: Linear, Radial.</summary>
	public enum ImGearVectGradientType
	{
		///	<summary>Linear</summary>
		Linear = 0,
		///	<summary>Radial</summary>
		Radial = 1
	}
	///	<summary>Enumerator values: Pad, Reflect, Repeat.</summary>
	 public enum ImGearVectGradientSpreadMethod
	{
		///	<summary>Pad</summary>
		Pad = 0,
		///	<summary>Reflect</summary>
		Reflect = 1,
		///	<summary>Repeat</summary>
		Repeat = 2
	}
	///	<summary>Enumerator values: ODD,NONZERO,POSITIVE,NEGATIVE,ABS_GEQ_TWO</summary>
	public enum ImGearVectFillMode 
	{
		///	<summary>ODD</summary>
		ODD,
		///	<summary>NONZERO</summary>
		NONZERO,
		///	<summary>POSITIVE</summary>
		POSITIVE,
		///	<summary>NEGATIVE</summary>
		NEGATIVE,
		///	<summary>ABS_GEQ_TWO</summary>
		ABS_GEQ_TWO,
	}
    /// <summary>
	///	POINTS,
	///	LINES,
	///	LINE_LOOP,
	///	LINE_STRIP,
	///	TRIANGLES,
	///	TRIANGLE_STRIP,
	///	TRIANGLE_FAN,
	///	QUADS,
	///	QUAD_STRIP,
	///	POLYGON.
	/// </summary>
    public enum ImGearVectGeometryType
    {
		///	<summary>POINTS</summary>
        POINTS,
		///	<summary>LINES</summary>
        LINES,
		///	<summary>LINE_LOOP</summary>
        LINE_LOOP,
		///	<summary>LINE_STRIP</summary>
        LINE_STRIP,
		///	<summary>TRIANGLES</summary>
        TRIANGLES,
		///	<summary>TRIANGLE_STRIP</summary>
        TRIANGLE_STRIP,
		///	<summary>TRIANGLE_FAN</summary>
        TRIANGLE_FAN,
		///	<summary>QUADS</summary>
        QUADS,
		///	<summary>QUAD_STRIP</summary>
        QUAD_STRIP,
		///	<summary>POLYGON</summary>
        POLYGON
    }

    ///	<summary>Enumerator values: SOLID, HATCH_BDIAGONAL, HATCH_CROSS, HATCH_DIAGCROSS,
    /// HATCH_FDIAGONAL, HATCH_HORIZONTAL, HATCH_VERTICAL, HATCH_MASK, GRADIENT, SHADOW_MASK, HATCH_VECTOR</summary>
    public enum ImGearVectFillPattern
    {
		///	<summary>SOLID</summary>
        SOLID            = 0x00000000,
		///	<summary>HATCH_BDIAGONAL</summary>
        HATCH_BDIAGONAL  = 0x00000001,
		///	<summary>HATCH_CROSS</summary>
        HATCH_CROSS      = 0x00000002,
		///	<summary>HATCH_DIAGCROSS</summary>
        HATCH_DIAGCROSS  = 0x00000003,
		///	<summary>HATCH_FDIAGONAL</summary>
        HATCH_FDIAGONAL  = 0x00000004,
		///	<summary>HATCH_HORIZONTAL</summary>
        HATCH_HORIZONTAL = 0x00000006,
		///	<summary>HATCH_VERTICAL</summary>
        HATCH_VERTICAL   = 0x00000007,
		///	<summary>HATCH_MASK</summary>
        HATCH_MASK       = 0x0000000F,
		///	<summary>GRADIENT</summary>
        GRADIENT         = 0x00000010,
		///	<summary>SHADOW_MASK</summary>
        SHADOW_MASK      = 0x000007F0,
		///	<summary>HATCH_VECTOR</summary>
        HATCH_VECTOR	 = 0x00000800,
    }

    ///	<summary>Enumerator values: NONE, BACK, FRONT.</summary>
    public enum ImGearVectCullFace
    {
		///	<summary>NONE</summary>
        NONE,
		///	<summary>BACK</summary>
        BACK,
		///	<summary>FRONT</summary>
        FRONT
    }

	///	<summary>Enumerator values: UNIFORM, RATIONAL, MCLOSED, NCLOSED, MINTERPOLATE, NINTERPOLATE, MFIT, NFIT.</summary>
	[Flags]
	public enum ImGearVectNURBSFlags
	{
		///	<summary>UNIFORM</summary>
		UNIFORM = 0x0001,
		///	<summary>RATIONAL</summary>
		RATIONAL = 0x0002,
		///	<summary>MCLOSED</summary>
		MCLOSED = 0x0004,
		///	<summary>NCLOSED</summary>
		NCLOSED = 0x0008,
		///	<summary>MINTERPOLATE</summary>
		MINTERPOLATE = 0x0010,
		///	<summary>NINTERPOLATE</summary>
		NINTERPOLATE = 0x0020,
		///	<summary>MFIT</summary>
		MFIT  = 0x0040,
		///	<summary>NFIT</summary>
		NFIT = 0x0080
	}
    #endregion
}
