/*
 * Base contract giving an X12 version, a RootParent of the same interface type marked XmlIgnore,
 * and read-only XML.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iX12item
    {
        [XmlIgnore]
        iX12item RootParent { get; set; }
        X12Item.rtX12Version X12Version { get; set; }
        string XML { get; }
    }
}
