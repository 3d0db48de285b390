/*
 * Declares the shared vocabulary of the ART layer: internal header structures and enums, the
 * public interfaces the mark classes expose, and the public enums whose numbers marks keep in
 * their XML state. ImGearARTPolyline, for instance, implements IImGearARTPolyline. It stores its
 * type, pen style and head types as numbers by casting these enums, and it reports POINTLIST as
 * its selection type. The XML namespace at the end holds an enum that the serializer keeps out of
 * exported schemas.
 */
using System;
using ImageGear.Core;

namespace ImageGear.ART
{
	#region internal structures
	/// <summary>
	/// Pairs a data-type tag with an int size; because the tag is typed as IGArtFileDataTypes, only
	/// the values 2, 5 and 6 have names.
	/// </summary>
	internal struct ART_DATA_HEADER
	{
		public IGArtFileDataTypes dwDataType;
		public int dwDataSize;
	}

	/// <summary>
	/// The size here is a uint while ART_DATA_HEADER's size is an int, so moving one into the other
	/// needs a cast.
	/// </summary>
	internal struct ART_NAMED_BLOCK
	{
		public string szName;
		public uint dwBlockSize;
	}
	#endregion

	#region internal enumerations
	/// <summary>
	/// Numbered 0 to 14 apart from the last two, so it does not line up with ImGearARTMarkType:
	/// LINE is 10 here but 3 there, and 10 there is ATTACH_A_NOTE. Only POINT (516) and CURVE (517)
	/// have the same numbers in both enums.
	/// </summary>
	internal enum IGARTMarkSuperType : int
	{
		UNKNOWN = 0,
		ELLIPSE = 1,
		AUDIO = 2,
		BUTTON = 3,
		PROTRACTOR = 4,
		POLYGON = 5,
		RECTANGLE = 6,
		TEXT = 7,
		POLYLINE = 8,
		ENCRYPTION = 9,
		LINE = 10,
		HOTSPOT = 11,
		RICH_TEXT = 12,
		IMAGE = 13,
		RULER = 14,
		POINT = 516,
		CURVE = 517,
	}

	internal enum IGArtFileDataTypes : int
	{
		ART_DT_DEFAULT_NAMED_BLOCK = 2,
		ART_DT_MARK_ATTRIBUTE = 5,
		ART_DT_NAMED_BLOCK = 6,
	}

	/// <summary>
	/// Numbered without gaps from 0 to 26, so a value can serve directly as an index into a
	/// 27-entry table.
	/// </summary>
	internal enum ImGearARTControlParams : int
	{
		PRINT_ENABLE = 0,
		SAVE_ENABLE = 1,
		RECT_SELECTION = 2,
		SHOW_LOCKS = 3,
		DISABLE_CLIPPING = 4,
		DISABLE_PAINTING = 5,
		HIDE_SELECTION = 6,
		CLIP_TEXT = 7,
		HIDE_HOT_SPOTS = 8,
		SAVE_ORIENTATION = 9,
		LOAD_ORIENTATION = 10,
		RESIZE_ENABLE = 11,
		LARGEFONTS_ENABLE = 12,
		DISABLE_PPM_FOR_FONTS = 13,
		FULL_TEXTMARKS_SELECT = 14,
		USE_ONE_AS_FALSE = 15,
		DO_NOT_MODIFY_CURSOR = 16,
		SHADOW_FONTS = 17,
		RECORD_DEBUG_INFO = 18,
		WANG_LOAD_COMPATIBILITY = 19,
		WANG_SAVE_COMPATIBILITY = 20,
		SELECT_NO_CLIP = 21,
		SELECT_SCROLL = 22,
		BURN_IN_THRESHOLD_VALUE = 23,
		SHOW_TEXT_WARNING = 24,
		CREATE_SCROLL = 25,
		TRACK_FULL_COLOR = 26,
	}

	/// <summary>
	/// For ImGearARTPolyline, POINTLIST comes with its Points array as the selection data.
	/// Numbering starts at 1, so a field left at its default of 0 matches neither name.
	/// </summary>
	internal enum ImGearARTSelectionType : int
	{
		RECTANGLE = 1,
		POINTLIST = 2,
	}
	#endregion

