/*
 * Declares the state the partial CgmDecoder class keeps between calls and the value types it
 * stores. The constructor in CgmDecoder.cs sets Width, InitialWidth, ColorSpace and the shared
 * sSymbols. InitHeader then fills BackgroundColor, DefaultColorEx and Palette, the last from
 * DefaultPalette. GetColorByteCount reads VdcType, VdcIntegerBits and ColorPrecisionMode, and
 * AddLineDef grows LineDefs and LineDefCount together. Each CGM_COMMANDS value packs an element
 * class from CGM_CLASSES together with an element id, so the two enums must stay in step.
 */
using System;
using System.Drawing.Imaging;
using ImageGear.Core;
using ImageGear.Vector;


namespace Cgm
{
	internal partial class CgmDecoder
	{
        /// <summary>
        /// Twelve bytes, the same as BufferLength but a separate constant, so changing one leaves
        /// the other as it is.
        /// </summary>
        internal const int ProbeLength = 12;
        /// <summary>
        /// Sets the size of HeaderBuffer, which is allocated once per decoder as BufferLength
        /// bytes.
        /// </summary>
        internal const int BufferLength = 12;

        #region CGM macroses

        internal const ushort FillPatternMaskFFFF = 65535;
        internal const ushort FillPatternMaskF0F0 = 61680;
        internal const ushort FillPatternMaskCCCC = 52428;
        internal const ushort FillPatternMaskFFC8 = 65416;

        internal const ushort FillPatternMaskFF5C = 65316;
		#endregion

        #region Members

        /// <summary>
        /// Static, so one string is shared by every decoder; each constructor call replaces it with
        /// the 96 characters whose codes run from 32 to 127.
        /// </summary>
        private static string sSymbols;

		/// <summary>
		/// Native handle given to the constructor; InitHeader looks up this drawing's active view
		/// through it to read the background colour, so it must be valid before InitHeader runs.
		/// </summary>
		internal IntPtr DrawingHandle;

		/// <summary>
		/// Written by reference from the active view inside InitHeader; until then it holds its
		/// default value.
		/// </summary>
		public ImGearVectorColor BackgroundColor;

		/// <summary>
		/// Starts equal to InitialWidth, since both come from the constructor's width; keeping
		/// InitialWidth apart preserves the starting value if Width is later changed.
		/// </summary>
		public int Width;
		public int InitialWidth;
		/// <summary>
		/// The constructor sets this to RGB.
		/// </summary>
		public ImGearColorSpaceIDs ColorSpace;

		internal int ScaleMode;
		internal bool HasVdcExtent;
		internal bool IsClipping;
		internal bool IsNewRegion;

		internal int ColorPrecision;
		internal int IndexPrecision;
		internal int RealPrecision;
		internal int IntegerPrecision;
		internal int VdcRealPrecision;
		/// <summary>
		/// GetColorByteCount branches on this: when it is 0 the byte count comes from
		/// VdcIntegerBits, otherwise from ColorPrecisionMode.
		/// </summary>
		internal int VdcType;
		/// <summary>
		/// GetColorByteCount turns this bit count into bytes with a right shift by 3, so 16 gives 2
		/// and 32 gives 4; a count that is not a multiple of 8 rounds down, e.g. 12 gives 1.
		/// </summary>
		internal int VdcIntegerBits;
		/// <summary>
		/// Consulted by GetColorByteCount only when VdcType is nonzero: 0 or 2 give 4 bytes, 1 or 3
		/// give 8, and any other value gives 0.
		/// </summary>
		internal int ColorPrecisionMode;
		internal int ColorIndexPrecision;
		internal int MaxColorIndex;
		internal int LineWidthMode;
		internal int EdgeWidthMode;

		internal bool IsPictureOpen;
		internal bool IsPictureBody;
		internal bool IsMetafileDefault;

		internal int MarkerSizeMode;
		internal int TextAlignment;
		internal int FontCount;
		internal int SegmentCount;

		/// <summary>
		/// InitHeader sets this to opaque black (red, green and blue 0, alpha 255) with flags -1.
		/// </summary>
		internal ImGearVectorColorEx DefaultColorEx;

