using System;
using GalraNo.Data;
using Galrano.Rosetta.ImmunizationService;
using Galrano.Rosetta.ImmunizationService.Classes;
using GalraNo.Interfaces.ImmServiceAdmin.ConfigData;
using Xunit;

namespace GalraNo.Immunization.Tests
{
    /// <summary>053: the registry's provider id of an imported vaccine matched to a provider by the agent's provider option.</summary>
    [Collection("Immunization database")]
    public class ProviderLookupTests
    {
        [Fact]
        public void AProviderIsFoundByItsNpiWhenTheAgentAsksForIt()
        {
            Guid provider = Guid.NewGuid();
            RegistrySettingsHolder previous = ImmunizationManager.registrySettings;
            RegistrySettingsHolder agent = new RegistrySettingsHolder(LocalDatabase.RegistryId.ToString());
            agent.DbDsnString = LocalDatabase.Dsn;
            agent.DbUserId = LocalDatabase.User;
            agent.DbPassword = LocalDatabase.Password;
            agent.ProviderIDOption = Utilities.ProviderNpiOptionValue;
            ImmunizationManager.registrySettings = agent;
            using (DatabaseClient db = LocalDatabase.Open())
                db.ExecuteNonQuery("INSERT INTO provider_mstr (provider_id, delete_ind, national_provider_id) VALUES (@p, @d, @n)",
                    new SmartParam("@p", provider), new SmartParam("@d", "N"), new SmartParam("@n", "9053053053"));
            try
            {
                Assert.Equal(provider, Utilities.FindProviderInternalID("9053053053"));
            }
            finally
            {
                ImmunizationManager.registrySettings = previous;
                using (DatabaseClient db = LocalDatabase.Open())
                    db.ExecuteNonQuery("DELETE FROM provider_mstr WHERE provider_id = @p", new SmartParam("@p", provider));
            }
        }
    }
}
