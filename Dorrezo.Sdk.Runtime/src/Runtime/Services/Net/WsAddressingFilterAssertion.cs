using Microsoft.Web.Services3;
using Microsoft.Web.Services3.Design;

namespace Dorrezo.Sdk.Runtime.Services.Net
{
    /// <summary>
    /// A policy assertion that adds the WS-Addressing SoapFilter to the client output filter pipeline.
    /// </summary>
    public class WsAddressingFilterAssertion : PolicyAssertion
    {
        /// <summary>
        /// Only outgoing client messages are filtered; all other pipelines get no filter.
        /// </summary>
        override public SoapFilter CreateClientInputFilter (FilterCreationContext context)
        { return null; }

        override public SoapFilter CreateClientOutputFilter(FilterCreationContext context)
        { return new WsAddressingFilter(); }

        override public SoapFilter CreateServiceInputFilter(FilterCreationContext context)
        { return null; }

        override public SoapFilter CreateServiceOutputFilter(FilterCreationContext context)
        { return null; }
    }
}