		/// <summary>
		/// Count of filled entries in LineDefs. The array can be longer because AddLineDef grows it
		/// 16 entries at a time, so this count, not LineDefs.Length, bounds the valid entries.
		/// </summary>
		internal int LineDefCount;
		/// <summary>
		/// Null until the first AddLineDef call, which allocates 16 entries.
		/// </summary>
		internal CGM_LineDef[] LineDefs;

		internal String[] FontNames;

		internal int TextCount;
		internal int SegmentIdCount;

		internal CGM_seg_ID[] SegmentIds;

		internal int CurrentSegmentIndex;

		/// <summary>
		/// A struct field, so it starts with every member zero and arrayBlock equal to IntPtr.Zero.
		/// </summary>
		internal AT_CGM_TILEARRAY TileArray;

		/// <summary>
		/// GAD_attribs is a struct, so the current and default sets are two separate values, each
		/// starting with every member zero.
		/// </summary>
		internal GAD_attribs     CurrentAttributes  = new GAD_attribs();
		internal GAD_attribs     DefaultAttributes  = new GAD_attribs();

		internal byte[]          HeaderBuffer       = new byte[BufferLength];

		/// <summary>
		/// All 256 entries stay zero until InitHeader loads them from DefaultPalette, setting
		/// Reserved to 0.
		/// </summary>
		public ImGearRGBQuad[]   Palette            = new ImGearRGBQuad[256];

		/// <summary>
		/// BundleTables is a class, so this single instance is reached by reference; a new one has
		/// null arrays and zero counts.
		/// </summary>
		internal BundleTables    Bundles            = new BundleTables();

		internal IntPtr DeviceContext    = IntPtr.Zero;

		/// <summary>
		/// Eighteen slots, the same as the number of AttributeFlag members before ASF_MAX, whose
		/// value is 18.
		/// </summary>
		internal ushort[] AttributeValues = new ushort[18];

		internal IntPtr ScratchHandle    = IntPtr.Zero;

