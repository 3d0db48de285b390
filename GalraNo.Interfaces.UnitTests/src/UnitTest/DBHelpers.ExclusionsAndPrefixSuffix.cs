/*
 * Seeds, reads back and removes fixture rows directly in the application database, so the unit
 * tests can set up and check what the interface code writes. The rows cover exclusion codes,
 * person races, relationships and employers, name prefix and suffix master list items with their
 * interface cross-reference rows, HIE documents and consents, view history and providers. Most
 * methods open their own client from CreateDBHelpersDatabaseClient in a using block, run one
 * parameterized statement and dispose the client, so calls share no connection or state and each
 * change stands on its own. Seeding methods and their remove counterparts filter on the same
 * columns, so a test can undo what it added. Several statements fix practice "0001" or
 * external_system_id "2210", so they only see or touch rows carrying those values.
 */
using GalraNo.Core;
using GalraNo.EMR.Lab.Common;
using GalraNo.Data;
using GalraNo.Hie.Gateway.Contracts.Messages;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using RosettaMgr;
using RosettaMgr.DTL;
using RosettaMgr.Service;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GalraNo.Interfaces.MRI;
using System.Text;

namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        /// <summary>
        /// Deletes every row in the given table whose practice_id is the fixed "0001" and whose
        /// code matches, whatever its code_type or enterprise_id. tableName is formatted straight
        /// into the SQL text, so it must be a plain table name; the values go in as parameters.
        /// </summary>
        public static void DeleteExclusionRecord(string tableName, string code)
        {
            List<SmartParam> paramlist = new List<SmartParam>()
            {
                new SmartParam("@practice_id", "0001"),
                new SmartParam("@code", code)
            };
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(string.Format("delete from {0} where practice_id=@practice_id and code=@code", tableName), paramlist.ToArray());
            }
        }

        /// <summary>
        /// Same delete as the two-argument overload, but also scoped by the caller's enterprise and
        /// practice, so rows with that code under other enterprises or practices are kept.
        /// </summary>
        public static void DeleteExclusionRecord(string tableName, string code, string enterpriseId, string practiceId)
        {
            List<SmartParam> paramlist = new List<SmartParam>()
            {
                new SmartParam("@enterprise_id", enterpriseId),
                new SmartParam("@practice_id", practiceId),
                new SmartParam("@code", code)
            };
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(string.Format("delete from {0} where enterprise_id = @enterprise_id AND practice_id=@practice_id AND code=@code", tableName), paramlist.ToArray());
            }
        }


        /// <summary>
        /// Inserts one exclusion row for enterprise "00001" and practice "0001" into the named
        /// table, unless a row with the same code and code_type already exists there. The row is
        /// built in a plain DataTable, then merged into a SmartDataTable that carries the target
        /// table's schema. Update then writes it, so only columns that exist in the target table
        /// are sent.
        /// </summary>
        public static void AddExclusionRecord(string tableName, string code, string codeType)
        {
            SmartDataTable dt;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The condition 1=2 is never true, so this loads the table's columns with no rows.
                // The client used here is disposed as soon as the block ends, which is why a new
                // one is attached before Update below.
                dt = new SmartDataTable(string.Format("SELECT * FROM {0} WHERE 1=2", tableName), dbClient, new SmartParam[] { });
            }

            // This local schema lists the columns the new row sets. Any column the target table
            // lacks is dropped by MissingSchemaAction.Ignore during the merge instead of raising
            // an error.
            DataTable t = new DataTable();
            t.Columns.Add("uniq_id", typeof(Guid));
            t.Columns.Add("enterprise_id", typeof(string));
            t.Columns.Add("practice_id", typeof(string));
            t.Columns.Add("code", typeof(string));
            t.Columns.Add("code_type", typeof(string));
            t.Columns.Add("external_system_id", typeof(int));
            t.Columns.Add("created_by", typeof(int));
            t.Columns.Add("modified_by", typeof(int));
            t.Columns.Add("create_timestamp", typeof(DateTime));
            t.Columns.Add("modify_timestamp", typeof(DateTime));
            // A row added to a table that never had AcceptChanges called stays in the Added state.
            // Merge carries that state across, so Update issues an INSERT for it.
            DataRow r = t.NewRow();
            r["uniq_id"] = Guid.NewGuid();
            r["enterprise_id"] = "00001";
            r["practice_id"] = "0001";
            r["code"] = code;
            r["code_type"] = codeType;
            r["external_system_id"] = "2210";//this is the internal external_system_id
            r["created_by"] = 0;
            r["modified_by"] = 0;
            r["create_timestamp"] = DateTime.Now;
            r["modify_timestamp"] = DateTime.Now;
            t.Rows.Add(r);
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The check returns a row count, so any existing match skips the insert. Calling
                // this twice with the same code and code type therefore adds only one row. The
                // check opens its own client, separate from dbClient.
                if (VerifyExclusionCodesExists(tableName, code, codeType) == 0)
                {
                    // With preserveChanges false the incoming values win. dt holds no rows, so the
                    // merged row simply arrives as a new Added row.
                    dt.Merge(t, false, MissingSchemaAction.Ignore);
                    // dt was loaded through a client that is already disposed, so Update needs the
                    // live client opened in this block.
                    dt.DatabaseClient = dbClient;
                    dt.Update();
                }
            }
        }
        /// <summary>
        /// Same insert as the three-argument overload, but with the caller's enterprise and
        /// practice on the new row. The existence check still matches only code and code_type, so
        /// an existing row with that pair under another enterprise or practice also prevents the
        /// insert.
        /// </summary>
        public static void AddExclusionRecord(string tableName, string code, string codeType, string enterpriseId, string practiceId)
        {
            SmartDataTable dt;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dt = new SmartDataTable(string.Format("SELECT * FROM {0} WHERE 1=2", tableName), dbClient, new SmartParam[] { });
            }

            DataTable t = new DataTable();
            t.Columns.Add("uniq_id", typeof(Guid));
            t.Columns.Add("enterprise_id", typeof(string));
            t.Columns.Add("practice_id", typeof(string));
            t.Columns.Add("code", typeof(string));
            t.Columns.Add("code_type", typeof(string));
            t.Columns.Add("external_system_id", typeof(int));
            t.Columns.Add("created_by", typeof(int));
            t.Columns.Add("modified_by", typeof(int));
            t.Columns.Add("create_timestamp", typeof(DateTime));
            t.Columns.Add("modify_timestamp", typeof(DateTime));
            DataRow r = t.NewRow();
            r["uniq_id"] = Guid.NewGuid();
            r["enterprise_id"] = enterpriseId;
            r["practice_id"] = practiceId;
            r["code"] = code;
            r["code_type"] = codeType;
            r["external_system_id"] = "2210";//this is the internal external_system_id
            r["created_by"] = 0;
            r["modified_by"] = 0;
            r["create_timestamp"] = DateTime.Now;
            r["modify_timestamp"] = DateTime.Now;
            t.Rows.Add(r);
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                if (VerifyExclusionCodesExists(tableName, code, codeType) == 0)
                {
                    dt.Merge(t, false, MissingSchemaAction.Ignore);
                    dt.DatabaseClient = dbClient;
                    dt.Update();
                }
            }
        }
        /// <summary>
        /// Adds one race row for the person through the PersonRaceCollection objects rather than
        /// raw SQL, and commits it with a client created from agentInfo instead of the helper
        /// client. Returns the race item id that was set on the row.
        /// </summary>
        public static Guid AddPersonRace(AgentInfo agentInfo, Person person, string raceDesc, int seqNbr)
        {
            Guid raceItemId;
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                PersonRaceCollection races = new PersonRaceCollection(agentInfo);
                PersonRace race = races.New();
                race.PersonId = person.PersonID;                //set the PersonId
                race.Race = raceDesc;                           //set the race
                race.RaceOrder = seqNbr;                        //set the race order
                // The item id comes from GetMstrListsID with the list type "race" and the same
                // description stored in Race.
                raceItemId = GetMstrListsID("race", raceDesc);
                race.RaceItemId = raceItemId;                   //set the race item id for the given race
                races.AddToCollection(race);                    //add to the race to the collection
                // Commit has to run before the using block ends, because dbClient is disposed
                // there.
                races.Commit(dbClient);                         //commit the changes to the collection into a collection
            }

            return raceItemId;
        }
        /// <summary>
        /// Returns how many rows in tableName have this code and code_type. Select 1 yields one row
        /// per match, so the result is a count rather than a flag, and callers compare it with
        /// zero.
        /// </summary>
        private static int VerifyExclusionCodesExists(string tableName, string code, string codeType)
        {
            string sSql = string.Format("Select 1 from {0} where code=@code and code_type=@codeType", tableName);
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The SmartDataTable is built and counted while dbClient is still open inside the
                // using block.
                return new SmartDataTable(sSql, dbClient, new SmartParam("@code", code), new SmartParam("@codeType", codeType)).Count;
            }
        }

        /// <summary>
        /// Returns the status_id of the diagnosis_status_mstr row whose description equals status.
        /// The Guid.Empty start value is always overwritten by what GetSysGuid returns.
        /// </summary>
        internal static Guid GetDiangnosisStatusGuid(string status)
        {
            System.Guid diagnosisStatusId = System.Guid.Empty;
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                diagnosisStatusId = dbClient.ExecuteSmartValue("SELECT status_id FROM diagnosis_status_mstr WHERE description = @description",
                    new SmartParam("@description", status)).GetSysGuid();
            }
            return diagnosisStatusId;
        }

        /// <summary>
        /// deletes service item record with specified eff/exp dates
        /// if eff date isn't passed, uses today's date
        /// if exp date isn't passed, uses a default
        /// </summary>
        /// <param name="serviceItemLibId"></param>
        /// <param name="serviceItemId"></param>
        /// <param name="effDate"></param>
        /// <param name="expDate"></param>
        internal static void RemoveServiceItemMstrEntry(System.Guid serviceItemLibId, string serviceItemId, string effDate, string expDate)
        {
            // Both dates are bound as eight-character yyyyMMdd strings. The delete matches all
            // four columns by equality, so each date must equal the stored value exactly.
            DateTime today = DateTime.Today;

            if (string.IsNullOrWhiteSpace(effDate))
            {
                effDate = today.ToString("yyyyMMdd");
            }
            if (string.IsNullOrWhiteSpace(expDate))
            {
                // The default expiry is year 2099 followed by today's month and day. With no
                // expDate, only rows whose exp_date is 2099 plus the month and day of the run are
                // deleted.
                expDate = "2099" + today.ToString("MMdd");
            }

            string sqlStatement = "DELETE FROM service_item_mstr WHERE service_item_lib_id = @ServiceItemLibID "
                + "AND service_item_id = @ServiceItemID AND eff_date = @EffDate AND exp_date = @ExpDate";

            List<SmartParam> paramlist = new List<SmartParam>()
            {
                new SmartParam("@ServiceItemLibID", serviceItemLibId),
                new SmartParam("@ServiceItemID", serviceItemId),
                new SmartParam("@EffDate", effDate),
                new SmartParam("@ExpDate", expDate),
            };
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(sqlStatement, paramlist.ToArray());
            }

        }

        /// <summary>
        /// Deletes only the person row for this id; rows in other tables that refer to the person
        /// are not part of this statement.
        /// </summary>
        internal static void RemovePerson(Guid personID)
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("DELETE FROM person WHERE person_id = @personID",
                new SmartParam("@personID", personID));
            }
        }

        /// <summary>
        /// Returns the number of bbp_package_job rows whose package_id matches.
        /// </summary>
        internal static int GetBBPJobCount(String PackageID)
        {
            int _rowCount = 0;
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                _rowCount = dbClient.ExecuteSmartValue("select count(*) from bbp_package_job where package_id=@PackageID ",
                    new SmartParam("@PackageID", PackageID)).GetInt32Safe();
            }
            return _rowCount;
        }

        /// <summary>
        /// Counts view_history rows, choosing the query from the filters given. With no encounter
        /// id and no category list, it counts by cat_id and person. With an encounter id and no
        /// list, it also filters by enc_id. With a non-empty list and an encounter id, it counts by
        /// enc_id and person with cat_id in the list, and catId is ignored. A non-empty list with
        /// no encounter id runs no query and returns 0.
        /// </summary>
        internal static int GetCategoryCountfromViewHistory(string encId, string catId, string personId, List<Guid> categories = null)
        {
            int _rowCount = 0;
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                // A null or empty encId counts as no encounter, and a null or empty list counts as
                // no categories.
                if (string.IsNullOrEmpty(encId) && (categories == null || categories.Count == 0))
                {
                    _rowCount = dbClient.ExecuteSmartValue("select count(*) from view_history where cat_id=@catId and person_id=@personId ",
                    new SmartParam("@catId", catId), new SmartParam("@personId", personId)).GetInt32Safe();
                }
                else if (categories == null || categories.Count == 0)
                {
                    if (!string.IsNullOrEmpty(encId))
                    {
                        _rowCount = dbClient.ExecuteSmartValue("select count(*) from view_history where enc_id=@encId and cat_id=@catId and person_id=@personId ",
                            new SmartParam("@encId", encId), new SmartParam("@catId", catId), new SmartParam("@personId", personId)).GetInt32Safe();
                    }
                }
                // This check stands alone rather than as another else branch. The two branches
                // above both need an empty list, so at most one query runs per call.
                if (categories != null && categories.Count > 0 && !string.IsNullOrEmpty(encId))
                {
                    // Example: a list holding two GUIDs g1 and g2 makes the filter cat_id IN
                    // ('g1', 'g2'). The GUIDs are written into the SQL text, while encId and
                    // personId stay parameters.
                    _rowCount = dbClient.ExecuteSmartValue(string.Format("select count(*) from view_history where enc_id = @encId and person_id = @personId and cat_id IN ({0})",
                        BuildSqlWhereClause(categories)), new SmartParam("@encId", encId), new SmartParam("@personId", personId)).GetInt32Safe();
                }
            }
            return _rowCount;
        }

        /// <summary>
        /// Builds the body of a SQL IN list. Each GUID appears in its default hyphenated text form,
        /// in single quotes, separated by ", ". An empty list gives an empty string, which the
        /// caller avoids by requiring at least one category.
        /// </summary>
        private static string BuildSqlWhereClause(List<Guid> categories)
        {
            StringBuilder builder = new StringBuilder();

            for (int i = 0; i < categories.Count; i++)
            {
                // Only the last index gets no trailing separator, so three GUIDs a, b, c give 'a',
                // 'b', 'c'.
                if (categories.Count - 1 == i)
                {
                    builder.AppendFormat("'{0}'", categories[i]);
                }
                else
                {
                    builder.AppendFormat("'{0}', ", categories[i]);
                }

            }

            return builder.ToString();
        }

        /// <summary>
        /// Returns how many person_payers_rel_exclud rows exist for the person. This count is read
        /// with GetInt32, while the other counters here use GetInt32Safe.
        /// </summary>
        internal static int GetPersonPayerRelExcludCount(string personID)
        {
            int rowCount;
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                rowCount = dbClient.ExecuteSmartValue("SELECT count(*) FROM person_payers_rel_exclud WHERE person_id = @person_id ",
                new SmartParam("@person_id", personID)).GetInt32();
            }
            return rowCount;
        }

        /// <summary>
        /// Reads active_ind from person_payer for the person; the empty-string start value is
        /// replaced by the result of GetString.
        /// </summary>
        internal static string GetPersonPayerActiveInd(string personID)
        {
            string activeInd = "";
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                activeInd = dbClient.ExecuteSmartValue("SELECT active_ind FROM person_payer WHERE person_id = @person_id ",
                new SmartParam("@person_id", personID)).GetString();
            }
            return activeInd;
        }

        /// <summary>
        /// Inserts a person_relationship row that links the patient to the related person with the
        /// given code. The row has delete_ind "N" and the agent's user id as creator and modifier.
        /// It is inserted only if no row yet has this relation code and related person.
        /// </summary>
        public static void addPersonRelationship(AgentInfo agentInfo, Guid patientId, Guid relationPersonId, string relationCode)
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                // The check ignores person_id and delete_ind. An existing row for another patient,
                // or one already marked deleted, with the same related person and code still skips
                // the insert.
                int count = dbClient.ExecuteSmartValue("select count(*) from person_relationship where relation_code=@relationCode and related_person_id =@relatedPersonID ",
                new SmartParam("@relatedPersonID", relationPersonId), new SmartParam("@relationCode", relationCode)).GetInt32Safe();
                if (count == 0)
                {//insert for the first time
                    dbClient.ExecuteNonQuery("insert into person_relationship (person_id, related_person_id, relation_code, delete_ind, created_by, modified_by) values(@personID, @relatedPersonID, @relationCode, @deleteInd, @createdBy, @modifiedBy)",
                    new SmartParam("@personID", patientId), new SmartParam("@relatedPersonID", relationPersonId), new SmartParam("@relationCode", relationCode), new SmartParam("@deleteInd", "N"), new SmartParam("@createdBy", agentInfo.UserID), new SmartParam("@modifiedBy", agentInfo.UserID));
                }
            }
        }
        /// <summary>
        /// Removes every hie_document row for this person and provider pair, using the same filter
        /// that GethieDocumentCount counts with.
        /// </summary>
        internal static void DeleteHieDocument(string PersonId, string ProviderId)
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("DELETE FROM hie_document WHERE person_id = @personID and provider_id=@providerID",
                new SmartParam("@personID", PersonId), new SmartParam("@providerID", ProviderId));
            }
        }
        /// <summary>
        /// Number of hie_document rows for the person and provider; it reads 0 after
        /// DeleteHieDocument with the same pair.
        /// </summary>
        internal static int GethieDocumentCount(string PersonId, string ProviderId)
        {
            int rowCount = 0;
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                rowCount = dbClient.ExecuteSmartValue("select count(*) from hie_document WHERE person_id = @personID and provider_id=@providerID",
                new SmartParam("@personID", PersonId), new SmartParam("@providerID", ProviderId)).GetInt32Safe();
            }
            return rowCount;
        }
        /// <summary>
        /// Returns one column of the person and provider's hie_document row as a string. ColumnName
        /// is concatenated into the select list, so it must be a valid column or expression of
        /// hie_document; the keys go in as parameters.
        /// </summary>
        internal static string GethieDocumentColumn(string PersonId, string ProviderID, string ColumnName)
        {
            string status = "";
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                status = dbClient.ExecuteSmartValue("select " + ColumnName + " from hie_document WHERE person_id = @personID and provider_id=@providerID",
                new SmartParam("@personID", PersonId), new SmartParam("@providerID", ProviderID)).GetString();
            }
            return status;
        }
        /// <summary>
        /// Same pattern as GethieDocumentColumn, against view_history keyed by person and cat_id;
        /// ColumnName goes into the SQL text as written.
        /// </summary>
        internal static string GetViewHistoryColumn(string PersonId, string CatID, string ColumnName)
        {
            string status = "";
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                status = dbClient.ExecuteSmartValue("select " + ColumnName + " from view_history WHERE person_id = @personID and cat_id=@CatID",
                new SmartParam("@personID", PersonId), new SmartParam("@CatID", CatID)).GetString();
            }
            return status;
        }
        /// <summary>
        /// Fixed-column form of GethieDocumentColumn that always reads description.
        /// </summary>
        internal static string GethieDocumentDesc(string PersonId, string ProviderID)
        {
            string description = "";
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                description = dbClient.ExecuteSmartValue("select description from hie_document WHERE person_id = @personID and provider_id=@providerID",
                new SmartParam("@personID", PersonId), new SmartParam("@providerID", ProviderID)).GetString();
            }
            return description;
        }

        /// <summary>
        /// True when at least one user_todo_list row has the fixed subject 'Unit Test
        /// EHR_Task_NoPID' and task_assgn 'G'.
        /// </summary>
        public static bool IsGroupTasked()
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                int _rowCount = dbClient.ExecuteSmartValue("select count(*) from user_todo_list where task_subj ='Unit Test EHR_Task_NoPID' and task_assgn ='G' ").GetInt32Safe();
                return _rowCount > 0 ? true : false;
            }
        }

        /// <summary>
        /// Deletes all user_todo_list rows with the same subject and assignment that IsGroupTasked
        /// checks, so that check reads false afterwards until new rows appear.
        /// </summary>
        public static void RemoveGroupTasked()
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("delete from user_todo_list where task_subj ='Unit Test EHR_Task_NoPID'and task_assgn ='G' ");
            }
        }

        /// <summary>
        /// Inserts one person_employers row linking the person and the employer. The row has
        /// primary_ind 'Y', emp_status "4" and the agent's user id as creator and modifier. Unlike
        /// addPersonRelationship there is no existence check, so every call attempts a new insert.
        /// </summary>
        public static void addPersonEmployer(AgentInfo agentInfo, Guid personId, Guid employerId)
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("insert into person_employers (person_id, employer_id, primary_ind, created_by, modified_by, emp_status) values(@personID, @employerId, @primaryInd, @createdBy, @modifiedBy, @empstatus)",
                new SmartParam("@personID", personId), new SmartParam("@employerId", employerId), new SmartParam("@primaryInd", 'Y'), new SmartParam("@createdBy", agentInfo.UserID), new SmartParam("@modifiedBy", agentInfo.UserID), new SmartParam("@empstatus", "4"));
            }
        }

        public static SmartDataTable getPatientPrivacyNotices(AgentInfo agentInfo, string firstName)
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                // The person filter is an IN subquery, so several persons sharing the name yield
                // several patient rows in the result.
                SmartDataTable sdt = new SmartDataTable("Select privacy_notice_code_id " +
                                                        ",privacy_notice_issued" +
                                                        ",privacy_notice_received" +
                                                        ",privacy_notice_notes " +
                                                        " from patient where person_id in (select person_id from person where last_name= @machineName and first_name=@firstName)", dbClient, new SmartParam("@firstName", firstName),
            new SmartParam("@machineName", Helpers.LastName));
                //fetching the privacy notice entries from patient table which is inserted during the processing of agent for the given person name
                return sdt;
            }
        }

        /// <summary>
        /// Looks up external_rec_id in intrf_mstr_lists for an internal record id under
        /// external_system_id "2210". That is the same system id addPrefixSuffix writes, so this
        /// reads back cross-reference rows of that system.
        /// </summary>
        public static string getPrivacyCode(AgentInfo agentInfo, string internalRecId)
        {
            //gets the external record id for the corresponding internal record id for the privacy codes
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                return dbClient.ExecuteSmartValue("select external_rec_id from intrf_mstr_lists where internal_rec_id=@internalRecId and external_system_id=@external_system_id",
                        new SmartParam("@external_system_id", "2210"),
                        new SmartParam("@internalRecId", internalRecId)).GetString();
            }
        }

        /// <summary>
        /// Adds a name_prefix item when mstrType is exactly "name_prefix", otherwise a name_suffix
        /// item, and returns the new item's GUID. Each branch writes two rows on one client. The
        /// first is the mstr_lists item keyed by that GUID. The second is an intrf_mstr_lists row
        /// mapping the GUID, as internal_rec_id, to itemDesc, as external_rec_id, under
        /// external_system_id "2210". Example: mstrType "name_title" still takes the suffix branch.
        /// </summary>
        public static Guid addPrefixSuffix(string mstrType, string itemDesc)
        {
            Guid mstrID = Guid.NewGuid();
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                // The string comparison is ordinal and case-sensitive, so "Name_Prefix" also falls
                // to the suffix branch.
                if (mstrType == "name_prefix")
                {
                    dbClient.ExecuteNonQuery("INSERT INTO mstr_lists(" +
                        "mstr_list_type,"
                    + "mstr_list_item_desc,"
                    + "list_order,"
                    + "cache_ind,"
                    + "external_id,"
                    + "delete_ind,"
                    + "created_by,"
                    + "modified_by,"
                    + "show_in_emr_ind,"
                    + "mstr_list_item_id,"
                    + "enterprise_id,"
                    + "practice_id,"
                    + "brilelix_ind)"
                    + "VALUES("
                    + "'name_prefix', "
                    + "@desc, "
                    + "1, " //list_order
                    + "'Y', " //cache_ind
                    + "NULL, " //external_id
                    + "'N', " //delete_ind
                    + "0, " //created_by
                    + "0, " //modified_by
                    + "'Y', " //show_in_emr_ind
                    + "@guid, " //mstr_list_item_id. 
                    + "'00000', " //enterpriseid
                    + "'0000', " //practiceid
                    + "'N')", //brilelix_ind
                    new SmartParam("@guid", mstrID),
                    new SmartParam("@desc", itemDesc));

                    // This is the row that GetMstrListXrefInternalID and getPrivacyCode read:
                    // itemDesc with system "2210" maps back to mstrID, and mstrID maps to
                    // itemDesc.
                    dbClient.ExecuteNonQuery("INSERT INTO intrf_mstr_lists(" +
                    "uniq_id,"
                    + "internal_rec_id,"
                    + "code_type,"
                    + "external_rec_id,"
                    + "external_system_id,"
                    + "created_by,"
                    + "modified_by)"
                    + "VALUES("
                    + "@uniqueid, " //uniq_id,
                    + "@mstr_id, " //internal rec id
                    + "'name_prefix', "
                    + "@desc, " //external_rec_id
                    + "'2210', " //external_system_id
                    + "0, " //created_by
                    + "0)", //modified_by
                    new SmartParam("@uniqueid", Guid.NewGuid()),
                    new SmartParam("@mstr_id", mstrID),
                    new SmartParam("@desc", itemDesc));
                    return mstrID;
                }
                else
                {
                    // Suffix branch: the same two inserts, with the type literal name_suffix in
                    // both tables.
                    dbClient.ExecuteNonQuery("INSERT INTO mstr_lists(" +
                    "mstr_list_type,"
                    + "mstr_list_item_desc,"
                    + "list_order,"
                    + "cache_ind,"
                    + "external_id,"
                    + "delete_ind,"
                    + "created_by,"
                    + "modified_by,"
                    + "show_in_emr_ind,"
                    + "mstr_list_item_id,"
                    + "enterprise_id,"
                    + "practice_id,"
                    + "brilelix_ind)"
                    + "VALUES("
                    + "'name_suffix', "
                    + "@desc, "
                    + "1, " //list_order
                    + "'Y', " //cache_ind
                    + "NULL, " //external_id
                    + "'N', " //delete_ind
                    + "0, " //created_by
                    + "0, " //modified_by
                    + "'Y', " //show_in_emr_ind
                    + "@guid, " //mstr_list_item_id. 
                    + "'00000', " //enterpriseid
                    + "'0000', " //practiceid
                    + "'N')", //brilelix_ind
                    new SmartParam("@guid", mstrID),
                    new SmartParam("@desc", itemDesc));

                    dbClient.ExecuteNonQuery("INSERT INTO intrf_mstr_lists(" +
                    "uniq_id,"
                    + "internal_rec_id,"
                    + "code_type,"
                    + "external_rec_id,"
                    + "external_system_id,"
                    + "created_by,"
                    + "modified_by)"
                    + "VALUES("
                    + "@uniqueid, " //uniq_id
                    + "@mstr_id, " //internal rec id
                    + "'name_suffix', "
                    + "@desc, " //external_rec_id
                    + "'2210', " //external_system_id
                    + "0, " //created_by
                    + "0)", //modified_by
                    new SmartParam("@uniqueid", Guid.NewGuid()),
                    new SmartParam("@mstr_id", mstrID),
                    new SmartParam("@desc", itemDesc));
                    return mstrID;
                }
            }
        }

        /// <summary>
        /// Same as the two-argument overload, except the cross-reference row stores ExternalId
        /// rather than itemDesc as external_rec_id. The external code and the description can
        /// therefore differ; mstr_lists still gets itemDesc.
        /// </summary>
        public static Guid addPrefixSuffix(string mstrType, string itemDesc, string ExternalId)
        {
            Guid mstrID = Guid.NewGuid();
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                if (mstrType == "name_prefix")
                {
                    dbClient.ExecuteNonQuery("INSERT INTO mstr_lists(" +
                        "mstr_list_type,"
                    + "mstr_list_item_desc,"
                    + "list_order,"
                    + "cache_ind,"
                    + "external_id,"
                    + "delete_ind,"
                    + "created_by,"
                    + "modified_by,"
                    + "show_in_emr_ind,"
                    + "mstr_list_item_id,"
                    + "enterprise_id,"
                    + "practice_id,"
                    + "brilelix_ind)"
                    + "VALUES("
                    + "'name_prefix', "
                    + "@desc, "
                    + "1, " //list_order
                    + "'Y', " //cache_ind
                    + "NULL, " //external_id
                    + "'N', " //delete_ind
                    + "0, " //created_by
                    + "0, " //modified_by
                    + "'Y', " //show_in_emr_ind
                    + "@guid, " //mstr_list_item_id. 
                    + "'00000', " //enterpriseid
                    + "'0000', " //practiceid
                    + "'N')", //brilelix_ind
                    new SmartParam("@guid", mstrID),
                    new SmartParam("@desc", itemDesc));

                    // Only the @ExternalId value differs from the other overload's cross-reference
                    // insert. GetMstrListXrefInternalID with ExternalId and "2210" then finds this
                    // mstrID.
                    dbClient.ExecuteNonQuery("INSERT INTO intrf_mstr_lists(" +
                    "uniq_id,"
                    + "internal_rec_id,"
                    + "code_type,"
                    + "external_rec_id,"
                    + "external_system_id,"
                    + "created_by,"
                    + "modified_by)"
                    + "VALUES("
                    + "@uniqueid, " //uniq_id,
                    + "@mstr_id, " //internal rec id
                    + "'name_prefix', "
                    + "@ExternalId, " //external_rec_id
                    + "'2210', " //external_system_id
                    + "0, " //created_by
                    + "0)", //modified_by
                    new SmartParam("@uniqueid", Guid.NewGuid()),
                    new SmartParam("@mstr_id", mstrID),
                    new SmartParam("@ExternalId", ExternalId));
                    return mstrID;
                }
                else
                {
                    dbClient.ExecuteNonQuery("INSERT INTO mstr_lists(" +
                    "mstr_list_type,"
                    + "mstr_list_item_desc,"
                    + "list_order,"
                    + "cache_ind,"
                    + "external_id,"
                    + "delete_ind,"
                    + "created_by,"
                    + "modified_by,"
                    + "show_in_emr_ind,"
                    + "mstr_list_item_id,"
                    + "enterprise_id,"
                    + "practice_id,"
                    + "brilelix_ind)"
                    + "VALUES("
                    + "'name_suffix', "
                    + "@desc, "
                    + "1, " //list_order
                    + "'Y', " //cache_ind
                    + "NULL, " //external_id
                    + "'N', " //delete_ind
                    + "0, " //created_by
                    + "0, " //modified_by
                    + "'Y', " //show_in_emr_ind
                    + "@guid, " //mstr_list_item_id. 
                    + "'00000', " //enterpriseid
                    + "'0000', " //practiceid
                    + "'N')", //brilelix_ind
                    new SmartParam("@guid", mstrID),
                    new SmartParam("@desc", itemDesc));

                    dbClient.ExecuteNonQuery("INSERT INTO intrf_mstr_lists(" +
                    "uniq_id,"
                    + "internal_rec_id,"
                    + "code_type,"
                    + "external_rec_id,"
                    + "external_system_id,"
                    + "created_by,"
                    + "modified_by)"
                    + "VALUES("
                    + "@uniqueid, " //uniq_id
                    + "@mstr_id, " //internal rec id
                    + "'name_suffix', "
                    + "@ExternalId, " //external_rec_id
                    + "'2210', " //external_system_id
                    + "0, " //created_by
                    + "0)", //modified_by
                    new SmartParam("@uniqueid", Guid.NewGuid()),
                    new SmartParam("@mstr_id", mstrID),
                    new SmartParam("@ExternalId", ExternalId));
                    return mstrID;
                }
            }
        }

        /// <summary>
        /// Undoes addPrefixSuffix. It deletes the mstr_lists items of the type with this
        /// description, then the intrf_mstr_lists rows with this external id, code type and system
        /// id. Both deletes match by value, not by the GUID, so any other rows with the same values
        /// go too.
        /// </summary>
        public static void removePrefixSuffix(string mstrType, string itemDesc, string exteralId, string extenalSystemId)
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                // Any mstrType other than "name_prefix" deletes suffix items here.
                dbClient.ExecuteNonQuery(mstrType == "name_prefix" ? "delete from mstr_lists where mstr_list_item_desc = @desc and mstr_list_type = 'name_prefix'" :
                    "delete from mstr_lists where mstr_list_item_desc = @desc and mstr_list_type = 'name_suffix'",
                    new SmartParam("@desc", itemDesc));

                // Here mstrType is bound as given, so it must be exactly "name_prefix" or
                // "name_suffix" to match the code_type that addPrefixSuffix wrote. Rows added
                // there also need "2210" as extenalSystemId.
                dbClient.ExecuteNonQuery("delete from intrf_mstr_lists where external_rec_id = @exteralId and code_type = @type and external_system_id=@extenalSystemId",
                    new SmartParam("@exteralId", exteralId), new SmartParam("@type", mstrType), new SmartParam("@extenalSystemId", extenalSystemId));
            }
        }

        /// <summary>
        /// Reverse of getPrivacyCode: returns internal_rec_id for an external id and system. After
        /// addPrefixSuffix(type, desc), calling this with desc and "2210" yields the item's GUID.
        /// </summary>
        public static string GetMstrListXrefInternalID(string ExternalId, string ExternalSystem)
        {
            string internalrecid = "";
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                internalrecid = dbClient.ExecuteSmartValue("select internal_rec_id from intrf_mstr_lists where external_rec_id=@ExternalId and external_system_id=@ExternalSystem",
                    new SmartParam("@ExternalSystem", ExternalSystem), new SmartParam("@ExternalId", ExternalId)).GetString();
            }
            return internalrecid;
        }

        /// <summary>
        /// Counts patient_documents rows for the person and encounter whose file_format equals
        /// Type. The ExecuteScalar result is assigned straight to a decimal.
        /// </summary>
        public static decimal GetPatientDocumentCount(Guid personID, Guid encounterID, string Type)
        {
            decimal rowCount;
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                rowCount = dbClient.ExecuteScalar("select count(*) from patient_documents where person_id=@personID and file_format=@Type and enc_id=@encounterID",
                new SmartParam("@personID", personID), new SmartParam("@Type", Type), new SmartParam("@encounterID", encounterID));
            }
            return rowCount;
        }

        /// <summary>
        /// Deletes every hie_consent row for the person, whatever its rule or effect.
        /// </summary>
        public static void RemovePatientConsent(Guid personId)
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("Delete from hie_consent where person_id = @personid", new SmartParam("@personid", personId));
            }
        }

        /// <summary>
        /// Counts the person's hie_consent rows by loading their uniq_id values and taking the row
        /// count, instead of running count(*).
        /// </summary>
        public static int GetPatientConsentCount(Guid personId)
        {
            int rowCount;
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                SmartDataTable smartDataTable = new SmartDataTable("select uniq_id from hie_consent where person_id = @personId", dbClient, new SmartParam("@personId", personId));
                rowCount = smartDataTable.Count;
            }
            return rowCount;
        }

        /// <summary>
        /// Reads med_rec_nbr from the patient row for the person under the fixed practice "0001". A
        /// patient registered only under another practice is not found by this query.
        /// </summary>
        public static string GetPatientMedicalRecordNumberByPersonId(Guid personId)
        {
            string medicalRecordNumber;
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                medicalRecordNumber = dbClient.ExecuteSmartValue("SELECT med_rec_nbr FROM patient WHERE person_id = @personId and practice_id = @practiceId",
                        new SmartParam("@personId", personId),
                        new SmartParam("@practiceId", "0001")).GetString();
            }
            return medicalRecordNumber;
        }
        /// <summary>
        /// Reads effect_code of the hie_consent row with this uniq_id and rule_id; both ids are
        /// passed as strings.
        /// </summary>
        public static string GetConsentRuleEffect(string consentId, string ruleId)
        {
            string result;
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                result = dbClient.ExecuteSmartValue("select effect_code from hie_consent where uniq_id = @consentId and rule_id = @ruleId",
                        new SmartParam("@ruleId", ruleId),
                        new SmartParam("@consentId", consentId)).GetString();
            }
            return result;
        }
        /// <summary>
        /// Deletes one practice's hie_consent_policy rows whose external_system_id equals
        /// externalId; that parameter feeds the external_system_id column.
        /// </summary>
        internal static void RemoveHieConsentPolicy(string practiceId, string externalId)
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("DELETE from hie_consent_policy WHERE practice_id = @practiceId and external_system_id = @externalId",
                        new SmartParam("@practiceId", practiceId),
                        new SmartParam("@externalId", externalId));
            }
        }
        /// <summary>
        /// Same delete as the two-argument overload, but across all practices for that
        /// external_system_id.
        /// </summary>
        internal static void RemoveHieConsentPolicy(string externalId)
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("DELETE from hie_consent_policy WHERE external_system_id = @externalId",
                        new SmartParam("@externalId", externalId));
            }
        }
        /// <summary>
        /// Deletes the hie_consent_policy_detail rows of one rule by its integer rule_id. Policies
        /// are removed separately through RemoveHieConsentPolicy, so callers clear details and
        /// policies in their own calls.
        /// </summary>
        internal static void RemoveHieConsentPolicyDetails(int ruleid)
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("DELETE from hie_consent_policy_detail WHERE rule_id = @ruleid",
                        new SmartParam("@ruleid", ruleid));
            }
        }

        /// <summary>
        /// Soft-deletes the provider by setting delete_ind to 'Y'. The row stays, so
        /// getProviderActivateIndicator returns "Y" for it afterwards.
        /// </summary>
        public static void DeactivateProvider(Guid providerId)
        {
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("Update provider_mstr set delete_ind = 'Y' WHERE provider_id = @providerId",
                        new SmartParam("@providerId", providerId));
            }
        }

        /// <summary>
        /// Returns the provider's delete_ind value rather than an active flag: "Y" after
        /// DeactivateProvider, otherwise whatever the row holds.
        /// </summary>
        public static string getProviderActivateIndicator(Guid providerId)
        {
            string activateFlag;
            using (DatabaseClient dbClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                activateFlag = dbClient.ExecuteSmartValue("Select delete_ind from provider_mstr WHERE provider_id = @providerId",
                        new SmartParam("@providerId", providerId)).GetString();
            }
            return activateFlag;
        }
    }
}
