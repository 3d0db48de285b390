using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>Provider and practice look-ups for prescriptions (provider_mstr, provider_practice_mstr, practice).</summary>
    public partial class ProviderDbHelper
    {
        private const string C_PROVIDER_SELECT =
            "SELECT pm.provider_id, p.enterprise_id, ppm.practice_id, pm.national_provider_id, pm.taxonomy_code, "
            + "{0}.address_line_1, {0}.address_line_2, {0}.city, {0}.state, {0}.zip, {0}.phone, pm.email_address, pm.dea_nbr, pm.state_license_nbr, "
            + "pm.first_name, pm.last_name, pm.middle_name "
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

        /// <summary>How the user stands to the provider (user_provider_relationship.relationship_desc, e.g. "Self"), or an empty string.</summary>
        public string GetUserProviderRelationship(string enterpriseId, string practiceId, int userId, string providerId)
        {
            Guid id;
            if (!Guid.TryParse(providerId, out id))
                return string.Empty;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT r.relationship_desc FROM user_provider_xref x "
                + "JOIN user_provider_relationship r ON r.relationship_id = x.relationship_id "
                + "WHERE x.practice_id = @practice_id AND x.user_id = @user_id AND x.provider_id = @provider_id "
                + "AND (x.enterprise_id IS NULL OR x.enterprise_id = @enterprise_id)",
                client, new SmartParam("@practice_id", practiceId), new SmartParam("@user_id", userId), new SmartParam("@provider_id", id),
                new SmartParam("@enterprise_id", enterpriseId)))
            {
                return table.Count > 0 ? table[0]["relationship_desc"].GetString() : string.Empty;
            }
        }

        /// <summary>Whether the supervisor is a provider of the practice not deleted.</summary>
        public bool IsSupervisorValid(string supervisorId, string practiceId)
        {
            Guid id;
            if (!Guid.TryParse(supervisorId, out id))
                return false;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return client.ExecuteSmartValue("SELECT COUNT(*) FROM provider_practice_mstr ppm JOIN provider_mstr pm ON pm.provider_id = ppm.provider_id "
                    + "WHERE ppm.provider_id = @provider_id AND ppm.practice_id = @practice_id AND COALESCE(ppm.delete_ind, 'N') = 'N' AND COALESCE(pm.delete_ind, 'N') = 'N'",
                    new SmartParam("@provider_id", id), new SmartParam("@practice_id", practiceId)).GetInt32() > 0;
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
                ProviderData provider = new ProviderData
                {
                    Id = row["provider_id"].GetSysGuid(),
                    EnterpriseId = row["enterprise_id"].GetString(),
                    PracticeId = row["practice_id"].GetString(),
                    NationalProviderId = row["national_provider_id"].GetString(),
                    TaxonomyCode = row["taxonomy_code"].GetString(),
                    AddressLine1 = row["address_line_1"].GetString(),
                    City = row["city"].GetString(),
                    State = row["state"].GetString(),
                    Zip = row["zip"].GetString(),
                    AddressLine2 = row["address_line_2"].GetString(),
                    Phone = row["phone"].GetString(),
                    EmailAddress = row["email_address"].GetString(),
                    DeaNbr = row["dea_nbr"].GetString(),
                    StateLicenseNumber = row["state_license_nbr"].GetString(),
                    FirstName = row["first_name"].GetString(),
                    LastName = row["last_name"].GetString(),
                    MiddleName = row["middle_name"].GetString()
                };
                provider.LoadErxEnrollment();
                return provider;
            }
        }
    }
}
