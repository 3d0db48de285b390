/*
 * The same three transport kinds as the server enum, serialized as data-contract members in an
 * empty XML namespace.
 */
using System.Runtime.Serialization;

namespace GalraNo.Hie.Configuration.ConfigSections
{
  [DataContract(Namespace = "")]
  public enum TransportType
  {
    [EnumMember]
    UdpClient,
    [EnumMember]
    TcpClientRfc5425,
    [EnumMember]
    TcpClientMllp
  }
}
