/*
 * Reads and sets each practice's share enrollment flag, which is the xchange_ind column of
 * practice_misc. Enroll writes 'Y' and UnEnroll writes 'N'. The readers count only an exact 'Y' as
 * enrolled, so lowercase or any other value counts as not enrolled. Every method opens and
 * disposes its own client, and DatabaseConnection must be set first.
 */
using GalraNo.Interfaces.Installation.Contracts.Database;
using System.Collections.Generic;
using GalraNo.Data;

namespace GalraNo.Interfaces.Installation.Database
{
    public class PracticeMiscRepository : RepositoryBase
    {
        private const string PracticesShareEnrollmentStatusSql = "SELECT practice_id, xchange_ind FROM practice_misc";
        private const string GetPracticeStatusSql = "SELECT xchange_ind FROM practice_misc WHERE practice_id = @practice_id";
        private const string EnrollPracticeSql = "UPDATE practice_misc SET xchange_ind = 'Y' WHERE practice_id = @practice_id";
        private const string UnenrollPracticeSql = "UPDATE practice_misc SET xchange_ind = 'N' WHERE practice_id = @practice_id";


        public void EnrollPractice(string practiceId)
        {
            using (var dbClient = GetDatabaseClient())
            {
                // A practice id with no row matches nothing, so nothing changes and no error is
                // raised here.
                dbClient.ExecuteNonQuery(EnrollPracticeSql, new SmartParam("@practice_id", practiceId), new SmartParam("@modifiedBy", 0));
            }
        }

        public void UnEnrollPractice(string practiceId)
        {
            using (var dbClient = GetDatabaseClient())
            {
                dbClient.ExecuteNonQuery(UnenrollPracticeSql, new SmartParam("@practice_id", practiceId), new SmartParam("@modifiedBy", 0));
            }
        }

        /// <summary>
        /// Returns false both for a practice id with no row and for a row whose flag is anything
        /// but 'Y'.
        /// </summary>
        public bool IsPracticeEnrolledInShare(string practiceId)
        {
            using (var dbClient = GetDatabaseClient())
            using (var dTable = new SmartDataTable(GetPracticeStatusSql, dbClient, new SmartParam("@practice_id", practiceId)))
            {
                if (dTable.Count > 0)
                {
                    return dTable[0]["xchange_ind"].ToString() == "Y";
                }
            }

            return false;
        }

        /// <summary>
        /// Maps each practice id to true when its flag is 'Y' and to false otherwise.
        /// Dictionary.Add throws ArgumentException if the query returns the same practice id twice.
        /// </summary>
        public Dictionary<string,bool> GetPracticesShareEnrolments()
        {
            Dictionary<string, bool> practiceShareEnrolments = new Dictionary<string, bool>();

            using (var dbClient = GetDatabaseClient())
            using (var dTable = new SmartDataTable(PracticesShareEnrollmentStatusSql, dbClient))
            {
                for (int i = 0; i < dTable.Count; i++)
                {
                    practiceShareEnrolments.Add(dTable[i]["practice_id"].ToString(),
                      dTable[i]["xchange_ind"].ToString() == "Y");
                }
            }

            return practiceShareEnrolments;
        }
    }
}
