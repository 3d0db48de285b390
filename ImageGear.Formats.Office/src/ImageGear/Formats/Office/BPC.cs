/*
 * Binds an element to a paragraph. At construction its inner text is copied from the paragraph's
 * text, and it attaches itself under the paragraph's element and in its Content list, so creating
 * one changes the paragraph.
 */
using System.Globalization;
using System.Windows.Media.TextFormatting;

namespace ImageGear.Formats.Office
{
	internal class BPC : SMC, WMC
	{
		private ZRC ownerParagraph;

		[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors", Justification = "By design overriden method cannot be called in the constructor.")]
		public BPC(VCD bindingElement, ZRC paragraph)
			: base(bindingElement)
		{
			((System.Xml.XmlNode)BindingElement).InnerText = paragraph.Text;
			this.KE(JZC.B(4482), JZC.B(4501));
			ownerParagraph = paragraph;
			((System.Xml.XmlNode)ownerParagraph.BindingElement).AppendChild((System.Xml.XmlNode)BindingElement);
			ownerParagraph.Content.Add(this);
		}

		public int AE
		{
			get
			{
				return ownerParagraph.AE;
			}
		}

		public int HG
		{
			get
			{
				// Counts the text copied in the constructor; later changes to the paragraph's text
				// are not reflected here.
				return ((System.Xml.XmlNode)BindingElement).InnerText.Length;
			}
		}

		public override SMC ND(JWD document)
		{
			return null;
		}

		public TextRun BE(ONC options)
		{
			// The run covers the owner paragraph's whole text, from 0 to its length, not just this
			// element.
			return new RQC(ownerParagraph.Text, 0, ownerParagraph.Text.Length, new BSC(ownerParagraph.Style, options), ownerParagraph);
		}

		public override string ToString()
		{
			return string.Format(CultureInfo.InvariantCulture, JZC.B(4415), LD, MD, BoundingBox.H, BoundingBox.I, ((System.Xml.XmlNode)BindingElement).InnerText);
		}
	}
}
