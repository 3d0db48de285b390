using System;
using System.Xml.Serialization;
using System.ComponentModel;

namespace ImageGear.ART.XML
{
	/// <summary>
	/// Serialization class for XML storage: the common part of all Art objects
	/// </summary>
	[XmlType(Namespace="http://tempuri.org/ARTXMLStorage.xsd")]
	public class ImGearARTMarkXML
	{
		/// <summary>
		/// Type carries the mark kind as a plain integer, so the stored number must stay in step
		/// with the mark type enumeration used when the object is rebuilt.
		/// </summary>
		public int Type;
		public string UserData;
		/// <summary>
		/// DefaultValue(true) drops Visible from the XML when it is true, so a missing element must
		/// read back as visible, which the field initializer guarantees.
		/// </summary>
		[DefaultValue(true)]
		public bool Visible = true;

		public ImGearARTMarkXML() {}
	}
}
