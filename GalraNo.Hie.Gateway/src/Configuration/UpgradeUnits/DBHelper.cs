/*
 * Keeps the SQL Server rows that link enterprises and practices to external systems in step, and
 * moves unassigned HIE recipients onto a given external system. Every method opens and disposes
 * its own connection from the one stored connection string, so no connection or transaction spans
 * two calls. For enterprises and practices, preference rows are listed for an external system, a
 * link row is looked for, and one is then inserted or brought up to date. The recipient steps
 * share the table tmp_recipients_upgrade and must run in order: create it, fill the mapping, copy
 * rows through it, delete the old rows, then drop it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Text;
using System.Transactions;
using GalraNo.Hie.Gateway.BusinessObjects;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits
{
    internal sealed class DBHelper
    {
        #region Field Variables(s)
        /// <summary>
        /// Set once in the constructor; each method builds a fresh SqlConnection from it and closes
        /// it on exit, so no connection is kept between calls.
        /// </summary>
        private readonly string connectionString;

        #endregion

        #region Constructor

        internal DBHelper(string connStr)
        {
            connectionString = connStr;
        }

        #endregion

        #region EnterprisePrefs

        /// <summary>
        /// Returns one DTO per enterprise_prefs row whose external_id equals the given id, or an
        /// empty list if none match; the id is sent as its string form.
        /// </summary>
        internal List<EnterprisePrefsDto> GetEnterprisePrefsDtoForRhio(int externalSystemId)
        {
            var sql = "SELECT enterprise_id, external_id FROM enterprise_prefs WHERE external_id = @externalId";
            using (var conn = new SqlConnection(connectionString))
            {
                var enterprisePrefsDtoList = new List<EnterprisePrefsDto>();
                conn.Open();
                using (var cmd = new SqlCommand(sql, conn))
                {
                    cmd.Parameters.AddWithValue("@externalId", externalSystemId.ToString());
                    using (var reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                            enterprisePrefsDtoList.Add(new EnterprisePrefsDto
                                                       {
                                                           EnterpriseID = reader["enterprise_id"].ToString(),
                                                           ExternalID =  int.TryParse(reader["external_id"].ToString(), out int tempId) ? tempId : (int?)null
                                                       });
                    }
                }
                return enterprisePrefsDtoList;
            }
        }

        /// <summary>
        /// True when at least one external_system_ent row matches both the DTO's ExternalID and
        /// EnterpriseID. A null ExternalID is sent as DBNull, and '= NULL' matches nothing in SQL,
        /// so the count is 0 and the result false; a null EnterpriseID is compared as the empty
        /// string.
        /// </summary>
        internal bool ExternalSystemEntExistForRhio(EnterprisePrefsDto ep)
        {
            var sql = "SELECT COUNT(*) FROM external_system_ent WHERE external_system_id = @externalSystemId AND enterprise_id = @enterpriseId";
            using (var conn = new SqlConnection(connectionString))
            {
                conn.Open();
                using (var cmd = new SqlCommand(sql, conn))
                {
                    cmd.Parameters.AddWithValue("@externalSystemId", (object)ep.ExternalID ?? DBNull.Value);
                    cmd.Parameters.AddWithValue("@enterpriseId", ep.EnterpriseID ?? string.Empty);
                    var recordCount = cmd.ExecuteScalar();
                    int count;
                    // COUNT(*) always returns one value, so this yields the number of matching
                    // rows: 2 gives true, 0 gives false.
                    return int.TryParse(recordCount.ToString(), out count) && count > 0;
                }
            }

        }
        /// <summary>
        /// Adds one external_system_ent row linking the enterprise to the external system.
        /// default_content_generator is always 'Y', the MPI and export indicators always 'N',
        /// created_by and modified_by 0 and both timestamps the server's current time; only the two
        /// indicator arguments vary, and a null one is stored as the empty string. A null DTO does
        /// nothing, and no check for an existing row is made here.
        /// </summary>
        internal void InsertExternalSystemEnt(EnterprisePrefsDto ep, string exportPreferredInd = "Y", string importInd = "Y")
        {
            if (null == ep) return;
            var sbr = new StringBuilder("INSERT external_system_ent (enterprise_id, external_system_id, default_content_generator, mpi_preferred_ind, ");
            sbr.Append("mpi_ind, export_preferred_ind, export_ind, import_ind, created_by, modified_by, create_timestamp, modify_timestamp) ");
            sbr.Append("VALUES (@enterpriseId, @externalSystemId, 'Y', 'N', 'N', @exportPreferredInd, 'N', @importInd, 0, 0, GETDATE(), GETDATE())");
            // The connection is opened inside the scope so it enlists in the ambient transaction;
            // if the insert throws, Complete is skipped and disposing the scope rolls it back.
            using (var trnx = new TransactionScope())
            {
                using (var conn = new SqlConnection(connectionString))
                {
                    conn.Open();
                    using (var cmd = new SqlCommand(sbr.ToString(), conn))
                    {
                        cmd.Parameters.AddWithValue("@enterpriseId", ep.EnterpriseID ?? string.Empty);
                        cmd.Parameters.AddWithValue("@externalSystemId", (object)ep.ExternalID ?? DBNull.Value);
                        cmd.Parameters.AddWithValue("@exportPreferredInd", exportPreferredInd ?? string.Empty);
                        cmd.Parameters.AddWithValue("@importInd", importInd ?? string.Empty);
                        cmd.ExecuteNonQuery();
                    }
                }
                trnx.Complete();
            }
        }
        /// <summary>
        /// Brings an existing link row to default_content_generator, export_preferred_ind and
        /// import_ind all 'Y'. It does nothing for a null DTO, when no row matches, or when the
        /// first matching row already has all three set to 'Y' in any letter case, so repeated
        /// calls write nothing; it never inserts a missing row.
        /// </summary>
        internal void UpdateExternalSystemEnt(EnterprisePrefsDto ep)
        {
            if (null == ep) return;
            var ds = new DataSet();

            var sbr = new StringBuilder("SELECT TOP 1 * FROM external_system_ent ");
            sbr.Append("WHERE external_system_id = @externalSystemId AND enterprise_id = @enterpriseId");
            using (var conn = new SqlConnection(connectionString))
            {
                conn.Open();
                using (var sda = new SqlDataAdapter(sbr.ToString(), conn))
                {
                    sda.SelectCommand.Parameters.AddWithValue("@externalSystemId", (object)ep.ExternalID ?? DBNull.Value);
                    sda.SelectCommand.Parameters.AddWithValue("@enterpriseId", ep.EnterpriseID ?? string.Empty);
                    sda.Fill(ds);
                }
            }
            // No table or an empty one means there is no row to check, and Rows[0] must not be
            // read.
            if (ds.Tables.Count == 0 || ds.Tables[0].Rows.Count == 0) return;

            var esent = new ExternalSystemEntBo(ds.Tables[0].Rows[0]);
            // For example, a row with 'y', 'Y', 'N' is still updated because import_ind is not
            // 'Y', while 'y', 'Y', 'Y' is left as it is.
            if (esent.DefaultContentGenerator.Equals("Y", StringComparison.InvariantCultureIgnoreCase) &&
                esent.ExportPreferredInd.Equals("Y", StringComparison.InvariantCultureIgnoreCase) &&
                esent.ImportInd.Equals("Y", StringComparison.InvariantCultureIgnoreCase))
                return;

            sbr = new StringBuilder("UPDATE external_system_ent ");
            sbr.Append("SET default_content_generator = 'Y', ");
            sbr.Append("export_preferred_ind = 'Y', import_ind = 'Y' ");
            sbr.Append("WHERE external_system_id = @externalSystemId AND enterprise_id = @enterpriseId");
            using (var trnx = new TransactionScope())
            {
                using (var conn = new SqlConnection(connectionString))
                {
                    conn.Open();
                    using (var cmd = new SqlCommand(sbr.ToString(), conn))
                    {
                        // The WHERE values come from the row that was read rather than the DTO;
                        // that row matched the DTO's values, so the same rows are selected, and
                        // the UPDATE changes every matching row, not only the TOP 1 that was
                        // checked.
                        cmd.Parameters.AddWithValue("@externalSystemId", (object)esent.ExternalSystemID ?? DBNull.Value);
                        cmd.Parameters.AddWithValue("@enterpriseId", (object)esent.EnterpriseID ?? string.Empty);
                        cmd.ExecuteNonQuery();
                    }
                }
                trnx.Complete();
            }
        }
        /// <summary>
        /// Gives every enterprise that has no external_system_ent row for any external system a
        /// link to defaultRhio, with export_preferred_ind and import_ind 'N' instead of the
        /// insert's 'Y' defaults. All ids are read and the reader and connection closed before the
        /// inserts start; each insert then runs in its own connection and transaction, so a failure
        /// partway leaves the earlier inserts committed.
        /// </summary>
        internal void InsertExternalSystemEntForMissingEnterprises(int defaultRhio)
        {
            var emptyExtSysEpList = new List<string>();
            var sbr = new StringBuilder("SELECT enterprise_id FROM enterprise ");
            sbr.Append("WHERE enterprise_id NOT IN (SELECT enterprise_id FROM external_system_ent)");
            using (var conn = new SqlConnection(connectionString))
            {
                conn.Open();
                using (var cmd = new SqlCommand(sbr.ToString(), conn))
                {
                    using (var drd = cmd.ExecuteReader())
                    {
                        while (drd.Read()) emptyExtSysEpList.Add(drd.GetString(0));
                    }
                }
            }
            emptyExtSysEpList.ForEach(ei => InsertExternalSystemEnt(
                new EnterprisePrefsDto { EnterpriseID = ei, ExternalID = defaultRhio }, "N", "N"));
        }

        #endregion

        #region PracticeMisc

        /// <summary>
        /// Same pattern as the enterprise query, but only for practices whose override_ent_EMPI_ind
        /// is not 'N'; a NULL there also fails the != test in SQL, so those rows are left out too.
        /// </summary>
        internal List<PracticeMiscDto> GetPracticeMiscDtoForRhio(int externalSystemId)
        {
            var sql = "SELECT practice_id, external_id FROM practice_misc WHERE external_id = @externalId AND override_ent_EMPI_ind !='N' ";
            using (var conn = new SqlConnection(connectionString))
            {
                var practiceMiscDtoList = new List<PracticeMiscDto>();
                conn.Open();
                using (var cmd = new SqlCommand(sql, conn))
                {
                    cmd.Parameters.AddWithValue("@externalId", externalSystemId.ToString());
                    using (var reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                            practiceMiscDtoList.Add(new PracticeMiscDto
                            {
                                PracticeID = reader["practice_id"].ToString(),
                                ExternalID = int.TryParse(reader["external_id"].ToString(), out int tempId) ? tempId : (int?)null
                            });
                    }
                }
                return practiceMiscDtoList;
            }
        }

        /// <summary>
        /// Same counting rule as ExternalSystemEntExistForRhio, keyed by practice_id; a null
        /// ExternalID always gives false.
        /// </summary>
        internal bool ExternalSystemPractExistForRhio(PracticeMiscDto pm)
        {
            var sql = "SELECT COUNT(*) FROM external_system_pract WHERE external_system_id = @externalSystemId AND practice_id = @practiceId";
            using (var conn = new SqlConnection(connectionString))
            {
                conn.Open();
                using (var cmd = new SqlCommand(sql, conn))
                {
                    cmd.Parameters.AddWithValue("@externalSystemId", (object)pm.ExternalID ?? DBNull.Value);
                    cmd.Parameters.AddWithValue("@practiceId", pm.PracticeID ?? string.Empty);
                    var recordCount = cmd.ExecuteScalar();
                    int count;
                    return int.TryParse(recordCount.ToString(), out count) && count > 0;
                }
            }

        }
        /// <summary>
        /// Inserts a practice link with fixed values: content generator, export preferred and
        /// import all 'Y', MPI and export 'N', users 0 and server timestamps; unlike the enterprise
        /// insert these flags cannot be overridden. A null DTO does nothing, and a failure rolls
        /// back through the scope.
        /// </summary>
        internal void InsertExternalSystemPract(PracticeMiscDto ep)
        {
            if (null == ep) return;
            var sbr = new StringBuilder("INSERT external_system_pract (practice_id, external_system_id, default_content_generator, mpi_preferred_ind, ");
            sbr.Append("mpi_ind, export_preferred_ind, export_ind, import_ind, created_by, modified_by, create_timestamp, modify_timestamp) ");
            sbr.Append("VALUES (@practiceId, @externalSystemId, 'Y', 'N', 'N', 'Y', 'N', 'Y', 0, 0, GETDATE(), GETDATE())");
            using (var trnx = new TransactionScope())
            {
                using (var conn = new SqlConnection(connectionString))
                {
                    conn.Open();
                    using (var cmd = new SqlCommand(sbr.ToString(), conn))
                    {
                        cmd.Parameters.AddWithValue("@practiceId", ep.PracticeID ?? string.Empty);
                        cmd.Parameters.AddWithValue("@externalSystemId", (object)ep.ExternalID ?? DBNull.Value);
                        cmd.ExecuteNonQuery();
                    }
                }
                trnx.Complete();
            }
        }
        /// <summary>
        /// Same check-then-update as UpdateExternalSystemEnt, for external_system_pract: no row, or
        /// all three flags already 'Y' in any case, means no write.
        /// </summary>
        internal void UpdateExternalSystemPract(PracticeMiscDto ep)
        {
            if (null == ep) return;
            var ds = new DataSet();

            var sbr = new StringBuilder("SELECT TOP 1 * FROM external_system_pract ");
            sbr.Append("WHERE external_system_id = @externalSystemId AND practice_id = @practiceId");
            using (var conn = new SqlConnection(connectionString))
            {
                conn.Open();
                using (var sda = new SqlDataAdapter(sbr.ToString(), conn))
                {
                    sda.SelectCommand.Parameters.AddWithValue("@externalSystemId", (object)ep.ExternalID ?? DBNull.Value);
                    sda.SelectCommand.Parameters.AddWithValue("@practiceId", ep.PracticeID ?? string.Empty);
                    sda.Fill(ds);
                }
            }
            if (ds.Tables.Count == 0 || ds.Tables[0].Rows.Count == 0) return;

            var esprac = new ExternalSystemPractBo(ds.Tables[0].Rows[0]);
            if (esprac.DefaultContentGenerator.Equals("Y", StringComparison.InvariantCultureIgnoreCase) &&
                esprac.ExportPreferredInd.Equals("Y", StringComparison.InvariantCultureIgnoreCase) &&
                esprac.ImportInd.Equals("Y", StringComparison.InvariantCultureIgnoreCase))
                return;

            sbr = new StringBuilder("UPDATE external_system_pract ");
            sbr.Append("SET default_content_generator = 'Y', ");
            sbr.Append("export_preferred_ind = 'Y', import_ind = 'Y' ");
            sbr.Append("WHERE external_system_id = @externalSystemId AND practice_id = @practiceId");
            using (var trnx = new TransactionScope())
            {
                using (var conn = new SqlConnection(connectionString))
                {
                    conn.Open();
                    using (var cmd = new SqlCommand(sbr.ToString(), conn))
                    {
                        cmd.Parameters.AddWithValue("@externalSystemId", (object)esprac.ExternalSystemID ?? DBNull.Value);
                        cmd.Parameters.AddWithValue("@practiceId", (object)esprac.PracticeID ?? string.Empty);
                        cmd.ExecuteNonQuery();
                    }
                }
                trnx.Complete();
            }
        }

        #endregion

        #region Recipients

        /// <summary>
        /// Drops tmp_recipients_upgrade if a user table of that name exists in dbo, then recreates
        /// it empty, so rows left from an earlier run are discarded. Each row maps an existing
        /// hie_recipient id to a fresh id for one external system.
        /// </summary>
        internal void CreateTempRecipientsUpgradeTable()
        {
            var sbr = new StringBuilder();
            sbr.Append("IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[tmp_recipients_upgrade]') AND type in (N'U')) ");
            sbr.Append("DROP TABLE tmp_recipients_upgrade; ");
            sbr.Append("CREATE TABLE tmp_recipients_upgrade "); 
            sbr.Append("( ");
            sbr.Append("old_email_id uniqueidentifier NOT NULL, ");
            sbr.Append("new_email_id uniqueidentifier NOT NULL, ");
            sbr.Append("external_system_id int ");
            sbr.Append("); ");
            ExecuteNonQuery(sbr.ToString());
        }

        /// <summary>
        /// Adds one mapping row per hie_recipient whose external_system_id is NULL or compares
        /// equal to '', giving each a new NEWID() and tagging it with externalSystemId. Calling it
        /// for two systems before the deletes maps the same recipient twice: recipient A with
        /// systems 5 and 7 gives (A, N1, 5) and (A, N2, 7), so each system later gets its own copy.
        /// </summary>
        internal void InsertTempRecipientsUpgrade(int? externalSystemId)
        {
            var sbr = new StringBuilder();
            sbr.Append("INSERT INTO tmp_recipients_upgrade ");
            sbr.Append("(old_email_id, new_email_id, external_system_id) ");
            sbr.Append("SELECT id, NEWID(), @externalSystemId FROM hie_recipient ");
            sbr.Append("WHERE ISNULL(hie_recipient.external_system_id, '') = '' ");
            ExecuteNonQuery(sbr.ToString(), new SqlParameter("@externalSystemId", (object)externalSystemId ?? DBNull.Value));
        }


        /// <summary>
        /// True when the mapping has any row for this external system; a null id equals nothing in
        /// SQL, so it gives false. The null check guards the ToString call.
        /// </summary>
        internal bool RecordExistInTemmpRecipientsUpgrade(int? externalSystemId)
        {
            var sbr = new StringBuilder();
            sbr.Append("SELECT COUNT(*) FROM tmp_recipients_upgrade WHERE external_system_id = @externalSystemId ");
            using (var conn = new SqlConnection(connectionString))
            {
                conn.Open();
                using (var cmd = new SqlCommand(sbr.ToString(), conn))
                {
                    cmd.Parameters.AddWithValue("@externalSystemId", (object)externalSystemId ?? DBNull.Value);
                    var recordCount = cmd.ExecuteScalar();
                    int count;
                    return null != recordCount && (int.TryParse(recordCount.ToString(), out count) && count > 0);
                }
            }
        }

        /// <summary>
        /// Copies each mapped recipient under its new id, keeping email, users and recipient type
        /// and setting external_system_id. Only mapping rows for this system are joined, so in the
        /// example above a call for 5 inserts N1 and not N2. A null id matches no mapping row, so
        /// nothing is copied.
        /// </summary>
        internal void InsertHieRecipient(int? externalSystemId)
        {
            var sbr = new StringBuilder();
            sbr.Append("INSERT INTO hie_recipient ");
            sbr.Append("(id, email, created_by, modified_by, recipient_type, external_system_id) ");
            sbr.Append("SELECT trcu.new_email_id, email, created_by, modified_by, recipient_type, @externalSystemId ");
            sbr.Append("FROM hie_recipient hiercp ");
            sbr.Append("JOIN tmp_recipients_upgrade trcu ON hiercp.id = trcu.old_email_id ");
            sbr.Append("AND trcu.external_system_id = @externalSystemId");
            ExecuteNonQuery(sbr.ToString(), new SqlParameter("@externalSystemId", (object)externalSystemId ?? DBNull.Value));
        }

        /// <summary>
        /// Duplicates every inbound referral row that points at a mapped old recipient, giving the
        /// copy a new uniq_id and the new recipient id while carrying over enterprise, practice,
        /// provider and delete flag. It has to run while the old rows still exist, before
        /// DeleteInboundReferralRecipient.
        /// </summary>
        internal void InsertInboundReferralRecipient(int? externalSystemId)
        {
            var sbr = new StringBuilder();
            sbr.Append("INSERT INTO inbound_referral_rcpt ");
            sbr.Append("(uniq_id, enterprise_id, practice_id, email_id, delete_ind, created_by, modified_by, provider_id) ");
            sbr.Append("SELECT NEWID(), enterprise_id, practice_id, trcu.new_email_id, delete_ind, created_by, modified_by, provider_id ");
            sbr.Append("FROM inbound_referral_rcpt inbndrcp ");
            sbr.Append("JOIN tmp_recipients_upgrade trcu ON inbndrcp.email_id = trcu.old_email_id ");
            sbr.Append("AND trcu.external_system_id = @externalSystemId");
            ExecuteNonQuery(sbr.ToString(), new SqlParameter("@externalSystemId", (object)externalSystemId ?? DBNull.Value));
        }

        /// <summary>
        /// Same copy step for outbound referral rows, carrying external_practice_id in place of
        /// enterprise_id.
        /// </summary>
        internal void InsertOutboundReferralRecipient(int? externalSystemId)
        {
            var sbr = new StringBuilder();
            sbr.Append("INSERT INTO outbound_referral_rcpt ");
            sbr.Append("(uniq_id, practice_id, external_practice_id, email_id, delete_ind, created_by, modified_by, provider_id) ");
            sbr.Append("SELECT NEWID(), practice_id, external_practice_id, trcu.new_email_id, delete_ind, created_by, modified_by, provider_id ");
            sbr.Append("FROM outbound_referral_rcpt outbndrcp ");
            sbr.Append("JOIN tmp_recipients_upgrade trcu ON outbndrcp.email_id = trcu.old_email_id ");
            sbr.Append("AND trcu.external_system_id = @externalSystemId");
            ExecuteNonQuery(sbr.ToString(), new SqlParameter("@externalSystemId", (object)externalSystemId ?? DBNull.Value));
        }

        /// <summary>
        /// Removes every original recipient listed in the mapping for all external systems at once,
        /// since no external_system_id filter is applied; the copies survive because their ids are
        /// new_email_id values. Run it only after all per-system copies, or recipients not yet
        /// copied are lost.
        /// </summary>
        internal void DeleteHieRecipient()
        {
            var sbr = new StringBuilder();
            sbr.Append("DELETE hiercpt FROM hie_recipient hiercpt ");
            sbr.Append("JOIN tmp_recipients_upgrade trcu ON hiercpt.id = trcu.old_email_id ");
            ExecuteNonQuery(sbr.ToString());
        }

        /// <summary>
        /// Deletes the original inbound referral rows now replaced by copies that point at new ids;
        /// like the recipient delete, it ignores external_system_id.
        /// </summary>
        internal void DeleteInboundReferralRecipient()
        {
            var sbr = new StringBuilder();
            sbr.Append("DELETE inbndrcp FROM inbound_referral_rcpt inbndrcp ");
            sbr.Append("JOIN tmp_recipients_upgrade trcu ON inbndrcp.email_id = trcu.old_email_id ");
            ExecuteNonQuery(sbr.ToString());
        }

        /// <summary>
        /// Same delete for outbound referral rows that still point at old recipient ids.
        /// </summary>
        internal void DeleteOutboundReferralRecipient()
        {
            var sbr = new StringBuilder();
            sbr.Append("DELETE outbndrcp FROM outbound_referral_rcpt outbndrcp ");
            sbr.Append("JOIN tmp_recipients_upgrade trcu ON outbndrcp.email_id = trcu.old_email_id ");
            ExecuteNonQuery(sbr.ToString());
        }

        /// <summary>
        /// Unlike the create step, this has no existence check, so it throws if the table is
        /// absent.
        /// </summary>
        internal void DropTempRecipientsUpgrade()
        {
            var sbr = new StringBuilder();
            sbr.Append("DROP TABLE tmp_recipients_upgrade");
            ExecuteNonQuery(sbr.ToString());
        }
        #endregion


        /// <summary>
        /// Runs one statement on its own connection and returns the affected row count, which the
        /// callers here discard. With params, parameters is an empty array when none are passed and
        /// null only if a caller passes null explicitly.
        /// </summary>
        private int ExecuteNonQuery(string sql, params SqlParameter[] parameters)
        {
            using (var conn = new SqlConnection(connectionString))
            {
                conn.Open();
                using (var cmd = new SqlCommand(sql, conn))
                {
                    if (parameters != null) cmd.Parameters.AddRange(parameters);
                    return cmd.ExecuteNonQuery();
                }
            }  
        }
    }
}
