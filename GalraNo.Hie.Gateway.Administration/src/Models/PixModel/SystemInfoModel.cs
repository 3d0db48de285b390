/*
 * Name and OID of a system, both required, serialized as a data contract with an empty namespace.
 */
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    [DataContract(Namespace = "")]
    public class SystemInfoModel
    {
        /// <summary>
        /// Lets model binding create an empty instance to fill field by field.
        /// </summary>
        public SystemInfoModel()
        {
        }

        /// <summary>
        /// Fills both required fields in one step.
        /// </summary>
        public SystemInfoModel(string name, string oid)
        {
            Name = name;
            Oid = oid;
        }

        [Required]
        [DataMember]
        [Display(Name = "Name", Description = "The name of the system")]
        public string Name { get; set; }

        [Required]
        [Display(Name = "OID", Description = "The Object Identifier (OID) of the system")]
        [DataMember]
        public string Oid { get; set; }
    }
}