		/// <summary>
		/// InitHeader reads this table three bytes per palette entry, in blue, green, red order,
		/// for 256 entries, so the first 768 bytes are used. Entry i takes bytes 3i to 3i+2; for
		/// example, entry 2 takes bytes 6, 7 and 8. Being static, the one table serves every
		/// decoder, and a change to it is seen by all of them.
		/// </summary>
		internal static byte[] DefaultPalette = new byte[] 
		{
			255, 255, 255, 0, 0, 0, 0, 0, 255, 0, 255, 0, 0, 255, 255, 0, 255, 0, 255, 0, 255, 255, 255, 0,
			255, 255, 255, 0, 0, 255, 0, 255, 0, 0, 255, 255, 255, 0, 0, 255, 0, 255, 255, 255, 0, 255, 255, 255,
			255, 0, 102, 204, 0, 102, 153, 51, 102, 102, 0, 102, 51, 0, 102, 0, 0, 102, 255, 255, 51, 204, 255, 102,
			153, 255, 51, 102, 255, 51, 51, 255, 51, 255, 204, 102, 204, 204, 51, 153, 204, 51, 102, 204, 51, 51,
			204, 51, 0, 204, 51, 255, 153, 51, 204, 153, 51, 153, 153, 102, 102, 153, 51, 51, 153, 51, 0, 153,
			102, 255, 102, 51, 204, 102, 51, 153, 102, 51, 102, 102, 51, 51, 102, 51, 0, 102, 51, 255, 51, 51,
			204, 51, 51, 153, 51, 51, 102, 51, 51, 51, 51, 51, 0, 51, 51, 255, 0, 51, 204, 0, 51, 153,
			0, 102, 102, 0, 51, 51, 0, 51, 0, 0, 51, 204, 255, 51, 153, 255, 0, 102, 255, 0, 255, 204,
			51, 204, 204, 0, 153, 204, 0, 102, 204, 0, 51, 204, 0, 0, 204, 0, 255, 153, 0, 204, 153, 0,
			153, 153, 51, 102, 153, 0, 51, 153, 0, 0, 153, 51, 255, 102, 0, 204, 102, 0, 153, 102, 0, 102,
			102, 0, 51, 102, 0, 0, 102, 0, 255, 51, 0, 204, 51, 0, 153, 51, 0, 102, 51, 0, 51, 51,
			0, 0, 51, 0, 204, 0, 0, 153, 0, 51, 102, 0, 0, 51, 0, 0, 0, 153, 153, 153, 0, 153,
			0, 0, 153, 153, 153, 0, 0, 153, 0, 153, 0, 0, 90, 255, 222, 160, 160, 160, 136, 136, 136, 121,
			121, 121, 105, 105, 105, 52, 52, 52, 77, 77, 77, 40, 40, 40, 34, 34, 34, 28, 28, 28, 21, 21,
			21, 14, 14, 14, 89, 53, 15, 255, 255, 204, 204, 255, 255, 204, 255, 204, 255, 204, 204, 233, 233, 233,
			227, 227, 227, 221, 221, 221, 214, 214, 214, 170, 170, 170, 178, 178, 178, 189, 189, 189, 198, 198, 198, 0,
			131, 127, 0, 175, 175, 41, 255, 108, 51, 19, 0, 16, 41, 57, 24, 24, 41, 82, 86, 111, 204, 0,
			255, 153, 255, 255, 102, 255, 255, 51, 255, 255, 255, 204, 255, 204, 204, 255, 153, 204, 255, 102, 204, 255,
			51, 204, 255, 0, 204, 255, 255, 153, 255, 204, 153, 255, 153, 153, 255, 102, 153, 255, 51, 153, 255, 0,
			153, 255, 255, 102, 255, 204, 102, 255, 153, 102, 255, 102, 102, 255, 51, 102, 255, 0, 102, 255, 255, 51,
			255, 204, 51, 255, 153, 51, 255, 102, 51, 255, 51, 51, 255, 0, 51, 255, 153, 0, 255, 102, 0, 255,
			51, 0, 255, 255, 0, 204, 204, 255, 0, 153, 255, 204, 102, 255, 204, 51, 255, 204, 0, 255, 204, 255,
			204, 0, 204, 204, 204, 153, 204, 204, 102, 204, 204, 51, 204, 204, 0, 204, 204, 255, 153, 204, 204, 153,
			204, 153, 153, 204, 102, 153, 204, 51, 153, 204, 0, 153, 204, 255, 102, 204, 204, 102, 204, 153, 102, 204,
			102, 102, 204, 51, 102, 204, 0, 102, 204, 255, 51, 204, 204, 51, 204, 153, 51, 204, 102, 51, 204, 51,
			51, 204, 0, 51, 204, 204, 0, 204, 153, 0, 204, 102, 0, 204, 51, 0, 204, 0, 0, 204, 255, 255,
			153, 204, 255, 153, 153, 255, 153, 102, 255, 153, 51, 255, 153, 0, 255, 153, 255, 204, 153, 204, 204, 153,
			153, 204, 153, 102, 204, 153, 51, 204, 153, 0, 204, 153, 255, 153, 153, 204, 153, 153, 153, 153, 153, 102,
			153, 153, 51, 153, 153, 255, 102, 153, 204, 102, 153, 153, 102, 153, 102, 102, 153, 51, 102, 153, 0, 102,
			153, 255, 51, 153, 204, 51, 153, 102, 51, 153, 51, 51, 153, 0, 51, 153, 255, 0, 153, 204, 0, 153,
			102, 0, 153, 51, 0, 153, 0, 255, 51, 51, 255, 0, 255, 102, 102, 102, 204, 102, 102, 255, 102, 51,
			255, 102, 255, 255, 102, 204, 204, 102, 153, 255, 102, 51, 204, 102, 0, 255, 102, 255, 153, 102, 204, 153,
			102, 153, 204, 102, 102, 153, 102, 51, 153, 102, 0, 204, 102, 204, 102, 102, 153, 102, 102, 102, 102, 102,
			51, 102, 102, 0, 102, 102, 0, 4, 15, 197, 145, 90, 127, 127, 127, 0, 255, 255, 128, 128, 0, 0,
			0, 255, 255, 255, 0, 0, 255, 0, 255, 0, 0, 255, 255, 255
		};

		#endregion

