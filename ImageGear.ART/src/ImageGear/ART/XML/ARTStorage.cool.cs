using System.ComponentModel;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace ImageGear.ART.XML
{
	/// <summary>
	/// Provides all XML serialization and deserialization operations for the ARTCurve type.
	/// </summary>
	[ XmlType(Namespace = "http://tempuri.org/ARTXMLStorage.xsd") ]
	public class ImGearARTCurveXML
	{
		public ImGearARTMarkXML Mark;
		public ImGearARTXMLrect Bounds;
		[ XmlElement("Points") ]
		public ImGearARTXMLpoint[] Points;
		public ImGearARTXMLline Line;
		[ DefaultValue(typeof(float), "0.6") ]
		public float Tension = 0.6f; // Don't forget to update if default is changed
		[ DefaultValue(255) ]
		public int Opacity = 255;
	}
}
