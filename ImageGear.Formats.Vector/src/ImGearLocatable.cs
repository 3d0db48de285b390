using System.Xml;

namespace A
{
	/// <summary>
	/// A locatable SVG element.
	/// </summary>
    internal sealed class ImGearLocatable : VCD, DFD, UCD, TCD, SCD, MCD, LCD, HED
	{
		private BLD impl;

		public ImGearLocatable(string name, string prefix, string namespaceURI, JWD owner) : base(name, prefix, namespaceURI, owner)
		{
			impl = new BLD(this);
		}

		public string BH
		{
			// Always empty for this element.
			get { return string.Empty; }
		}

		/// <summary>
		/// The SVG DOM implementation attribute.
		/// </summary>
		public OSD AH
		{
			get { return impl.AH; }
		}

		public BLD FQ
		{
			get { return impl; }
		}

		public XmlElement GQ
		{
			// Null when the implementation's AR is not an XmlElement.
			get { return impl.AR as XmlElement; }
		}
    }
}
