using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.References.Tests
{
    /// <summary>
    /// The local database (db/setup.sh: DSN Interface58UD2) as the process instance, with one practice (its address),
    /// one provider at it (NPI, taxonomy, own address) and the settings the PDR lookup reads.
    /// </summary>
    internal static class Database
    {
        public const string Enterprise = "T0088";
        public const string Practice = "0088";
        public const string Npi = "1234567893";
        public static readonly Guid ProviderId = new Guid("88000000-0000-0000-0000-000000000001");

        private static readonly object s_Lock = new object();
        private static bool s_Ready;

        public static DatabaseClient Open()
        {
            Ready();
            return new DatabaseClient(InstanceMgr.ProcessInstance);
        }

        public static void Ready()
        {
            lock (s_Lock)
            {
                if (s_Ready)
                    return;
                var instance = new InstanceMgr("GalraNo.EMR.References.Tests");
                InstanceMgr.InitializeProcessInstance(instance);
                using (var db = new DatabaseClient(instance, "Interface58UD2", "testuser", "<password>"))
                {
                    db.ExecuteNonQuery("DELETE FROM provider_practice_mstr WHERE practice_id = @p", new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("DELETE FROM provider_mstr WHERE provider_id = @id", new SmartParam("@id", ProviderId));
                    db.ExecuteNonQuery("DELETE FROM practice WHERE practice_id = @p", new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("INSERT INTO practice (enterprise_id, practice_id, practice_name, address_line_1, city, state, zip, delete_ind) "
                        + "VALUES (@e, @p, 'Main St Clinic', '1 Main St', 'Springfield', 'IL', '62701', 'N')",
                        new SmartParam("@e", Enterprise), new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("INSERT INTO provider_mstr (provider_id, first_name, last_name, degree, national_provider_id, taxonomy_code, address_line_1, city, state, zip, delete_ind) "
                        + "VALUES (@id, 'Rita', 'Scribe', 'MD', @npi, '207Q00000X', '9 Oak Ave', 'Chatham', 'IL', '62629', 'N')",
                        new SmartParam("@id", ProviderId), new SmartParam("@npi", Npi));
                    db.ExecuteNonQuery("INSERT INTO provider_practice_mstr (provider_id, practice_id, delete_ind) VALUES (@id, @p, 'N')",
                        new SmartParam("@id", ProviderId), new SmartParam("@p", Practice));
                }
                s_Ready = true;
            }
        }

        /// <summary>Sets (or, for null, removes) one surescripts_config value.</summary>
        public static void SetConfig(string configId, string value)
        {
            using (var db = Open())
            {
                db.ExecuteNonQuery("DELETE FROM surescripts_config WHERE config_id = @id", new SmartParam("@id", configId));
                if (value != null)
                    db.ExecuteNonQuery("INSERT INTO surescripts_config (config_id, config_value) VALUES (@id, @value)",
                        new SmartParam("@id", configId), new SmartParam("@value", value));
            }
        }
    }
}
