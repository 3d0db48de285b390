/*
 * Holds the value that the service search mapper matches against service IDs.
 */
namespace GalraNo.Hie.Gateway.HpdServices
{
  public class SearchForServiceByServiceAddressRequest
  {
    #region Properties

    public string ServiceAddress { get; set; }

    #endregion Properties
  }
}