	#region public interfaces
	/// <summary>
	///   <para>Interface of an ART curve mark.</para>
	/// </summary>
	public interface IImGearARTCurve
	{
		ImGearPoint GetPoint(int index);
		void SetPoint(int index, ImGearPoint point);
		ImGearPoint[] Points
		{
			get;
		}
		/// <summary>
		/// Declared get-only here, while the polygon and polyline interfaces also declare a setter.
		/// </summary>
		int NumberOfPoints
		{
			get;
		}
		IImGearRGBQuad Color
		{
			get;
			set;
		}
		int Width
		{
			get;
			set;
		}
		ImGearARTPenStyle Style
		{
			get;
			set;
		}
		float Tension
		{
			get;
			set;
		}
		int Opacity
		{
			get;
			set;
		}
	}

	/// <summary>
	///   <para>Interface of an ART ellipse mark.</para>
	/// </summary>
	public interface IImGearARTEllipse
	{
		IImGearRGBQuad FillColor
		{
			get;
			set;
		}
		ImGearARTBorder Border
		{
			get;
			set;
		}
		int Opacity
		{
			get;
			set;
		}
	}

	/// <summary>
	///   <para>Interface of an ART line mark.</para>
	/// </summary>
	public interface IImGearARTLine
	{
		ImGearPoint StartPoint
		{
			get;
			set;
		}
		ImGearPoint EndPoint
		{
			get;
			set;
		}
		IImGearRGBQuad Color
		{
			get;
			set;
		}
		int Width
		{
			get;
			set;
		}
		ImGearARTPenStyle Style
		{
			get;
			set;
		}
		IImGearRGBQuad HeadFillColor
		{
			get;
			set;
		}
		int Opacity
		{
			get;
			set;
		}
		ImGearARTLineHeadType StartHeadType
		{
			get;
			set;
		}
		int StartHeadAngle
		{
			get;
			set;
		}
		int StartHeadLength
		{
			get;
			set;
		}
		ImGearARTLineHeadType EndHeadType
		{
			get;
			set;
		}
		int EndHeadAngle
		{
			get;
			set;
		}
		int EndHeadLength
		{
			get;
			set;
		}
	}

	/// <summary>
	///   <para>Enumerable collection of mark identifiers.</para>
	/// </summary>
	public interface IImGearARTMarkIDEnumerable : System.Collections.IEnumerable
	{
		/// <summary>
		/// The new modifier hides IEnumerable.GetEnumerator behind a typed return. An implementer
		/// must still supply the non-generic IEnumerable.GetEnumerator, usually explicitly, and
		/// foreach over this interface type binds to the typed one.
		/// </summary>
		new IImGearARTMarkIDEnumerator GetEnumerator();
	}

	/// <summary>
	///   <para>Interface of an ART point mark.</para>
	/// </summary>
	public interface IImGearARTPoint
	{
		int X
		{
			get;
			set;
		}
		int Y
		{
			get;
			set;
		}
		IImGearRGBQuad Color
		{
			get;
			set;
		}
		int Width
		{
			get;
			set;
		}
		int Opacity
		{
			get;
			set;
		}
	}

	/// <summary>
	///   <para>Interface of an ART polygon mark.</para>
	/// </summary>
	public interface IImGearARTPolygon
	{
		ImGearPoint GetPoint(int index);
		void SetPoint(int index, ImGearPoint point);
		ImGearPoint[] Points
		{
			get;
		}
		int NumberOfPoints
		{
			get;
			set;
		}
		IImGearRGBQuad FillColor
		{
			get;
			set;
		}
		ImGearARTBorder Border
		{
			get;
			set;
		}
		int Opacity
		{
			get;
			set;
		}
	}

