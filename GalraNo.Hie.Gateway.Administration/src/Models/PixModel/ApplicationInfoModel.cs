/*
 * Data-contract model pairing the sending and external SystemInfoModel sections; Namespace ""
 * writes its elements without an XML namespace, and Required makes each section mandatory during
 * validation.
 */
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    [DataContract(Namespace = "")]
    public class ApplicationInfoModel
    {
        [DataMember]
        [Required]
        [Display(Name = "Sending System", Description = "Sending system information section")]
        public SystemInfoModel SendingSystem { get; set; }

        [Required]
        [Display(Name = "External System", Description = "External system information section")]
        [DataMember]
        public SystemInfoModel ExternalSystem { get; set; }
    }
}
