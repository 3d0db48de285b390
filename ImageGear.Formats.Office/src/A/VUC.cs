using System.Globalization;
using System.Linq;
using System.Xml;
using A;
using DocumentFormat.OpenXml.Drawing;
using System.Windows.Media.TextFormatting;
using System.Diagnostics.CodeAnalysis;


namespace A
{
	/// <summary>
	/// Cell node in the DOM, container for text.
	/// CT_TableCell: A:tc
	/// </summary>
	class VUC : NopiElement, VNC
	{
		/// <summary>
		/// Text, style, and column all come from this parent.
		/// </summary>
		private KSC m_Parent;


		/// <summary>
		/// The constructor copies the parent's text into the XML node, attaches that node under the
		/// parent's element, and registers this cell in the parent's Content.
		/// </summary>
		[SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors",
			Justification = "By design overriden method cannot be called in the constructor.")]
		public VUC( VCD element, KSC parent ) : base( element )
		{
			( (XmlNode)BindingElement ).InnerText = parent.Text;

			this.SetValue<string>(JZC.B(4482), JZC.B(4501));

			this.m_Parent = parent;

			// Add us to the parent (Table) XML store. Table would then add us to its container's child store.
			XmlNode xmlNode = this.m_Parent.BindingElement.AppendChild(this.BindingElement);
			this.m_Parent.Content.Add(this);
		}


		// The render layout (column width and row height limits) depend upon our parent page's row.
		// The ordinal column. Cells are ordered from first to last.
		public int XC
		{
			get { return m_Parent.XC; }
		}


		/// <summary>
		/// Cells have no children; always returns null.
		/// </summary>
		/// <param name="xmlReader"></param>
		public override NopiElement Clone(JWD xmlReader)
		{
			return null;
		}


		/// <summary>
		/// Build the text run for the DOM node. 
		/// </summary>
		/// <returns></returns>
		public TextRun CreateTextRun(UVC cbInfo)
		{
			// The run covers the whole of the parent's text, from index zero to its length.
			return new PYC(m_Parent.Text, 0, m_Parent.Text.Length, new BUC(m_Parent.Style, cbInfo), m_Parent);
		}


		/// <summary>
		/// For diagnostics
		/// </summary>
		/// <returns></returns>
		public override string ToString()
		{
			return string.Format( CultureInfo.InvariantCulture, "{0},{1} {2}x{3} {4}", X, Y, BoundingBox.H, BoundingBox.I, ((XmlNode)BindingElement).InnerText );
		}
	}
}
