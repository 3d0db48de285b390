/*
 * Defines the small XmlSerializer shapes for points, lines and RGB colors that the mark classes
 * reuse for geometry and styling.
 */
using System.Xml.Serialization;
using System.ComponentModel;

namespace ImageGear.ART.XML {
	/// <summary>
	/// Serialization class for XML storage
	/// </summary>
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
	public class ImGearARTXMLpoint
	{
		public int X;
		public int Y;

		public ImGearARTXMLpoint() {}
	}

	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
	public class ImGearARTXMLline
	{
		public int Style;
		/// <summary>
		/// Color has no IsNullable, so a null line color is left out rather than written as nil.
		/// </summary>
		public ImGearARTXMLrgb Color;
		[DefaultValue(1)]
		public int Width = 1;

		public ImGearARTXMLline() {}
	}

	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
	public class ImGearARTXMLrgb
	{
		public byte Red;
		public byte Green;
		public byte Blue;
		/// <summary>
		/// None of the four bytes, Reserved included, has a DefaultValue, so all four are always
		/// written.
		/// </summary>
		public byte Reserved;

		public ImGearARTXMLrgb() {}
	}
}
