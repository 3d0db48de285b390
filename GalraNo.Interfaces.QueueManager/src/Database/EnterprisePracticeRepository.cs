/*
 * Looks up the enterprise and practice pairs a user reaches through security-group membership.
 * GetEnterprisePracticesForUser builds the SQL and runs it through a database client for the
 * process instance, with the user id bound as a parameter. It then maps each row by column
 * position into an EnterprisePracticePair. Any exception is logged and turned into an empty list,
 * so a caller sees the same result for a failed lookup as for a user with no access.
 */
using GalraNo.Core.Logging;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Security;
using System;
using System.Collections.Generic;


namespace GalraNo.Interfaces.QueueManager.Database
{
    public class EnterprisePracticeRepository : IEnterprisePracticeRepository
    {
        public ICoreLogger logger;

        public EnterprisePracticeRepository(ICoreLogger logger)
        {
            if (logger == null) throw new ArgumentNullException("Logger");
            this.logger = logger;
        }

        public List<EnterprisePracticePair> GetEnterprisePracticesForUser(string userId)
        {
            logger.Trace("EnterprisePracticeRepository.GetEnterprisePracticesForUser called");
            try
            {
                // The query and the row mapping both run inside the try, so a failure in either is
                // caught below.
                return GetListFromTable(GetEnterprisePracticeTable(userId));
            }
            catch (Exception ex)
            {
                logger.Error("EnterprisePracticeRepository.GetEnterprisePracticesForUser threw exception: " + ex);
                // Failures are swallowed here; the exception text only reaches the error log.
                return new List<EnterprisePracticePair>();
            }
            finally
            {
                logger.Trace("EnterprisePracticeRepository.GetEnterprisePracticesForUser exited");
            }
        }

        private SmartDataTable GetEnterprisePracticeTable(string userId)
        {
            string sql = GetSQL();

            SmartDataTable table;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // The user id is bound as @userId rather than joined into the SQL text. The table
                // is constructed while the client is still inside the using block, and only the
                // returned table is used afterwards.
                table = new SmartDataTable(sql, client, Concurrency.NonTransactional, new SmartParam("@userId", userId));
            }
            return table;
        }

        private string GetSQL()
        {
            string sql = "SELECT DISTINCT c.enterprise_id, c.enterprise_name, d.practice_id, d.practice_name ";
            sql += "FROM security_groups s, enterprise c, practice d ";
            // The groups listed for the user in user_group_xref decide which security_groups rows
            // are joined. DISTINCT collapses a pair the user reaches through more than one group.
            sql += "WHERE group_id IN (SELECT group_id ";
            sql += "                    FROM user_group_xref x ";
            sql += "                    WHERE user_id = @userId ) ";
            sql += "AND s.enterprise_id = c.enterprise_id ";
            sql += "AND s.practice_id = d.practice_id ";
            // Pairs whose enterprise or practice is marked deleted are left out.
            sql += "AND c.delete_ind = 'N' AND d.delete_ind = 'N' ";
            // Results come back sorted by enterprise name, then practice name, and that order is
            // kept in the returned list.
            sql += "ORDER BY c.enterprise_name, d.practice_name ";

            return sql;
        }

        private List<EnterprisePracticePair> GetListFromTable(SmartDataTable table)
        {
            List<EnterprisePracticePair> pairs = new List<EnterprisePracticePair>();
            foreach (SmartRow row in table)
            {
                pairs.Add(CreatePairFromRow(row));
            }
            return pairs;
        }

        private EnterprisePracticePair CreatePairFromRow(SmartRow row)
        {
            // Positions 0 to 3 must follow the SELECT order: enterprise id, enterprise name,
            // practice id, practice name. Reordering the SELECT would swap these values.
            EnterprisePracticePair pair = new EnterprisePracticePair
            {
                EnterpriseId = row[0].GetString(),
                EnterpriseName = row[1].GetString(),
                PracticeId = row[2].GetString(),
                PracticeName = row[3].GetString()
            };
            return pair;
        }
    }
}
