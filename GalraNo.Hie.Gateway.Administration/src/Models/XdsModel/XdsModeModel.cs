/*
 * Serializable XDS mode choice; EnumMember writes LocalCommunity or CrossCommunity by name.
 */
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Administration.Models.XdsModel
{
    [DataContract(Namespace = "")]
    public enum XdsModeModel
    {
        [EnumMember] LocalCommunity,
        [EnumMember] CrossCommunity,
    }
}
