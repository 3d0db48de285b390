using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
    /// The response to a change or cancel request: Approved, Denied, DeniedNewPrescriptionToFollow
    /// or ApprovedWithChanges, as in ResponseType.
    /// </summary>
    internal class ChangeResponseType : ResponseType
    {
        internal ChangeResponseType(XmlDocument doc) : base(doc)
        {
        }

        internal ChangeResponseType(XmlNode node) : base(node)
        {
        }

        internal ChangeResponseType(Node node) : base(node)
        {
        }

        internal ChangeResponseType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
        }
    }
}