		/// <summary>
		/// Each value is a header word whose low five bits are zero, with the element class in bits
		/// 12 to 15 and the element id in bits 5 to 11. For example, POLYLINE is 16416 = 4 &lt;&lt;
		/// 12 | 1 &lt;&lt; 5, which is class 4 (CGM_C_GR_PRIMITIVE) and id 1. A word read with
		/// nonzero low bits would have to be masked before it could equal any of these.
		/// </summary>
		internal enum CGM_COMMANDS : int 
		{
			UNKNOWN                                            = 0,
			/// <summary>
			/// 32 = 1 &lt;&lt; 5, which is class 0 (CGM_C_DELIMITER), id 1.
			/// </summary>
			BEGIN_METAFILE                                     = 32,
			METAFILE_VERSION                                   = 4128,
			METAFILE_ELEMENT_LIST                              = 4448,
			METAFILE_DESCRIPTION                               = 4160,
			FONT_LIST                                          = 4512,
			VDC_TYPE                                           = 4192,
			INTEGER_PRECISION                                  = 4224,
			REAL_PRECISION                                     = 4256,
			INDEX_PRECISION                                    = 4288,
			COLOR_PRECISION                                    = 4320,
			COLOR_INDEX_PRECISION                              = 4352,
			MAXIMUM_COLOUR_INDEX                               = 4384,
			METAFILE_DEFAULTS_REPLACEMENT                      = 4480,
			COLOR_MODEL                                        = 4704,
			/// <summary>
			/// 12320 = 3 &lt;&lt; 12 | 1 &lt;&lt; 5, so this element belongs to class 3
			/// (CGM_C_CONTROL), not to class 1 like INTEGER_PRECISION (4224 = 1 &lt;&lt; 12 | 4
			/// &lt;&lt; 5).
			/// </summary>
			VDC_INTEGER_PRECISION                              = 12320,
			VDC_REAL_PRECISION                                 = 12352,
			TRANSPARENT_CELL_COLOR                             = 12928,
			BEGIN_PICTURE                                      = 96,
			SCALING_MODE                                       = 8224,
			BEGIN_FIGURE                                       = 256,
			END_FIGURE                                         = 288,
			COLOR_SELECTION_MODE                               = 8256,
			BACKGROUND_COLOUR                                  = 8416,
			INTERIOR_STYLE_SPECIFICATION_MODE                  = 8704,
			LINE_AND_EDGE_TYPE_DEFINITION                      = 8736,
			EDGE_WIDTH_SPECIFICATION_MODE                      = 8352,
			LINE_WIDTH_SPECIFICATION_MODE                      = 8288,
			MARKER_SIZE_SPECIFICATION_MODE                     = 8320,
			LINE_REPRESENTATION                                = 8544,
			MARKER_REPRESENTATION                              = 8576,
			TEXT_REPRESENTATION                                = 8608,
			FILL_REPRESENTATION                                = 8640,
			EDGE_REPRESENTATION                                = 8672,
			VDC_EXTENT                                         = 8384,
			BEGIN_PICTURE_BODY                                 = 128,
			CLIP_RECTANGLE                                     = 12448,
			NEW_REGION                                         = 12608,
			TEXT_BUNDLE_INDEX                                  = 20768,
			TEXT_COLOR                                         = 20928,
			CHARACTER_HEIGHT                                   = 20960,
			TEXT_FONT_INDEX                                    = 20800,
			CHARACTER_EXPANSION_FACTOR                         = 20864,
			CHARACTER_SPACING                                  = 20896,
			CHARACTER_ORIENTATION                              = 20992,
			TEXT_PATH                                          = 21024,
			TEXT_ALIGNMENT                                     = 21056,
			RESTRICTED_TEXT_TYPE                               = 21824,
			TEXT                                               = 16512,
			RESTRICTED_TEXT                                    = 16544,
			APPEND_TEXT                                        = 16576,
			FILL_BUNDLE_INDEX                                  = 21152,
			INTERIOR_STYLE                                     = 21184,
			FILL_COLOR                                         = 21216,
			HATCH_INDEX                                        = 21248,
			EDGE_BUNDLE_INDEX                                  = 21312,
			EDGE_TYPE                                          = 21344,
			EDGE_WIDTH                                         = 21376,
			EDGE_COLOR                                         = 21408,
			EDGE_VISIBILITY                                    = 21440,
			PATTERN_TABLE                                      = 21504,
			MARKER_BUNDLE_INDEX                                = 20640,
			MARKER_TYPE                                        = 20672,
			MARKER_SIZE                                        = 20704,
			MARKER_COLOR                                       = 20736,
			POLYMARKER                                         = 16480,
			POLYGON                                            = 16608,
			POLYGONSET                                         = 16640,
			GENERALIZED_DRAWING_PRIMITIVE                      = 16704,
			RECTANGLE                                          = 16736,
			CIRCLE                                             = 16768,
			CIRCULAR_ARC_3_POINT                               = 16800,
			CIRCULAR_ARC_3_POINT_CLOSE                         = 16832,
			CIRCULAR_ARC_CENTRE                                = 16864,
			CIRCULAR_ARC_CENTRE_CLOSE                          = 16896,
			ELLIPSE                                            = 16928,
			ELLIPTICAL_ARC                                     = 16960,
			ELLIPTICAL_ARC_CLOSE                               = 16992,
			CIRCULAR_ARC_CENTRE_REVERSED                       = 17024,
			CONNECTING_EDGE                                    = 17056,
			LINE_BUNDLE_INDEX                                  = 20512,
			LINE_TYPE                                          = 20544,
			LINE_WIDTH                                         = 20576,
			LINE_COLOR                                         = 20608,
			POLYLINE                                           = 16416,
			DISJOINT_POLYLINE                                  = 16448,
			COLOR_TABLE                                        = 21568,
			ASPECT_SOURCE_FLAGS                                = 21600,
			CELL_ARRAY                                         = 16672,
			BITONAL_TILE                                       = 17280,
			TILE                                               = 17312,
			/// <summary>
			/// 608 = 19 &lt;&lt; 5, which is a class 0 (CGM_C_DELIMITER) element with id 19.
			/// </summary>
			BEGIN_TILE_ARRAY                                   = 608,
			END_TILE_ARRAY                                     = 640,
			BEGIN_SEGMENT                                      = 192,
			/// <summary>
			/// 32960 = 8 &lt;&lt; 12 | 6 &lt;&lt; 5, which is class 8 (CGM_C_SEGMENT), id 6.
			/// </summary>
			SEGMENT_DISPLAY_PRIORITY                           = 32960,
			SEGMENT_PICK_PRIORITY                              = 32992,
			COPY_SEGMENT                                       = 32800,
			END_SEGMENT                                        = 224,
			NON_UNIFORM_B_SPLINE                               = 17152,
			NON_UNIFORM_RATIONAL_B_SPLINE                      = 17184,
			POLYBEZIER                                         = 17216,
			END_PICTURE                                        = 160,
			END_METAFILE                                       = 64
		};


