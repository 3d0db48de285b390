/*
 * On-demand document source settings: a flag to save document snapshots to the Document Repository
 * and two required OIDs, serialized as a data contract with an empty namespace.
 */
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Administration.Models.XdsModel
{
    [DataContract(Namespace = "")]
    public class OnDemandModel
    {
        [DataMember]
        [Display(Name = "Store to Document Repository", Description = "If checked, a snapshot of the document will be saved to the Document Repository.")]
        public bool PersistToRepository { get; set; }

        /// <summary>
        /// Both OIDs must be digits and dots ending in a digit: 1.2.840 passes, 1.2.840. and 1.2a
        /// fail. This OID stays required even when PersistToRepository is unchecked.
        /// </summary>
        [DataMember]
        [Display(Name = "Document Repository OID",
            Description = "The unique global identifier of the Document Repository")]
        [Required]
        [RegularExpression("^(([0-9.])*[0-9])$", ErrorMessage = "Document Repository OID field is invalid.")]
        public string PersistentRepositoryOid { get; set; }

        [DataMember]
        [Display(Name = "On-Demand Document Source OID",
            Description = "The unique global identifier of the On-Demand Document Source")]
        [Required]
        [RegularExpression("^(([0-9.])*[0-9])$", ErrorMessage = "On-Demand Document Source OID field is invalid.")]
        public string RepositoryOid { get; set; }
    }
}
