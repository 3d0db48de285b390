/*
 * Wraps an element for which this type handles no attributes or children, so AdjustPrefix has
 * nothing to visit and SetCollectionParents has no collections to wire. The four constructors keep
 * the same shape as the other wrappers.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
  internal class StrucDoc_Br: Node
	{
		internal StrucDoc_Br(XmlDocument doc): base(doc)
		{
			SetCollectionParents();
		}

		internal StrucDoc_Br(XmlNode node):base(node)
		{
			SetCollectionParents();
		}

		internal StrucDoc_Br(Node node): base(node)
		{
			SetCollectionParents();
		}

		internal StrucDoc_Br(Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		internal override void AdjustPrefix()
		{
		}

		private void SetCollectionParents()
		{
		}
	}//End of class StrucDoc_Br

}//End of namespace
