/*
 * Plugs a TransportDirSoapFilter into the client-side WSE pipelines only, telling it whether each
 * message is a request or a response.
 */
using Microsoft.Web.Services3.Design;
using Microsoft.Web.Services3;

namespace Dorrezo.Sdk.Runtime.Services.Net
{
   /// <summary>
   /// Policy assertion used to direct TransportDirSoapFilter.ProcessMessage according to whether this is a Response or Request
   /// </summary>
   public class TransportDirAssertion : PolicyAssertion
   {
      public override SoapFilter CreateClientInputFilter(FilterCreationContext context)
      {
         // Client input carries messages coming back from the service, so they are tagged as
         // responses.
         return new TransportDirSoapFilter(TransportMessageType.Response);
      }

      public override SoapFilter CreateClientOutputFilter(FilterCreationContext context)
      {
         // Client output carries outgoing calls, so they are tagged as requests.
         return new TransportDirSoapFilter(TransportMessageType.Request);
      }

      public override SoapFilter CreateServiceInputFilter(FilterCreationContext context)
      {
         // Service-side pipelines get no filter from this assertion.
         return null;
      }

      public override SoapFilter CreateServiceOutputFilter(FilterCreationContext context)
      {
         return null;
      }
   }
}
