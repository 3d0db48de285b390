/*
 * Serializable HL7 version choice; EnumMember writes each value by its name, V2 or V3.
 */
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    [DataContract(Namespace = "")]
    public enum Hl7VersionModel
    {
        [EnumMember] V2,
        [EnumMember] V3
    }
}
