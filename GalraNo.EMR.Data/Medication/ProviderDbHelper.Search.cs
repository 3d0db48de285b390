using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    public partial class ProviderDbHelper
    {
        private const string C_SEARCH_SELECT =
            "SELECT p.provider_id, r.practice_id, p.refer_practice_name, p.last_name, p.first_name, p.middle_name, p.address_line_1, "
            + "p.address_line_2, p.city, p.state, p.zip, p.phone, p.phone_ext, p.fax, p.fax_extras "
            + "FROM provider_mstr p JOIN provider_practice_mstr r ON r.provider_id = p.provider_id ";

        /// <summary>
        /// The providers whose fields start with those of the criteria given (the practice name in
        /// ReferPracticeName), by last name: those of the criteria's practice, or of every practice
        /// when unlimitedDB; deleted providers only when includeDeleted.
        /// </summary>
        public List<ProviderData> GetProviders(ProviderData criteria, bool unlimitedDB, bool includeDeleted)
        {
            List<string> where = new List<string>();
            List<SmartParam> parameters = new List<SmartParam>();
            if (!unlimitedDB)
            {
                where.Add("r.practice_id = @practice_id");
                parameters.Add(new SmartParam("@practice_id", criteria.PracticeId ?? string.Empty));
            }
            if (!includeDeleted)
                where.Add("COALESCE(p.delete_ind, 'N') = 'N'");
            AddCriteria(where, parameters, criteria, true);
            return Search(where, parameters);
        }

        /// <summary>The practice's supervising providers (provider_practice_mstr.supervisor_ind 'Y') that match the criteria, by last name.</summary>
        public List<ProviderData> GetSupervisingProviders(ProviderData criteria)
        {
            List<string> where = new List<string>();
            List<SmartParam> parameters = new List<SmartParam>();
            where.Add("r.practice_id = @practice_id");
            parameters.Add(new SmartParam("@practice_id", criteria.PracticeId ?? string.Empty));
            where.Add("r.supervisor_ind = 'Y'");
            where.Add("COALESCE(p.delete_ind, 'N') = 'N'");
            where.Add("COALESCE(r.delete_ind, 'N') = 'N'");
            AddCriteria(where, parameters, criteria, false);
            return Search(where, parameters);
        }

        private static void AddCriteria(List<string> where, List<SmartParam> parameters, ProviderData criteria, bool withPracticeName)
        {
            StartsWith(where, parameters, "p.phone", criteria.Phone);
            StartsWith(where, parameters, "p.fax", criteria.Fax);
            StartsWith(where, parameters, "p.phone_ext", criteria.PhoneExt);
            StartsWith(where, parameters, "p.middle_name", criteria.MiddleName);
            StartsWith(where, parameters, "p.first_name", criteria.FirstName);
            StartsWith(where, parameters, "p.last_name", criteria.LastName);
            StartsWith(where, parameters, "p.zip", criteria.Zip);
            StartsWith(where, parameters, "p.state", criteria.State);
            StartsWith(where, parameters, "p.city", criteria.City);
            StartsWith(where, parameters, "p.address_line_2", criteria.AddressLine2);
            StartsWith(where, parameters, "p.address_line_1", criteria.AddressLine1);
            if (withPracticeName)
                StartsWith(where, parameters, "p.refer_practice_name", criteria.ReferPracticeName);
        }

        private static void StartsWith(List<string> where, List<SmartParam> parameters, string column, string value)
        {
            if (string.IsNullOrEmpty(value))
                return;
            string name = "@" + column.Replace("p.", string.Empty);
            where.Add(column + " LIKE " + name);
            parameters.Add(new SmartParam(name, value + "%"));
        }

        private static List<ProviderData> Search(List<string> where, List<SmartParam> parameters)
        {
            List<ProviderData> providers = new List<ProviderData>();
            string sql = C_SEARCH_SELECT + (where.Count > 0 ? "WHERE " + string.Join(" AND ", where.ToArray()) + " " : string.Empty) + "ORDER BY p.last_name";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(sql, client, parameters.ToArray()))
            {
                foreach (SmartRow row in table)
                {
                    providers.Add(new ProviderData
                    {
                        Id = row["provider_id"].GetSysGuid(),
                        PracticeId = row["practice_id"].GetString(),
                        PracticeName = row["refer_practice_name"].GetString(),
                        LastName = row["last_name"].GetString(),
                        FirstName = row["first_name"].GetString(),
                        MiddleName = row["middle_name"].GetString(),
                        AddressLine1 = row["address_line_1"].GetString(),
                        AddressLine2 = row["address_line_2"].GetString(),
                        City = row["city"].GetString(),
                        State = row["state"].GetString(),
                        Zip = row["zip"].GetString(),
                        Phone = row["phone"].GetString(),
                        PhoneExt = row["phone_ext"].GetString(),
                        Fax = row["fax"].GetString(),
                        FaxExtras = row["fax_extras"].GetString()
                    });
                }
            }
            return providers;
        }
    }
}
