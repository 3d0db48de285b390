/*
 * Shared enums and plain structs that the vector wrappers pass to and from NativeVectorMethods.
 * ImGearVectEntities numbers entity kinds in declaration order from UNKNOWN = 0 up to SOLID = 19,
 * and ImGearVectAttrib numbers attributes 0 to 4. These values are handed to the native calls as
 * they are, so reordering members changes what they mean there, and the color structs are filled
 * through ref in field order.
 */
namespace ImageGear.Vector
{
	public enum ImGearVectEntities
	{
	    UNKNOWN = 0,

	    FIGURE,
	    INSERTION,
	    POLYLINE,
	    TEXT,
	    RASTER,
	    ARC,
	    BEZIER_CURVE,
	    BEZIER_SURFACE,
	    NURBS_CURVE,
	    NURBS_SURFACE,
	    CONNECTION,
	    EASY_SURFACE,
	    ELLIPSE,
	    EASYLINE,
	    POLYLINEEX,
	    GEOMETRY,
	    BLOCK,
	    VIEWPORT,
	    SOLID
	} ;

	public enum ImGearVectAttrib
	{
	    DRAWCOLOR = 0,
	    FILLCOLOR,
	    LINETYPE_INDEX,
	    FILLTYPE_INDEX,
	    LINETHICKNESS
	} ;


	public struct ImGearVectorMinMax
	{
	    public ImGearVectorPoint3D MinPoint;
	    public ImGearVectorPoint3D MaxPoint;
	}

	public struct ImGearVectorColor
	{
	    public float R;
	    public float G;
	    public float B;
	}

	public struct ImGearVectorColorEx
	{
	    public float R;
	    public float G;
	    public float B;
	    public float Alpha;
		public int HandleMethod;
	}

}