	/// <summary>
	///   <para>Interface of an ART polyline mark.</para>
	/// </summary>
	public interface IImGearARTPolyline
	{
		ImGearPoint GetPoint(int index);
		void SetPoint(int index, ImGearPoint point);
		ImGearPoint[] Points
		{
			get;
		}
		/// <summary>
		/// ImGearARTPolyline answers this from the length of its stored point array, so the count
		/// follows the points given to its constructor.
		/// </summary>
		int NumberOfPoints
		{
			get;
			set;
		}
		IImGearRGBQuad Color
		{
			get;
			set;
		}
		int Width
		{
			get;
			set;
		}
		ImGearARTPenStyle Style
		{
			get;
			set;
		}
		/// <summary>
		/// ImGearARTPolyline keeps the 0–255 value as given. When the mark is written to a
		/// MarkRecord, any value below 255 sets Transparent, and reading such a record back yields
		/// 127, so 200 becomes 127 after a round trip.
		/// </summary>
		int Opacity
		{
			get;
			set;
		}
		/// <summary>
		/// ImGearARTPolyline draws a closed mark as a polygon with no arrow heads; its head
		/// settings take effect only when the mark is open and has at least two points.
		/// </summary>
		bool IsClosed
		{
			get;
			set;
		}
		IImGearRGBQuad HeadFillColor
		{
			get;
			set;
		}
		/// <summary>
		/// ImGearARTPolyline draws the end head at the last point, with the point before it as the
		/// neighbour. It draws the start head at point 0 with point 1 as the neighbour, and both
		/// heads are filled with HeadFillColor.
		/// </summary>
		int EndHeadAngle
		{
			get;
			set;
		}
		int EndHeadLength
		{
			get;
			set;
		}
		ImGearARTLineHeadType EndHeadType
		{
			get;
			set;
		}
		int StartHeadAngle
		{
			get;
			set;
		}
		int StartHeadLength
		{
			get;
			set;
		}
		ImGearARTLineHeadType StartHeadType
		{
			get;
			set;
		}
	}

	/// <summary>
	///   <para>Interface of an ART protractor mark.</para>
	/// </summary>
	public interface IImGearARTProtractor
	{
		ImGearPoint StartPoint
		{
			get;
			set;
		}
		ImGearPoint HeadPoint
		{
			get;
			set;
		}
		ImGearPoint EndPoint
		{
			get;
			set;
		}
		IImGearRGBQuad Color
		{
			get;
			set;
		}
		int Width
		{
			get;
			set;
		}
		ImGearARTPenStyle Style
		{
			get;
			set;
		}
		int Opacity
		{
			get;
			set;
		}
		int AspectNumeratorX
		{
			get;
			set;
		}
		int AspectDenominatorX
		{
			get;
			set;
		}
		int AspectNumeratorY
		{
			get;
			set;
		}
		int AspectDenominatorY
		{
			get;
			set;
		}
		int ArcRadius
		{
			get;
			set;
		}
		int Precision
		{
			get;
			set;
		}
		string FontName
		{
			get;
			set;
		}
		float FontSize
		{
			get;
			set;
		}
		[System.Obsolete("Please use FontStyleART instead.")]
		System.Drawing.FontStyle FontStyle
		{
			get;
			set;
		}
		ImGearARTFontStyles FontStyleART
		{
			get;
			set;
		}
		bool FontDisablePPM
		{
			get;
			set;
		}
	}

	/// <summary>
	///   <para>Interface of an ART rectangle mark.</para>
	/// </summary>
	public interface IImGearARTRectangle
	{
		IImGearRGBQuad FillColor
		{
			get;
			set;
		}
		ImGearARTBorder Border
		{
			get;
			set;
		}
		int Opacity
		{
			get;
			set;
		}
	}

	/// <summary>
	///   <para>Interface of an ART ruler mark.</para>
	/// </summary>
	public interface IImGearARTRuler
	{
		ImGearPoint StartPoint
		{
			get;
			set;
		}
		ImGearPoint EndPoint
		{
			get;
			set;
		}
		IImGearRGBQuad Color
		{
			get;
			set;
		}
		int Width
		{
			get;
			set;
		}
		ImGearARTPenStyle Style
		{
			get;
			set;
		}
		int Opacity
		{
			get;
			set;
		}
		int AspectNumeratorX
		{
			get;
			set;
		}
		int AspectDenominatorX
		{
			get;
			set;
		}
		int AspectNumeratorY
		{
			get;
			set;
		}
		int AspectDenominatorY
		{
			get;
			set;
		}
		int StartLineLength
		{
			get;
			set;
		}
		int EndLineLength
		{
			get;
			set;
		}
		int Precision
		{
			get;
			set;
		}
		string Label
		{
			get;
			set;
		}
		string FontName
		{
			get;
			set;
		}
		float FontSize
		{
			get;
			set;
		}
		[System.Obsolete("Please use FontStyleART instead.")]
		System.Drawing.FontStyle FontStyle
		{
			get;
			set;
		}
		ImGearARTFontStyles FontStyleART
		{
			get;
			set;
		}
		bool FontDisablePPM
		{
			get;
			set;
		}
	}

