using System.Xml.Serialization;
using ImageGear.ART.XML;

namespace ImageGear.ART.XML
{
	/// <summary>
	/// Class maintains XML storage structure of ART groups, renditions, and objects
	/// </summary>
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
		[XmlRoot("ARTDocument",
			 Namespace="http://tempuri.org/ARTXMLStorage.xsd",
			 IsNullable=true)]
		public class ImGearARTDocumentXML
	{
		/// <summary>
		/// Pages appear as repeated ARTPage elements directly under ARTDocument; an empty or null
		/// array writes no page elements.
		/// </summary>
		[XmlElement("ARTPage")]
			public ImGearARTPageXML[] ARTPage;

		public ImGearARTDocumentXML() {}
	}
}
