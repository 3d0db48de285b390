/*
 * Server-side choice among three transport kinds: one UDP client and two TCP clients.
 */
namespace GalraNo.Hie.Configuration.ConfigSections.Server
{
  public enum TransportType
  {
    UdpClient,
    TcpClientRfc5425,
    TcpClientMllp
  }
}