	/// <summary>
	///   <para>Interface of an ART text mark.</para>
	/// </summary>
	public interface IImGearARTText
	{
		string Text
		{
			get;
			set;
		}
		string ActualText
		{
			get;
			set;
		}
		ImGearARTTextType TextType
		{
			get;
			set;
		}
		IImGearRGBQuad TextColor
		{
			get;
			set;
		}
		IImGearRGBQuad FillColor
		{
			get;
			set;
		}
		ImGearARTBorder Border
		{
			get;
			set;
		}
		int Opacity
		{
			get;
			set;
		}
		int TextOpacity
		{
			get;
			set;
		}
		bool BorderShading
		{
			get;
			set;
		}
		ImGearARTPin Pin
		{
			get;
			set;
		}
		ImGearARTCallout Callout
		{
			get;
			set;
		}
		string FontName
		{
			get;
			set;
		}
		float FontSize
		{
			get;
			set;
		}
		[System.Obsolete("Please use FontStyleART instead.")]
		System.Drawing.FontStyle FontStyle
		{
			get;
			set;
		}
		ImGearARTFontStyles FontStyleART
		{
			get;
			set;
		}
		bool FontDisablePPM
		{
			get;
			set;
		}
	}
	#endregion

	#region public enumerations
	/// <summary>
	/// Numbered from 1, like ImGearARTMarkHitTest and ImGearARTSaveType, so a field left at its
	/// default of 0 holds no named value.
	/// </summary>
	public enum ImGearARTAccess : int
	{
		LOCKED = 1,
		UNLOCKED = 2,
	}

	/// <summary>
	/// Each value is a separate bit, so values can be OR-ed together. Because the enum has no Flags
	/// attribute, a combination such as VISIBLE | DELETE_MARKS formats as the plain number 65544.
	/// </summary>
	public enum ImGearARTBurnInOptions : int
	{
		ALL = 1,
		VISIBLE = 8,
		SELECTED = 16,
		DELETE_MARKS = 65536,
	}

	public enum ImGearARTButtonState : int
	{
		NORMAL = 0,
		PRESSED = 1,
	}

	public enum ImGearARTCalloutType : int
	{
		LINE = 0,
		TRIANGLE = 1,
		// Named by the DICOM add-on (093) for a callout whose anchor is not shown: the callout
		// draws no shape. A new value; no source gives one.
		Invisible = 2,
	}

	public enum ImGearARTCoordinatesType : int
	{
		IMAGE_COORD = 1,
		DEVICE_COORD = 2,
		// The coordinates of a mark saved without a page entry (ArtXmlConverter); a new value, only its
		// uniqueness matters.
		DELTA = 3,
	}

	/// <summary>
	/// Each style except Regular is its own bit, so styles combine with OR; Bold | Italic is 3.
	/// Regular is 0, the empty set, so test it by equality, because (style &amp; Regular) is never
	/// nonzero.
	/// </summary>
	[System.Flags]
	public enum ImGearARTFontStyles : int
	{
		Regular = 0,
		Bold = 1,
		Italic = 2,
		Underline = 4,
		Strikeout = 8,
	}

	/// <summary>
	/// ImGearARTPolyline stores these through a byte cast, so any new value must stay at or below
	/// 255 to survive the cast.
	/// </summary>
	public enum ImGearARTLineHeadType : int
	{
		POINTER = 0,
		SOLID = 1,
		OPEN = 2,
		POINTER_SOLID = 3,
		NONE = 4,
	}

	/// <summary>
	/// OUTSIDE is what ImGearARTPolyline returns when the page has no renderer. No member is 0, so
	/// default(ImGearARTMarkHitTest) matches no name.
	/// </summary>
	public enum ImGearARTMarkHitTest : int
	{
		OUTSIDE = 1,
		INBOUNDARY = 2,
		ONMARK = 3,
	}

