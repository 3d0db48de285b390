using System.Windows.Forms;
using ArtRendering;
using App.Metadata;
using ImageGear.Core;
using ImageGear.ART;
using ImageGear.ART.XML;

namespace ImageGear.ART
{
	/// <summary>
	/// Declares pin point.
	/// </summary>
	public class ImGearARTPin
	{
		internal ImGearARTXMLpin XmlData;

		#region Properties
		/// <summary>
		/// Point alignment, identifies which point in rectangle is pointed.
		/// Refer to ImGearARTPinAlignment for all possible values.
		/// </summary>
		public ImGearARTPinAlignment Alignment
		{
			// The stored integer is cast without checking, so a value outside
			// ImGearARTPinAlignment comes back as an unnamed enum value.
			get { return (ImGearARTPinAlignment)XmlData.Alignment; }
			set { XmlData.Alignment = (int)value; }
		}

		/// <summary>
		/// Color of the pin point.
		/// </summary>
		public IImGearRGBQuad Color
		{
			get { return ArtXmlConverter.RgbFromXml(XmlData.Color); }
			set { XmlData.Color = ArtXmlConverter.RgbXmlFromQuad(value); }
		}
		#endregion //Properties

		/// <summary>
		/// Wraps existing XML data without copying, so changes through this pin go straight into
		/// that node.
		/// </summary>
		internal ImGearARTPin(ImGearARTXMLpin xmlData)
		{
			this.XmlData = xmlData;
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="color">Mark's color.</param>
		public ImGearARTPin(IImGearRGBQuad color)
		{
			// Alignment 0 is used when none is given.
			XmlData = ArtXmlConverter.PinXmlFromAlignment(0, color);
		}
		
		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="color">Mark's color.</param>
		/// <param name="alignment">Alignment of pin point.</param>
		public ImGearARTPin(IImGearRGBQuad color, ImGearARTPinAlignment alignment)
		{
			XmlData = ArtXmlConverter.PinXmlFromAlignment(((int)alignment), color);
		}
	}
}
