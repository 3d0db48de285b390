using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>Provider and practice look-ups for prescriptions (provider_mstr, provider_practice_mstr, practice).</summary>
    public class ProviderDbHelper
    {
        private const string C_PROVIDER_SELECT =
            "SELECT pm.provider_id, p.enterprise_id, ppm.practice_id, pm.national_provider_id, pm.taxonomy_code, "
            + "{0}.address_line_1, {0}.city, {0}.state, {0}.zip "
            + "FROM provider_mstr pm "
            + "JOIN provider_practice_mstr ppm ON ppm.provider_id = pm.provider_id "
            + "JOIN practice p ON p.practice_id = ppm.practice_id "
            + "WHERE p.enterprise_id = @enterprise_id AND ppm.practice_id = @practice_id AND pm.provider_id = @provider_id";

        /// <summary>The provider at the practice with the provider's own address, or null.</summary>
        public ProviderData GetProviderBasicInfo(string enterpriseId, string practiceId, string providerId)
        {
            return GetProvider("pm", enterpriseId, practiceId, providerId);
        }

        /// <summary>The provider at the practice with the practice's address, or null.</summary>
        public ProviderData GetProviderPracticeInfo(string enterpriseId, string practiceId, string providerId)
        {
            return GetProvider("p", enterpriseId, practiceId, providerId);
        }

        /// <summary>The practice's name, or an empty string.</summary>
        public string GetPracticeName(string enterpriseId, string practiceId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(
                "SELECT practice_name FROM practice WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id",
                client, new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId)))
            {
                return table.Count > 0 ? table[0]["practice_name"].GetString() : string.Empty;
            }
        }

        private ProviderData GetProvider(string addressOf, string enterpriseId, string practiceId, string providerId)
        {
            Guid id;
            if (!Guid.TryParse(providerId, out id))
                return null;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(string.Format(C_PROVIDER_SELECT, addressOf), client,
                new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId), new SmartParam("@provider_id", id)))
            {
                if (table.Count == 0)
                    return null;
                SmartRow row = table[0];
                return new ProviderData
                {
                    Id = row["provider_id"].GetSysGuid(),
                    EnterpriseId = row["enterprise_id"].GetString(),
                    PracticeId = row["practice_id"].GetString(),
                    NationalProviderId = row["national_provider_id"].GetString(),
                    TaxonomyCode = row["taxonomy_code"].GetString(),
                    AddressLine1 = row["address_line_1"].GetString(),
                    City = row["city"].GetString(),
                    State = row["state"].GetString(),
                    Zip = row["zip"].GetString()
                };
            }
        }
    }
}
