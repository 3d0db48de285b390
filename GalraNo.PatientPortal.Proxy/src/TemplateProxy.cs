/*
 * Client-side proxy for the template service, built like DashboardProxy. CreateBinding requires a
 * CustomBinding with a text or binary encoder and a transport, raises the string, array and
 * received-message limits to 100 MiB, and throws InvalidOperationException otherwise. The two
 * ITemplateManager members forward their calls through Invoke.
 */
using System;
using System.Linq;
using System.ServiceModel.Channels;
using GalraNo.PatientPortal.Contract.Templates;

namespace GalraNo.PatientPortal.Proxy
{
  public sealed class TemplateProxy : PatientPortalProxyBase<ITemplateManager>, ITemplateManager
  {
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
        // When both encoders are present, the text encoder's quotas are raised and the binary
        // encoder's stay as they were.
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

    public TemplateProxy()
    {

    }

    /// <summary>
    /// Only this overload calls OpenChannel; the parameterless constructor does nothing.
    /// </summary>
    public TemplateProxy(string baseAddress)
    {
      this.OpenChannel(baseAddress);
    }

    TemplateSetResponse ITemplateManager.GetTemplateSet(Guid templateSetAssignmentId)
    {
      return this.Invoke(m => m.GetTemplateSet(templateSetAssignmentId));
    }
    bool ITemplateManager.SaveTemplateSetData(TemplateSetData templateSetData)
    {
      return this.Invoke(m => m.SaveTemplateSetData(templateSetData));
    }
  }
}