	/// <summary>
	/// A mark's ApplyMarkType stores this as an int and its Type property casts the int back, so
	/// these numbers travel with the mark's XML state and must not be renumbered. ImGearARTPolyline
	/// passes POLYLINE (502) to its base constructor.
	/// </summary>
	public enum ImGearARTMarkType : int
	{
		SELECT = 0,
		IMAGE_EMBEDDED = 1,
		IMAGE_REFERENCE = 2,
		LINE = 3,
		FREEHAND_LINE = 4,
		HOLLOW_RECTANGLE = 5,
		FILLED_RECTANGLE = 6,
		TYPED_TEXT = 7,
		TEXT_FROM_FILE = 8,
		TEXT_STAMP = 9,
		ATTACH_A_NOTE = 10,
		FILLED_POLYGON = 500,
		HOLLOW_POLYGON = 501,
		POLYLINE = 502,
		AUDIO = 503,
		FILLED_ELLIPSE = 504,
		HOLLOW_ELLIPSE = 505,
		ARROW = 506,
		HOTSPOT = 507,
		REDACTION = 508,
		ENCRYPTION = 509,
		RULER = 510,
		PROTRACTOR = 511,
		BUTTON = 512,
		PIN_UP_TEXT = 513,
		HIGHLIGHTER = 514,
		RICH_TEXT = 515,
		POINT = 516,
		CURVE = 517,
		CALLOUT = 518,
		RECTANGLE = 600,
		ELLIPSE = 601,
		POLYGON = 604,
		TEXT = 605,
		IMAGE = 606,
		// The 3-D image mark that the annotation forms' run processor (074) names; no part holds its class.
		// A new value: only uniqueness matters.
		Image3D = 700,
	}

	/// <summary>
	/// The polyline's Style setter stores this as an int, and the getter casts the int back without
	/// checking. An out-of-range number read from data therefore comes back as an unnamed value
	/// rather than failing.
	/// </summary>
	public enum ImGearARTPenStyle : int
	{
		SOLID = 0,
		DASH = 1,
		DOT = 2,
		DASHDOT = 3,
		DASHDOTDOT = 4,
		PDFDASH1 = 5,
		PDFDASH2 = 6,
		PDFDASH3 = 7,
		PDFDASH4 = 8,
		PDFDASH5 = 9,
		PDFDASH6 = 10,
	}

	/// <summary>
	/// RIGHT_BOTTON and RIGHT_BOTTOM share the value 3, so they compare equal, and formatting 3 as
	/// text may yield either name.
	/// </summary>
	public enum ImGearARTPinAlignment : int
	{
		LEFT_TOP = 0,
		LEFT_BOTTOM = 1,
		RIGHT_TOP = 2,
		RIGHT_BOTTON = 3,
		RIGHT_BOTTOM = 3,
		// The default alignment of a new pin on the WPF annotator's text property page (220). A new value,
		// only its uniqueness matters; the text mark's pin switch keeps its string format for it.
		Center = 4,
	}

	public enum ImGearARTSaveType : int
	{
		XML = 1,
		LEGACY = 2,
		WANG = 3,
	}

	public enum ImGearARTTextType : int
	{
		DIRECT_TEXT = 0,
		FILE_NAME = 1,
	}
	#endregion
}

namespace ImageGear.ART.XML
{
	/// <summary>
	/// XmlSerializer writes enum members by name, so renaming a member here changes the XML
	/// produced while renumbering does not. IncludeInSchema = false keeps the type out of exported
	/// schemas. The numbers match neither ImGearARTMarkType nor IGARTMarkSuperType; POLYLINE, for
	/// instance, is 1 here.
	/// </summary>
	[System.Xml.Serialization.XmlType(Namespace = "http://tempuri.org/ARTXMLStorage.xsd", IncludeInSchema = false)]
	public enum ItemChoiceType : int
	{
		POINT = 0,
		POLYLINE = 1,
		TEXT = 2,
		LINE = 3,
		PROTRACTOR = 4,
		RECTANGLE = 5,
		AUDIO = 6,
		RULER = 7,
		CURVE = 8,
		IMAGE = 9,
		HOTSPOT = 10,
		ENCRYPTION = 11,
		RESERVED = 12,
		BUTTON = 13,
		RICH_TEXT = 14,
		POLYGON = 15,
		ELLIPSE = 16,
	}
}
