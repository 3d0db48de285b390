/*
 * Declares building a SAML injection behavior for a WCF client from the user context, an external
 * id, a logger and the SAML configuration.
 */
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.Wcf.Behaviors;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts.Configuration;

namespace GalraNo.Hie.Gateway.Saml
{
    public interface ISamlTokenProvider
    {
        Saml2InjectionBehavior GetSamlBehavior(UserContextBo userContext, int externalId, ICoreLogger logger, Contracts.Configuration.Saml samlConfiguration);
    }
}
