using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    /// <summary>
    /// Units of a duration, frequency, rate, interval or test result: the same Unit and Code
    /// children as UnitsType.
    /// </summary>
    internal class UnitsType2 : UnitsType
    {
        internal UnitsType2(XmlDocument doc) : base(doc)
        {
        }

        internal UnitsType2(XmlNode node) : base(node)
        {
        }

        internal UnitsType2(Node node) : base(node)
        {
        }

        internal UnitsType2(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
        }
    }

    /// <summary>
    /// The vital signs section of a record's body: a list of Result elements, as in Results.
    /// </summary>
    internal class VitalSignsType : ResultsType
    {
        internal VitalSignsType(XmlDocument doc) : base(doc)
        {
        }

        internal VitalSignsType(XmlNode node) : base(node)
        {
        }

        internal VitalSignsType(Node node) : base(node)
        {
        }

        internal VitalSignsType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
        }
    }
}
