/*
 * Client-side proxy for the dashboard service: each IDashboardManager call is wrapped in a lambda,
 * handed to the base class's Invoke, and its result is returned unchanged. The address constructor
 * reads a timeout from app settings and passes it with the address to OpenChannel, while the
 * parameterless constructor calls nothing. CreateBinding takes the base binding, raises its size
 * limits to 100 MiB, and throws InvalidOperationException when the binding is not the expected
 * shape.
 */
using System;
using System.Configuration;
using System.Linq;
using System.ServiceModel.Channels;
using GalraNo.PatientPortal.Contract.Dashboard;

namespace GalraNo.PatientPortal.Proxy
{
  public sealed class DashboardProxy : PatientPortalProxyBase<IDashboardManager>, IDashboardManager
  {
    public DashboardProxy()
    {
    }

    public DashboardProxy(string baseAddress)
    {
      // The setting is read as whole seconds. A missing or whitespace value gives 30 s, "45" gives
      // 45 s, and a non-numeric value makes Convert.ToInt32 throw FormatException from the
      // constructor.
      var cTimeout = ConfigurationManager.AppSettings["ConnectionTimeout"];
      this.OpenChannel(baseAddress, string.IsNullOrWhiteSpace(cTimeout) ? TimeSpan.FromSeconds(30) : TimeSpan.FromSeconds(Convert.ToInt32(cTimeout)));
    }

    protected override Binding CreateBinding()
    {
      var b = base.CreateBinding();
      var cb = b as CustomBinding;
      if (cb != null)
      {
        var textMessageEncodingBindingElement = cb.Elements.OfType<TextMessageEncodingBindingElement>().FirstOrDefault();
        var binaryMessageEncodingBindingElement = cb.Elements.OfType<BinaryMessageEncodingBindingElement>().FirstOrDefault();
        if (textMessageEncodingBindingElement == null && binaryMessageEncodingBindingElement == null)
        {
          throw new InvalidOperationException("No known message encoding is present on the custom binding's binding elements collection");
        }
        // When both encoders are present, only the text encoder's quotas are raised and the binary
        // encoder keeps its own.
        var readerQuotas = textMessageEncodingBindingElement == null
                               ? binaryMessageEncodingBindingElement.ReaderQuotas
                               : textMessageEncodingBindingElement.ReaderQuotas;
        readerQuotas.MaxStringContentLength = (104857600);
        readerQuotas.MaxArrayLength = 104857600;

        // The encoder quotas are already raised before this check, so a missing transport throws
        // after the binding has been partly changed.
        var transportBindingElement = cb.Elements.OfType<TransportBindingElement>().FirstOrDefault();
        if (transportBindingElement == null)
        {
          throw new InvalidOperationException("No transport was found on the custom bindings binding element collection");
        }
          transportBindingElement.MaxReceivedMessageSize = 104857600; 
      }
      else
      {
        throw new InvalidOperationException("Expected: CustomBinding");
      }
      return b;
    }

    DashboardDetails IDashboardManager.GetDashboardDetails(System.Guid personId, System.Guid accountId, bool includePast)
    {
      return this.Invoke(m => ((IDashboardManager)m).GetDashboardDetails(personId, accountId, includePast));
    }

    DashboardDetails IDashboardManager.GetDashboardDetailsForAll(Guid[] personIds, Guid accountId, bool includePast)
    {
      return this.Invoke(m => ((IDashboardManager)m).GetDashboardDetailsForAll(personIds, accountId, includePast));
    }

    /// <summary>
    /// This method has an empty body, so disposing through IService does no work in this class.
    /// </summary>
    void GalraNo.iFX.Contract.IService.Dispose()
    {
    }
  }
}