		/// <summary>
		/// Members take the values 0 to 17 in declaration order, and ASF_MAX is 18, the number of
		/// flags. Inserting or reordering a member changes every later value and ASF_MAX with it.
		/// </summary>
		internal enum AttributeFlag
		{
			ASF_LINETYPE,
			ASF_LINEWIDTH,
			ASF_LINECOLOR,
			ASF_MARKERTYPE,
			ASF_MARKEGetRealSize,
			ASF_MARKERCOLOR,
			ASF_TEXTFONTINDEX,
			ASF_TEXTPRECISION,
			ASF_CHARACTEREXPANSIONFACTOR,
			ASF_CHARACTERSPACING,
			ASF_TEXTCOLOR,
			ASF_INTERIORSTYLE,
			ASF_FILLCOLOR,
			ASF_HATCHINDEX,
			ASF_PATTERNINDEX,
			ASF_EDGETYPE,
			ASF_EDGEWIDTH,
			ASF_EDGECOLOR,
			ASF_MAX
		};

		/// <summary>
		/// Members are numbered 0 to 9 in order, matching the class field of CGM_COMMANDS values.
		/// Shifting a command right by 12 gives its class; for example, LINE_COLOR 20608 &gt;&gt;
		/// 12 = 5 = CGM_C_ATTRIBUTE. Reordering the members breaks that match.
		/// </summary>
		internal enum CGM_CLASSES 
		{
			CGM_C_DELIMITER,
			CGM_C_MF_DESCR,
			CGM_C_PICT_DESCR,
			CGM_C_CONTROL,
			CGM_C_GR_PRIMITIVE,
			CGM_C_ATTRIBUTE,
			CGM_C_ESCAPE,
			CGM_C_EXTERNAL,
			CGM_C_SEGMENT,
			CGM_C_APPLICATION
		};

		/// <summary>
		/// Holds a direct colour and a palette index side by side; the struct itself does not
		/// record which of the two applies.
		/// </summary>
		internal struct CGM_color
		{
			public ImGearVectorColor direct;
			public int index;
		};

