/*
 * Binds the prefix ccr to the namespace urn:astm-org:CCR on whichever node the Document base
 * passes in.
 */
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109{
	internal class CCR_20051109Doc: Document
	{
protected internal override void DeclareNamespaces(Node node)
		{
			DeclareNamespace(node, "ccr", "urn:astm-org:CCR");
		}
	}
}
