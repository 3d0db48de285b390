using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.RoutingRule
{
    /// <summary>
    /// Does not implement IExtensibleDataObject, so members added by a newer sender are dropped on
    /// a round trip.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class OnlineIdentifier
    {

        /// <summary>
        /// Gets or sets the row id.
        /// </summary>
        [Column("row_id")]
        [DataMember]
        public string RowId { get; set; }

        /// <summary>
        /// Gets or sets the Online identifier name.
        /// </summary>
        [DataMember]
        [Column("name")]
        public string Name { get; set; }
    }
}
