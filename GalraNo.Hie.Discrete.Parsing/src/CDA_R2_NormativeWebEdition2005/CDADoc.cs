/*
 * Defines a Document subtype whose namespace declaration step does nothing to the node.
 */
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
    class CDADoc : Document {
        protected internal override void DeclareNamespaces(Node node) {
        }
    }
}
