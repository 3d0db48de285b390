/*
 * Defines the XmlSerializer shapes for single annotation marks and for groups of them in the
 * ARTXMLStorage namespace. An ImGearARTGroupXML holds a flat list of ImGearARTMarkObjectXML
 * entries. Each entry wraps one mark shape in Item, and ItemElementName picks the element name
 * written for it. Most shapes embed the shared ImGearARTMarkXML plus geometry from
 * ImGearARTXMLrect, ImGearARTXMLline and ImGearARTXMLpoint. A field with DefaultValue is left out
 * of the output when it equals that value, and keeps its field initializer when it is absent on
 * reading, so each initializer has to match its attribute.
 */
using System;
using System.Xml.Serialization;
using System.ComponentModel;

namespace ImageGear.ART.XML {
	#region ImGearARTPointXML

	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTPointXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLpoint Point;
		/// <summary>
		/// IsNullable makes a null Color come out as an element marked xsi:nil instead of being
		/// left out.
		/// </summary>
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb Color;
		/// <summary>
		/// Width and Opacity repeat their DefaultValue in the initializer; if the two ever differ,
		/// a value equal to the attribute is dropped on writing and then read back as the
		/// initializer instead.
		/// </summary>
		[DefaultValue(1)]
		public int Width = 1;
		[DefaultValue(255)]
		public int Opacity = 255;
		/// <summary>
		/// XmlSerializer needs a public parameterless constructor to create instances while
		/// reading; every shape in this namespace keeps one.
		/// </summary>
		public ImGearARTPointXML() {}
	}
	#endregion // ImGearARTPointXML
	#region ImGearARTImageXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTImageXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		/// <summary>
		/// FitMode and the two alignments need no initializer because an int field already starts
		/// at 0, which matches DefaultValue(0).
		/// </summary>
		[DefaultValue(0)]
		public int FitMode;
		[DefaultValue(0)]
		public int AlignmentH;
		[DefaultValue(0)]
		public int AlignmentV;
		/// <summary>
		/// FileName has no default, so it is written whenever it is non-null; the Data bytes that
		/// follow are serialized as base64 text.
		/// </summary>
		public string FileName;
		/// <summary>
		/// The image data
		/// </summary>
		[XmlElement(
			 ElementName="Data")]
		public byte[] Data;
		[DefaultValue(1)]
		public int Orientation = 1;
		[DefaultValue(1)]
		public double AspectRatio = 1;
		public ImGearARTImageXML() {}
	}
	#endregion // ImGearARTImageXML
	#region ImGearARTRichTextXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTRichTextXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		public ImGearARTXMLline Border;
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb FillColor;
		/// <summary>
		/// The RTF content is kept as raw bytes and written as base64 under an element named RTF.
		/// </summary>
		[XmlElement(ElementName="RTF")]
		public byte[] RTF;
		[DefaultValue(1)]
		public int Orientation = 1;
		[DefaultValue(255)]
		public int Opacity = 255;
		public ImGearARTRichTextXML() {}
	}
	#endregion // ImGearARTRichTextXML
	#region ImGearARTHotSpotXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTHotSpotXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb FillColor;
		[DefaultValue(255)]
		public int Opacity = 255;
		public ImGearARTHotSpotXML() {}
	}
	#endregion // ImGearARTHotSpotXML
	#region ImGearARTRulerXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTRulerXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		public ImGearARTXMLline Line;
		/// <summary>
		/// XmlElement on an array writes each point as its own repeated Points element directly
		/// inside the ruler, with no wrapping list element.
		/// </summary>
		[XmlElement("Points")]
		public ImGearARTXMLpoint[] Points;
		/// <summary>
		/// A null Font is omitted entirely; a present one still drops those of its own members that
		/// equal the font defaults.
		/// </summary>
		public ImGearARTXMLfont Font;
		[DefaultValue(255)]
		public int Opacity = 255;
		/// <summary>
		/// Both parts of each aspect pair default to 1, so an unchanged pair is left out and read
		/// back as 1 and 1.
		/// </summary>
		[DefaultValue(1)]
		public int AspectNumeratorX = 1;
		[DefaultValue(1)]
		public int AspectDenominatorX = 1;
		[DefaultValue(1)]
		public int AspectNumeratorY = 1;
		[DefaultValue(1)]
		public int AspectDenominatorY = 1;
		[DefaultValue(20)]
		public int StartLineLength = 20;
		[DefaultValue(20)]
		public int EndLineLength = 20;
		[DefaultValue(1)]
		public int Precision = 1;
		/// <summary>
		/// The matching DefaultValue("") and initializer mean an empty label is omitted and read
		/// back as an empty string, not null.
		/// </summary>
		[DefaultValue("")]
		public string Label = "";
		public ImGearARTRulerXML() {}
	}
	#endregion // ImGearARTRulerXML

	#region ImGearARTXMLfont
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTXMLfont
	{
		[DefaultValue(0)]
		public int Style;
		[DefaultValue(false)]
		public bool DisablePPM;
		[DefaultValue("Arial")]
		public string Name = "Arial";
		/// <summary>
		/// Size uses the type-and-string form of DefaultValue, which converts "11" to a float that
		/// has to stay equal to the initializer 11.
		/// </summary>
		[DefaultValue(typeof(float),"11")]
		public float Size = 11;
		public ImGearARTXMLfont() {}
	}
	#endregion // ImGearARTXMLfont
	#region ImGearARTProtractorXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTProtractorXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		public ImGearARTXMLline Line;
		[XmlElement("Points")]
		public ImGearARTXMLpoint[] Points;
		/// <summary>
		/// ArcRadisus is written only when it is non-zero, and the element takes the field name
		/// exactly as spelled.
		/// </summary>
		[DefaultValue(0)]
		public int  ArcRadisus;
		public ImGearARTXMLfont Font;
		[DefaultValue(255)]
		public int Opacity = 255;
		[DefaultValue(1)]
		public int AspectNumeratorX = 1;
		[DefaultValue(1)]
		public int AspectDenominatorX = 1;
		[DefaultValue(1)]
		public int AspectNumeratorY = 1;
		[DefaultValue(1)]
		public int AspectDenominatorY = 1;
		[DefaultValue(1)]
		public int Precision = 1;
		public ImGearARTProtractorXML() {}
	}
	#endregion // ImGearARTProtractorXML

	#region ImGearARTXMLencryption
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTXMLencryption
	{
		/// <summary>
		/// Password is a byte array written as base64; Method has no initializer because its
		/// default 0 is the starting value of an int.
		/// </summary>
		[XmlElement(
			 ElementName="Password")]
		public byte[] Password;
		[DefaultValue(0)]
		public int Method;
		public ImGearARTXMLencryption() {}
	}
	#endregion // ImGearARTXMLencryption
	#region ImGearARTEncryptionXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTEncryptionXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		public ImGearARTXMLencryption Data;
		public ImGearARTEncryptionXML() {}
	}
	#endregion // ImGearARTEncryptionXML
	#region ImGearARTAudioXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTAudioXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		public string FileName;
		public ImGearARTAudioXML() {}
	}
	#endregion // ImGearARTAudioXML
	#region ImGearARTButtonXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTButtonXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb FillColor;
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb TextColor;
		public string Text;
		public ImGearARTXMLfont Font;
		[DefaultValue(255)]
		public int Opacity = 255;
		public ImGearARTButtonXML() {}
	}
	#endregion // ImGearARTButtonXML
	#region ImGearARTTextXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTXMLcallout
	{
		/// <summary>
		/// Callout members carry no DefaultValue, so Type, X and Y are written even when they are
		/// zero.
		/// </summary>
		public int Type;
		public int X;
		public int Y;
		public ImGearARTXMLline Line;
		public ImGearARTXMLcallout() {}
	}
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTXMLpin
	{
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb Color;
		[DefaultValue(0)]
		public int Alignment;
		public ImGearARTXMLpin() {}
	}
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTTextXML
	{
		/// <summary>
		/// Alignment is declared before Mark, so it is written as the first child element of a TEXT
		/// item.
		/// </summary>
		[DefaultValue(0)]
		public int Alignment;
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		public ImGearARTXMLline Border;
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb FillColor;
		[DefaultValue(0)]
		public int TextType;
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb TextColor;
		/// <summary>
		/// BorderShading is a byte with no DefaultValue, so it is always written.
		/// </summary>
		public byte BorderShading;
		public string Text;
		public ImGearARTXMLfont Font;
		public ImGearARTXMLpin Pin;
		public ImGearARTXMLcallout Callout;
		[DefaultValue(1)]
		public int Orientation = 1;
		[DefaultValue(255)]
		public int Opacity = 255;
		/// <summary>
		/// TextOpacity defaults to -1 rather than 255; the attribute and initializer both hold -1,
		/// so an unset value is omitted and restored as -1.
		/// </summary>
		[DefaultValue(-1)]
		public int TextOpacity = -1;
		public ImGearARTTextXML() {}
	}
	#endregion // ImGearARTTextXML

	#region ImGearARTPolygonXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTPolygonXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		public ImGearARTXMLline Border;
		[XmlElement("Points")]
		public ImGearARTXMLpoint[] Points;
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb FillColor;
		[DefaultValue(255)]
		public int Opacity = 255;
		public ImGearARTPolygonXML() {}
	}
	#endregion // ImGearARTPolygonXML
	#region ImGearARTEllipseXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTEllipseXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		public ImGearARTXMLline Border;
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb FillColor;
		[DefaultValue(255)]
		public int Opacity = 255;
		public ImGearARTEllipseXML() {}
	}
	#endregion // ImGearARTEllipseXML
	#region ImGearARTLineXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTLineXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		public ImGearARTXMLline Line;
		[DefaultValue(false)]
		public bool Closed;
		[XmlElement("Points")]
		public ImGearARTXMLpoint[] Points;
		/// <summary>
		/// StartHead and EndHead are omitted when null; when present, members equal to the head
		/// defaults are dropped and restored from the initializers.
		/// </summary>
		public ImGearARTXMLhead StartHead;
		public ImGearARTXMLhead EndHead;
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb FillColor;
		[DefaultValue(255)]
		public int Opacity = 255;
		public ImGearARTLineXML() {}
	}
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTXMLhead
	{
		/// <summary>
		/// Type, Angle and Length each repeat their DefaultValue in the initializer, so a head
		/// written with all defaults reads back unchanged.
		/// </summary>
		[DefaultValue(4)]
		public int Type = 4;
		[DefaultValue(15)]
		public int Angle = 15;
		[DefaultValue(25)]
		public int Length = 25;
		public ImGearARTXMLhead() {}
	}
	#endregion // ImGearARTLineXML
	#region ImGearARTPolylineXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTPolylineXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		public ImGearARTXMLline Line;
		[DefaultValue(false)]
		public bool Closed;
		[XmlElement("Points")]
		public ImGearARTXMLpoint[] Points;
		public ImGearARTXMLhead StartHead;
		public ImGearARTXMLhead EndHead;
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb FillColor;
		[DefaultValue(255)]
		public int Opacity = 255;
		public ImGearARTPolylineXML() {}
	}
	#endregion // ImGearARTPolylineXML
	#region ImGearARTRectangleXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTRectangleXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		public ImGearARTXMLline Border;
		[XmlElement(
			 IsNullable=true)]
		public ImGearARTXMLrgb FillColor;
		[DefaultValue(255)]
		public int Opacity = 255;
		public ImGearARTRectangleXML() {}
	}
	#endregion // ImGearARTRectangleXML

	#region ImGearARTMarkObjectXML
	/// <summary>
	/// XmlRoot names the element ARTObject when an instance is serialized on its own as the
	/// document root.
	/// </summary>
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		[XmlRoot("ARTObject",
			 Namespace="http://tempuri.org/ARTXMLStorage.xsd",
			 IsNullable=true)]
		public class ImGearARTMarkObjectXML
	{
		/// <summary>
		/// CoordinatesType and ID have no DefaultValue and are always written.
		/// </summary>
		public byte CoordinatesType;
		public int ID;
		/// <summary>
		/// XmlChoiceIdentifier ties Item to ItemElementName. On writing, the element name comes
		/// from ItemElementName, and on reading ItemElementName is set from the name found. ELLIPSE
		/// and RESERVED both carry ImGearARTEllipseXML, so the object's type alone cannot pick the
		/// name, and ItemElementName has to agree with Item's type before serializing.
		/// </summary>
		[XmlChoiceIdentifier("ItemElementName")]
			[XmlElement(ElementName="ELLIPSE",Type=typeof(ImGearARTEllipseXML))]
			[XmlElement(ElementName="POLYLINE",Type=typeof(ImGearARTPolylineXML))]
			[XmlElement(ElementName="POLYGON",Type=typeof(ImGearARTPolygonXML))]
			[XmlElement(ElementName="TEXT",Type=typeof(ImGearARTTextXML))]
			[XmlElement(ElementName="RULER",Type=typeof(ImGearARTRulerXML))]
			[XmlElement(ElementName="POINT",Type=typeof(ImGearARTPointXML))]
			[XmlElement(ElementName="LINE",Type=typeof(ImGearARTLineXML))]
			[XmlElement(ElementName="PROTRACTOR",Type=typeof(ImGearARTProtractorXML))]
			[XmlElement(ElementName="RECTANGLE",Type=typeof(ImGearARTRectangleXML))]
			[XmlElement(ElementName="AUDIO",Type=typeof(ImGearARTAudioXML))]
			[XmlElement(ElementName="HOTSPOT",Type=typeof(ImGearARTHotSpotXML))]
			[XmlElement(ElementName="CURVE",Type=typeof(ImGearARTCurveXML))]
			[XmlElement(ElementName="IMAGE",Type=typeof(ImGearARTImageXML))]
			[XmlElement(ElementName="RESERVED",Type=typeof(ImGearARTEllipseXML))]
			[XmlElement(ElementName="RICH_TEXT",Type=typeof(ImGearARTRichTextXML))]
			[XmlElement(
			 ElementName="ENCRYPTION",Type=typeof(ImGearARTEncryptionXML))]
			[XmlElement(ElementName="BUTTON",Type=typeof(ImGearARTButtonXML))]
			public object Item;
		/// <summary>
		/// XmlIgnore keeps the choice from being written as its own element; it travels only as the
		/// name of the Item element.
		/// </summary>
		[XmlIgnore]
			public ItemChoiceType ItemElementName;
		public ImGearARTMarkObjectXML() {}
	}
	#endregion // ImGearARTMarkObjectXML
	#region ImGearARTGroupXML
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		public class ImGearARTGroupXML
	{
		public string Name;
		public string Description;
		/// <summary>
		/// Each entry becomes a repeated Objects element directly under the group, with no wrapper
		/// element.
		/// </summary>
		[XmlElement("Objects")]
		public ImGearARTMarkObjectXML[] Objects;
		public ImGearARTGroupXML() {}
	}
	#endregion // ImGearARTGroupXML
}
