using System.ComponentModel;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace ImageGear.ART.XML
{
	/// <summary>
	/// Provides all XML serialization and deserialization operations for the ARTPage type. This is the root class written to .art files.
	/// </summary>
	[ XmlType(Namespace = "http://tempuri.org/ARTXMLStorage.xsd"),
	  XmlRoot("ARTPage", Namespace = "http://tempuri.org/ARTXMLStorage.xsd", IsNullable = true) ]
	public class ImGearARTPageXML
	{
		public ImGearARTXMLrect Bounds;
		public string ZOrder;
		[ XmlElement("ARTGroup") ]
		public ImGearARTGroupXML[] ARTGroup;
		[ DefaultValue(1) ]
		public int Orientation = 1;
	}

	[ XmlType(Namespace = "http://tempuri.org/ARTXMLStorage.xsd") ]
	public class ImGearARTXMLrect
	{
		public int X;
		public int Y;
		public int Width;
		public int Height;
	}
}
