/*
 * Intermediate base between ANY and INT3 that adds no attributes and only forwards the four
 * constructor forms, so its SetCollectionParents has nothing to link.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {

	internal class QTY : ANY {
		internal QTY(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal QTY(XmlNode node) : base(node) { SetCollectionParents(); }
		internal QTY(Node node) : base(node) { SetCollectionParents(); }
		internal QTY(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }
		private void SetCollectionParents() {
		}
	}
}
