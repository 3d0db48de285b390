/*
 * Builds a behavior carrying a SAML security header for a given user context. The configuration
 * section is mapped to SamlOptions with AutoMapper. User name, practice name, practice external id
 * and person number are then read through the injected DAO, and an assertion is built from them
 * and the configured home community id. That assertion is wrapped in a SamlSecurityHeader and
 * handed with the logger to a new Saml2InjectionBehavior. Every call repeats the database lookups;
 * the DAO is the only stored state.
 */
using System;
using AutoMapper;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.Saml;
using GalraNo.Hie.Core.Wcf.Behaviors;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Saml.Dao;

namespace GalraNo.Hie.Gateway.Saml
{
    public class SamlTokenProvider : ISamlTokenProvider
    {
        private readonly ISamlDao samlDao;

        public SamlTokenProvider(ISamlDao samlDao)
        {
            this.samlDao = samlDao;
        }

        public Saml2InjectionBehavior GetSamlBehavior(UserContextBo userContext, int externalSystemId, ICoreLogger logger, Contracts.Configuration.Saml samlConfiguration)
        {
            // The static AutoMapper API needs a map from this configuration type to SamlOptions to
            // be configured before this runs, otherwise Map throws.
            var options = Mapper.Map<Contracts.Configuration.Saml, SamlOptions>(samlConfiguration);
            
            // Lookups that find no row pass null into the assertion rather than failing here.
            var assertion = new SamlAssertionBuilder(options).CreateAssertion("admin@mailhost.example", GetUserName(userContext.UserId), 
                                                                                samlDao.GetPracticeName(userContext.PracticeId), 
                                                                                samlDao.GetPracticeExternalId(userContext.PracticeId, externalSystemId),
                                                                                userContext.UserId,
                                                                                GetPersonNbr(userContext.PersonId),
                                                                                options.HomeCommunityId);
            var samlHeader = new SamlSecurityHeader(assertion, options);

            return new Saml2InjectionBehavior(logger, samlHeader);
        }

        private string GetPersonNbr(Guid personId)
        {
            return samlDao.GetPersonNbr(personId);
        }

        /// <summary>
        /// The user context carries the id as text: "42" is looked up as user 42 and may yield
        /// null, while a non-numeric value such as "jsmith" is returned unchanged as the name.
        /// </summary>
        private string GetUserName(string userId)
        {
            int iUserId;
            if (!Int32.TryParse(userId, out iUserId))
            {
                return userId;
            }

            return samlDao.GetUserName(iUserId);
        }
    }
}
