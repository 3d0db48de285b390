/*
 * Wraps a newly created XML element as an APC and places it in a tree: beside a sibling, appended
 * under a parent, or as a copy in another document. Moving it resyncs UC and VC.
 */
using System.Xml;

namespace ImageGear.Formats.Office
{
	internal class APC : LMC
	{
		private APC(VCD bindingElement)
			: base(bindingElement)
		{
		}

		/// <summary>
		/// Inserts into the sibling's own parent, so the sibling must already be attached; an empty
		/// or null id leaves ID unset.
		/// </summary>
		public static APC TD(VCD sibling, string id, bool insertBefore)
		{
			APC group = new APC(sibling.SP.CreateElement(string.Empty, JZC.B(4398), JZC.B(1060)) as VCD);
			if (!string.IsNullOrEmpty(id))
			{
				group.ID = id;
			}
			if (insertBefore)
			{
				sibling.ParentNode.InsertBefore(group.BindingElement, sibling);
			}
			else
			{
				sibling.ParentNode.InsertAfter(group.BindingElement, sibling);
			}
			return group;
		}

		public static APC TD(VCD parent, string id)
		{
			APC group = new APC(parent.SP.CreateElement(string.Empty, JZC.B(4398), JZC.B(1060)) as VCD);
			if (!string.IsNullOrEmpty(id))
			{
				group.ID = id;
			}
			parent.AppendChild(group.BindingElement);
			return group;
		}

		public override LMC WC(JWD document)
		{
			APC group = new APC(document.CreateElement(string.Empty, JZC.B(4398), JZC.B(1060)) as VCD);
			group.QD(this);
			return group;
		}

		/// <summary>
		/// UC and VC are read after the base shift so they match the moved bounding box.
		/// </summary>
		public override void AD(double offsetX, double offsetY)
		{
			base.AD(offsetX, offsetY);
			UC = BoundingBox.F;
			VC = BoundingBox.G;
		}

		public override void ZC(XmlNode parent, XmlNode nextSibling)
		{
			if (nextSibling != null)
			{
				parent.InsertBefore(BindingElement, nextSibling);
				return;
			}
			parent.AppendChild(BindingElement);
		}
	}
}
