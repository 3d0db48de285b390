using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.MedicationLogic.Tests
{
    /// <summary>
    /// The local database (db/setup.sh: DSN Interface58UD2) as the process instance, with practice 0195: user 1951
    /// (the provider's own user), user 1952 (a delegate), providers 1 and 2 (2 has user 1953), a patient with a
    /// pharmacy, and one drug.
    /// </summary>
    internal static class Database
    {
        public const string Enterprise = "T0195";
        public const string Practice = "0195";
        public const int User = 1951;
        public const int DelegateUser = 1952;
        public const int OtherProviderUser = 1953;
        public static readonly Guid ProviderId = new Guid("19500000-0000-0000-0000-000000000001");
        public static readonly Guid OtherProviderId = new Guid("19500000-0000-0000-0000-000000000002");
        public static readonly Guid PersonId = new Guid("19500000-0000-0000-0000-000000000010");
        public static readonly Guid PharmacyId = new Guid("19500000-0000-0000-0000-000000000020");
        public const string Ncpdp = "1950001";
        public const string Ndc = "19500000001";
        public const string MedId = "195001";

        public static DatabaseClient Open()
        {
            return new DatabaseClient(InstanceMgr.ProcessInstance);
        }

        public static int Count(string sql, params SmartParam[] pars)
        {
            using (var db = Open())
                return db.ExecuteSmartValue(sql, pars).GetInt32();
        }

        public static string Value(string sql, params SmartParam[] pars)
        {
            using (var db = Open())
                return db.ExecuteSmartValue(sql, pars).GetString();
        }

        public static void Exec(string sql, params SmartParam[] pars)
        {
            using (var db = Open())
                db.ExecuteNonQuery(sql, pars);
        }

        private static readonly object s_Lock = new object();
        private static bool s_Ready;

        public static void Ready()
        {
            lock (s_Lock)
            {
                if (s_Ready)
                    return;
                var instance = new InstanceMgr("GalraNo.EMR.MedicationLogic.Tests");
                InstanceMgr.InitializeProcessInstance(instance);
                using (var db = new DatabaseClient(instance, "Interface58UD2", "testuser", "<password>"))
                {
                    SmartParam e = new SmartParam("@e", Enterprise), p = new SmartParam("@p", Practice);
                    db.ExecuteNonQuery("DELETE FROM patient_medication WHERE practice_id = @p", p);
                    db.ExecuteNonQuery("DELETE FROM patient_encounter WHERE practice_id = @p", p);
                    db.ExecuteNonQuery("DELETE FROM practice WHERE practice_id = @p", p);
                    db.ExecuteNonQuery("DELETE FROM practice_misc WHERE practice_id = @p", p);
                    db.ExecuteNonQuery("DELETE FROM user_provider_xref WHERE practice_id = @p", p);
                    db.ExecuteNonQuery("DELETE FROM prescriber_delegate WHERE practice_id = @p", p);
                    db.ExecuteNonQuery("DELETE FROM user_pref WHERE practice_id = @p", p);
                    db.ExecuteNonQuery("DELETE FROM patient_pharmacy WHERE practice_id = @p", p);
                    db.ExecuteNonQuery("DELETE FROM patient WHERE practice_id = @p", p);
                    db.ExecuteNonQuery("DELETE FROM user_mstr WHERE user_id IN (1951, 1952, 1953)");
                    db.ExecuteNonQuery("DELETE FROM provider_mstr WHERE provider_id IN (@a, @b)", new SmartParam("@a", ProviderId), new SmartParam("@b", OtherProviderId));
                    db.ExecuteNonQuery("DELETE FROM provider_practice_mstr WHERE practice_id = @p", p);
                    db.ExecuteNonQuery("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", PersonId.ToString().ToUpper()));
                    db.ExecuteNonQuery("DELETE FROM pharmacy_mstr WHERE pharmacy_id = @id", new SmartParam("@id", PharmacyId.ToString().ToUpper()));
                    db.ExecuteNonQuery("DELETE FROM drug_mstr WHERE medid = @m", new SmartParam("@m", MedId));
                    db.ExecuteNonQuery("DELETE FROM fdb_ndc_medid_xref WHERE medid = @m", new SmartParam("@m", MedId));
                    db.ExecuteNonQuery("DELETE FROM fdb_med_name_search_mstr WHERE medid = @m", new SmartParam("@m", MedId));
                    db.ExecuteNonQuery("DELETE FROM user_provider_relationship WHERE relationship_id = '00000000-0000-0000-0000-000000000196'");

                    db.ExecuteNonQuery("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind, address_line_1, city, state, zip) "
                        + "VALUES (@e, @p, 'Rx Practice', 'N', '1 Main St', 'Springfield', 'IL', '62701')", e, p);
                    db.ExecuteNonQuery("INSERT INTO practice_misc (practice_id, allow_prescribing_delegates) VALUES (@p, 'Y')", p);
                    foreach (int u in new[] { User, DelegateUser, OtherProviderUser })
                        db.ExecuteNonQuery("INSERT INTO user_mstr (user_id, login_id, enterprise_id, last_name, first_name, mi, privacy_level, delete_ind) "
                            + "VALUES (@id, @login, @e, @last, 'Rx', '', 0, 'N')", new SmartParam("@id", u), new SmartParam("@login", "rx" + u), e,
                            new SmartParam("@last", "User" + u));
                    db.ExecuteNonQuery("INSERT INTO provider_mstr (provider_id, first_name, last_name, degree, delete_ind, national_provider_id, spi_nbr, dea_nbr, phone) "
                        + "VALUES (@id, 'Rhea', 'Prescriber', 'MD', 'N', '1950000001', '1950000001001', 'AP1950001', '5550001950')", new SmartParam("@id", ProviderId));
                    db.ExecuteNonQuery("INSERT INTO provider_mstr (provider_id, first_name, last_name, degree, delete_ind) VALUES (@id, 'Otto', 'Other', 'MD', 'N')",
                        new SmartParam("@id", OtherProviderId));
                    db.ExecuteNonQuery("INSERT INTO provider_practice_mstr (provider_id, practice_id, delete_ind) VALUES (@a, @p, 'N'), (@b, @p, 'N')",
                        new SmartParam("@a", ProviderId), new SmartParam("@b", OtherProviderId), p);
                    db.ExecuteNonQuery("INSERT INTO user_provider_relationship (relationship_id, relationship_desc) VALUES ('00000000-0000-0000-0000-000000000196', 'Staff')");
                    db.ExecuteNonQuery("INSERT INTO user_provider_xref (enterprise_id, practice_id, user_id, provider_id, relationship_id) VALUES "
                        + "(@e, @p, 1951, @a, (SELECT relationship_id FROM user_provider_relationship WHERE relationship_desc = 'Self')), (@e, @p, 1953, @b, (SELECT relationship_id FROM user_provider_relationship WHERE relationship_desc = 'Self')), (@e, @p, 1951, @b, '00000000-0000-0000-0000-000000000196')", e, p,
                        new SmartParam("@a", ProviderId), new SmartParam("@b", OtherProviderId));
                    db.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, sex, date_of_birth, address_line_1, city, state, zip, home_phone) "
                        + "VALUES (@id, @e, @p, '1950', 'Patient', 'Pat', 'F', '19700101', '2 Oak St', 'Springfield', 'IL', '62702', '5550002000')",
                        new SmartParam("@id", PersonId.ToString().ToUpper()), e, p);
                    db.ExecuteNonQuery("INSERT INTO patient (enterprise_id, practice_id, person_id) VALUES (@e, @p, @id)", e, p, new SmartParam("@id", PersonId));
                    db.ExecuteNonQuery("INSERT INTO pharmacy_mstr (pharmacy_id, name, address_line_1, city, state, zip, phone, fax, ncpdp_id, pharmacy_model) "
                        + "VALUES (@id, 'Corner Pharmacy', '3 Elm St', 'Springfield', 'IL', '62703', '5550003000', '5550003001', @n, 'R')",
                        new SmartParam("@id", PharmacyId.ToString().ToUpper()), new SmartParam("@n", Ncpdp));
                    db.ExecuteNonQuery("INSERT INTO patient_pharmacy (person_id, practice_id, seq_nbr, pharmacy_id) VALUES (@person, @p, 1, @id)",
                        new SmartParam("@person", PersonId.ToString().ToUpper()), p, new SmartParam("@id", PharmacyId.ToString().ToUpper()));
                    db.ExecuteNonQuery("INSERT INTO drug_mstr (medid, ndc_id, hicl_seqno, gcn_seqno, brand_name, generic_name) VALUES (@m, @n, 1950, 19501, 'Zestril', 'lisinopril')",
                        new SmartParam("@m", MedId), new SmartParam("@n", Ndc));
                    db.ExecuteNonQuery("INSERT INTO fdb_ndc_medid_xref (ndc, medid, gcn_seqno, rxnorm_code, rxnorm_qualifier) VALUES (@n, @m, 19501, '314076', 'SCD')",
                        new SmartParam("@n", Ndc), new SmartParam("@m", MedId));
                    db.ExecuteNonQuery("INSERT INTO fdb_med_name_search_mstr (medid, medid_desc, generic_medid) VALUES (@m, 'Zestril 10 mg tablet', @m)", new SmartParam("@m", MedId));
                }
                s_Ready = true;
            }
        }

        /// <summary>A new active prescription of the drug by the provider, in a new encounter (locked or not).</summary>
        public static Guid AddMedication(Guid providerId, bool lockedEncounter)
        {
            Guid med = Guid.NewGuid(), enc = Guid.NewGuid();
            Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_timestamp, lock_ind, enc_nbr) VALUES (@enc, @e, @p, @person, CURRENT_TIMESTAMP, @lock, 19500)",
                new SmartParam("@enc", enc), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice), new SmartParam("@person", PersonId),
                new SmartParam("@lock", lockedEncounter ? "Y" : "N"));
            Exec("INSERT INTO patient_medication (uniq_id, person_id, enterprise_id, practice_id, provider_id, enc_id, medid, ndc_id, gcn_seqno, hicl_seqno, brand_name, generic_name, "
                + "medication_name, generic_ind, renew_parent_id, start_date, sig_desc, rx_quanity, rx_refills, rx_unit_code, rx_comment, created_by, create_timestamp) "
                + "VALUES (@id, @person, @e, @p, @prov, @enc, @m, @n, 19501, 1950, 'Zestril', 'lisinopril', 'Zestril 10 mg tablet', 'N', @rp, CURRENT_DATE - 10, "
                + "'Take 1 tablet daily', '30', '2', 'C48542', '', 1951, CURRENT_TIMESTAMP)",
                new SmartParam("@id", med), new SmartParam("@person", PersonId), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice),
                new SmartParam("@prov", providerId.ToString().ToUpper()), new SmartParam("@enc", enc), new SmartParam("@m", MedId), new SmartParam("@n", Ndc),
                new SmartParam("@rp", med.ToString().ToUpper()));
            return med;
        }
    }
}
