using System;
using GalraNo.Data;
using GalraNo.EMR.Dialogs.Popups;
using Xunit;

namespace GalraNo.EMR.MedicationLogic.Tests
{
    /// <summary>
    /// Whether 201's renewal screen may e-prescribe (MedicationRenewalDbHelper.ErxEnabled): the site is set up for
    /// SureScripts (surescripts_config) but the provider's enrollment (erx_provider_mstr) ended last month.
    /// </summary>
    public class RenewalErxEnrollmentTests : IDisposable
    {
        public RenewalErxEnrollmentTests()
        {
            Database.Ready();
            Database.Exec("DELETE FROM surescripts_config WHERE config_id = @k", new SmartParam("@k", "site_id"));
            Database.Exec("INSERT INTO surescripts_config (config_id, config_value) VALUES (@k, @v)", new SmartParam("@k", "site_id"), new SmartParam("@v", "19500000-0000-0000-0000-000000000099"));
            Database.Exec("DELETE FROM erx_provider_mstr WHERE provider_id = @id", new SmartParam("@id", Database.ProviderId.ToString()));
            Database.Exec("INSERT INTO erx_provider_mstr (provider_id, enterprise_id, practice_id, spi_nbr, enroll_date, unenroll_date) "
                + "VALUES (@id, @e, @p, @s, @from, @to)",
                new SmartParam("@id", Database.ProviderId.ToString()), new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice),
                new SmartParam("@s", "1950000001001"), new SmartParam("@from", DateTime.Today.AddDays(-400)), new SmartParam("@to", DateTime.Today.AddDays(-30)));
        }

        public void Dispose()
        {
            Database.Exec("DELETE FROM surescripts_config WHERE config_id = @k", new SmartParam("@k", "site_id"));
            Database.Exec("DELETE FROM erx_provider_mstr WHERE provider_id = @id", new SmartParam("@id", Database.ProviderId.ToString()));
        }

        [Fact]
        public void AProviderWhoseEnrollmentEndedCannotERx()
        {
            var helper = new MedicationRenewalDbHelper(Database.Enterprise, Database.Practice, Guid.NewGuid().ToString(), Database.ProviderId.ToString(),
                Database.PersonId.ToString(), Database.User);

            Assert.False(helper.ErxEnabled());
        }
    }
}
