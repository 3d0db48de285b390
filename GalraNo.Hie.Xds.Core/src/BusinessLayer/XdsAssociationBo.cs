/*
 * Records an association's target together with its original and new status strings.
 */
namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class XdsAssociationBo
    {
        public string AssociationToTarget { get; set; }
        public string NewStatus { get; set; }
        public string OriginalStatus { get; set; }
    }
}