		/// <summary>
		/// One entry as stored by AddLineDef, which copies its three arguments unchanged into the
		/// next free slot.
		/// </summary>
		internal struct CGM_LineDef
		{
			public int index;
			public float length;
			public ushort pattern;
		};

		#region Segments

		internal struct CGM_seg_ID
		{
			public string   name;
			public string   alias;
			public int      priority;
		};

		#endregion 

		internal struct BT_Fill
		{	
			public short        interiorstyle;
			public CGM_color    color;
			public int          hatchindex;
			public int          patternindex;
		};

		internal struct BT_Edge
		{
			public float        width;
			public int          type;
			public CGM_color    color;
		};

		internal struct BT_Line
		{
			public float        width;
			public int          type;
			public CGM_color    color;
		};
		
		internal struct BT_Text
		{
			public int          fontindex;	
			public short        precision;
			public float        expansion;
			public float        spacing;
			public CGM_color    color;
		};

		internal struct BT_Marker
		{
			public float        size;
			public int          type;
			public CGM_color    color;
		};
		/// <summary>
		/// Pairs each bundle array with its own count. A new instance has all five arrays null and
		/// all counts zero, so an array must be allocated before anything is stored into it.
		/// </summary>
		internal class BundleTables 
		{
			public BT_Line[]        Lines;
			public int              LineCount;
			public BT_Marker[]      Markers;
			public int              MarkerCount;
			public BT_Fill[]        Fills;
			public int              FillCount;
			public BT_Edge[]        Edges;
			public int              EdgeCount;
			public BT_Text[]        Texts;
			public int              TextCount;
		}

		/// <summary>
		/// Drawing attributes grouped by primitive: the VDC extent, then line, polygon fill and
		/// edge, text and marker settings, each in its own nested struct.
		/// </summary>
		internal struct GAD_attribs 
		{
			public GAD_attribs_vdc     vdc;
			public GAD_attribs_line    line;
			public GAD_attribs_polygon polygon;
			public GAD_attribs_text    text;
			public GAD_attribs_marker  marker;

			public struct GAD_attribs_vdc 
			{
				public float extleft;
				public float exttop;
				public float extright;
				public float extbottom;
			};

			public struct GAD_attribs_line 
			{
				public int bundleindex;
				public float width;
				public int type;
				public CGM_color color;
			};

			public struct GAD_attribs_polygon 
			{
				public int fillbundleindex;
				public int edgebundleindex;
				public CGM_color fillcolor;
				public int hatchindex;
				/// <summary>
				/// This field is ushort while BT_Fill.interiorstyle is short, so moving a value
				/// between the two needs an explicit cast.
				/// </summary>
				public ushort interiorstyle;
				public ushort edgevisibility;
				public float edgewidth;
				public int edgetype;
				public CGM_color edgecolor;
			};

			public struct GAD_attribs_text 
			{
				public float expansion;
				public int bundleindex;
				public CGM_color color;
				public float height;
				public int font;
				public float orientXup;
				public float orientYup;
				public float orientXbase;
				public float orientYbase;
				// ... align values
				public ushort alignh;
				public ushort alignv;
				public float alignhcont;
				public float alignvcont;
				public short restricttype;
				public float spacing;
				public ushort path;
			};

			public struct GAD_attribs_marker 
			{
				public int bundleindex;
				public int type;
				public float size;
				public CGM_color color;
			};

		}; 

		#region image processing

		/// <summary>
		/// The per-field notes give the meanings; a new value has arrayBlock at IntPtr.Zero and
		/// curTile at 0.
		/// </summary>
		internal struct AT_CGM_TILEARRAY
		{
			public IntPtr arrayBlock;
			public ushort lineDir;
			public int tilesNumPth;    /* number of tiles along path */
			public int tilesNumLine;   /* number of tiles along the line */
			public int cellsNumPth;    /* number of cells in tile along path */
			public int cellsNumLine;   /* number of cells in tile along line */
			public float cellSizePth;   /* cell size along path */
			public float cellSizeLine;  /* cell size along line */
			public int imageOffsetPth; /* offset to next tile on an image along path */
			public int imageOffsetLine;/* offset to next tile on an image along line */
			public int imageNumPth;    /* number of tiles along path on an image */
			public int imageNumLine;   /* number of tiles along line on an image */
			public int curTile;        /* current tile number*/
		};

		#endregion
	}
}
