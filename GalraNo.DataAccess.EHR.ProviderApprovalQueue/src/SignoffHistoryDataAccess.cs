/*
 * Reads and writes provider sign-off history in paq_signoff_history. GetItems builds up to three
 * SELECTs, one for documents, one for notes and one for the remaining item types, each from
 * BuildSelect, BuildFrom and BuildWhere, then joins them with UNION and runs them as a single
 * query. Each part gives its parameter names its own alias suffix, so the parameter blocks added
 * later must use the same aliases under the same conditions. AddHistoryRecord inserts one row per
 * sign-off action. The enterprise, practice and user fixed at construction filter every query and
 * fill the audit columns.
 */
namespace GalraNo.DataAccess.EHR.ProviderApprovalQueue
{
    using System;
    using System.Collections.Generic;
    using GalraNo.Data;
    using Contracts = GalraNo.EMR.Contracts;
    using GalraNo.Contract.EHR.ProviderApprovalQueue;
    using GalraNo.EMR.Cache;
    using GalraNo.EMR.Data;
    using GalraNo.Core;

    public class SignoffHistoryDataAccess : ISignoffHistoryDataAccess
    {
        /// <summary>
        /// Prefix of the reassignment description written by AddHistoryRecord; it is public, static
        /// and writable, so any change affects every instance.
        /// </summary>
        public static string ReassignedProviderDesc = "Reassigned to ";

        private string m_enterpriseId = string.Empty;
        private string m_practiceId = string.Empty;
        private string m_userId = string.Empty;

        /// <summary>
        /// Copies enterprise, practice and user from CurrentEnv once; later changes there are not
        /// seen by this instance.
        /// </summary>
        public SignoffHistoryDataAccess()
        {
            this.m_enterpriseId = CurrentEnv.enterprise_id;
            this.m_practiceId = CurrentEnv.practice_id;
            this.m_userId = CurrentEnv.user_id;
        }

        public SignoffHistoryDataAccess(string enterpriseId, string practiceId, string userId)
        {
            this.m_enterpriseId = enterpriseId;
            this.m_practiceId = practiceId;
            this.m_userId = userId;
        }

        /// <summary>
        /// Returns history rows for one provider, restricted by the caller's view permissions,
        /// statuses, signer and optional date range. When no view flag is set, no query runs and an
        /// empty list comes back. Each item is marked not completed and has no secondary id.
        /// </summary>
        public IEnumerable<QueueItem> GetItems(Guid providerId, bool showAccepted, bool showRejected, bool showReassigned,
            bool showByCurrentUser, DateTime? startDate, DateTime? endDate, ViewItemTypes viewPerms, bool share)
        {
            // *** Documents ***
            string docsSql = string.Empty;

            List<char> itemTypes = new List<char>();

            // Each flag is true only when its bit is set in viewPerms; documents and notes each
            // get their own part, and the other five flags share the third part.
            bool viewDocs = (viewPerms & ViewItemTypes.ViewDocuments) == ViewItemTypes.ViewDocuments;
            bool viewNotes = (viewPerms & ViewItemTypes.ViewNotes) == ViewItemTypes.ViewNotes;
            bool viewImages = (viewPerms & ViewItemTypes.ViewImages) == ViewItemTypes.ViewImages;
            bool viewReport = (viewPerms & ViewItemTypes.ViewReports) == ViewItemTypes.ViewReports;
            bool viewOrdersResults = (viewPerms & ViewItemTypes.ViewOrderResults) == ViewItemTypes.ViewOrderResults;
            bool viewMedications = (viewPerms & ViewItemTypes.ViewMedications) == ViewItemTypes.ViewMedications;
            bool viewDocsGroup = (viewPerms & ViewItemTypes.ViewDocumentGroup    ) == ViewItemTypes.ViewDocumentGroup;

            // Suffix for this part's parameter names, for example @provider_id_doc and
            // @enterprise_id_doc1, so the three parts never share a name in the combined
            // statement.
            string docAlias = "doc";
            if (viewDocs)
            {
                docsSql = BuildSelect();

                // Every UNION member must list the same columns in the same order: documents take
                // perm_pos from security_items, notes from templates, and the rest use 0, with
                // NULL fillers keeping the count aligned.
                docsSql += ", s.perm_pos, NULL, NULL, h.practice_id, pr.practice_name, pa.privacy_level";

                if (share)
                {
                    docsSql += ", x.person_id, x.excl_ind, x.incl_ind ";
                }
                else
                {
                    // Without sharing there is no user_person_filter join, so NULL placeholders
                    // stand in for its three columns to keep the column count equal across the
                    // UNION.
                    docsSql += ", NULL As 'person_id', NULL As 'excl_ind', NULL As 'incl_ind' ";
                }

                docsSql += this.BuildFrom(share, docAlias);

                // Documents take their permission position from the undeleted security item whose
                // description equals the item name; when nothing matches, perm_pos stays NULL.
                docsSql += "LEFT OUTER JOIN security_items s ON h.item_name = s.description AND s.item_type = 'D' AND s.delete_ind = 'N' ";

                itemTypes.Add(PAQEnumConverter.ToChar(ItemType.Document));

                // C# reads docsSql for the += before BuildWhere overwrites it through ref, so the
                // result is the text built so far followed by the WHERE clause BuildWhere returns.
                docsSql += this.BuildWhere(ref docsSql, docAlias, itemTypes, showAccepted, showRejected, showReassigned, showByCurrentUser, startDate, endDate);
            }

            // *** Notes ***
            string noteSql = string.Empty;
            string noteAlias = "note";
            if (viewNotes)
            {
                // The separator goes onto the end of the documents text so that the parts
                // concatenate as docs UNION notes; UNION rather than UNION ALL also drops
                // identical rows.
                if (!string.IsNullOrEmpty(docsSql))
                {
                    docsSql += " UNION ";
                }

                noteSql = BuildSelect();

                noteSql += ", t.perm_pos, NULL, NULL, h.practice_id, pr.practice_name, pa.privacy_level";

                if (share)
                {
                    noteSql += ", x.person_id, x.excl_ind, x.incl_ind ";
                }
                else
                {
                    noteSql += ", NULL As 'person_id', NULL As 'excl_ind', NULL As 'incl_ind' ";
                }

                noteSql += this.BuildFrom(share, noteAlias);

                // Matches the template named by the part of item_name before the first '_.'. For
                // 'Visit_.x', CHARINDEX gives 6, and SUBSTRING from 0 for 6 characters returns
                // 'Visit'. When there is no '_.', CHARINDEX is 0 and the name is empty.
                noteSql += "LEFT OUTER JOIN templates t ON SUBSTRING(h.item_name, 0, CHARINDEX('_.', h.item_name)) = t.template_name ";

                // The list is shared between parts, so it is cleared here to make the notes part
                // filter on the Note type alone.
                itemTypes.Clear();
                itemTypes.Add(PAQEnumConverter.ToChar(ItemType.Note));

                noteSql += this.BuildWhere(ref noteSql, noteAlias, itemTypes, showAccepted, showRejected, showReassigned, showByCurrentUser, startDate, endDate);
            }

            // *** Others ***
            string otherSql = string.Empty;
            string otherAlias = "others";
            if (viewImages || viewReport || viewOrdersResults || viewDocsGroup || viewMedications)
            {
                // The others part carries its own leading UNION, which is needed whenever either
                // earlier part exists.
                if (!string.IsNullOrEmpty(docsSql) || !string.IsNullOrEmpty(noteSql))
                {
                    otherSql += " UNION ";
                }

                otherSql += BuildSelect();

                otherSql += ", 0 AS perm_pos, NULL, NULL, h.practice_id, pr.practice_name, pa.privacy_level";

                if (share)
                {
                    otherSql += ", x.person_id, x.excl_ind, x.incl_ind ";
                }
                else
                {
                    otherSql += ", NULL As 'person_id', NULL As 'excl_ind', NULL As 'incl_ind' ";
                }

                otherSql += this.BuildFrom(share, otherAlias);

                // Collects one type code per granted permission; images plus reports, for example,
                // give two codes that BuildWhere joins with OR. At least one code is always added,
                // because this branch requires one of the five flags.
                itemTypes.Clear();
                if (viewImages)
                {
                    itemTypes.Add(PAQEnumConverter.ToChar(ItemType.Images));
                }

                if (viewReport)
                {
                    itemTypes.Add(PAQEnumConverter.ToChar(ItemType.Reports));
                }

                if (viewOrdersResults)
                {
                    itemTypes.Add(PAQEnumConverter.ToChar(ItemType.Results));
                }

                if (viewMedications)
                {
                    itemTypes.Add(PAQEnumConverter.ToChar(ItemType.Medication));
                }

                if (viewDocsGroup)
                {
                    itemTypes.Add(PAQEnumConverter.ToChar(ItemType.Groups));
                }

                otherSql += this.BuildWhere(ref otherSql, otherAlias, itemTypes, showAccepted, showRejected, showReassigned, showByCurrentUser, startDate, endDate);
            }

            // *** Get records ***
            // Run query
            List<QueueItem> result = new List<QueueItem>();
            // Parameters are added per part under the same flags that built that part, so every
            // name in the SQL has a value. The date pair is bound only when both dates are given,
            // the same test BuildWhere uses for its BETWEEN.
            List<SmartParam> parameters = new List<SmartParam>();

            if (viewDocs)
            {
                parameters.Add(new SmartParam(string.Format("@enterprise_id_{0}1", docAlias), this.m_enterpriseId));
                parameters.Add(new SmartParam(string.Format("@practice_id_{0}1", docAlias), this.m_practiceId));
                parameters.Add(new SmartParam(string.Format("@user_id_{0}", docAlias), this.m_userId));
                parameters.Add(new SmartParam(string.Format("@enterprise_id_{0}2", docAlias), this.m_enterpriseId));
                parameters.Add(new SmartParam(string.Format("@practice_id_{0}2", docAlias), this.m_practiceId));
                parameters.Add(new SmartParam(string.Format("@enterprise_id_{0}", docAlias), this.m_enterpriseId));
                parameters.Add(new SmartParam(string.Format("@practice_id_{0}", docAlias), this.m_practiceId));
                parameters.Add(new SmartParam(string.Format("@provider_id_{0}", docAlias), providerId));
                parameters.Add(new SmartParam(string.Format("@signoff_user_id_{0}", docAlias), this.m_userId));

                if (startDate.HasValue && endDate.HasValue)
                {
                    parameters.Add(new SmartParam(string.Format("@start_date_{0}", docAlias), startDate.Value));
                    parameters.Add(new SmartParam(string.Format("@end_date_{0}", docAlias), endDate.Value));
                }
            }

            if (viewNotes)
            {
                parameters.Add(new SmartParam(string.Format("@enterprise_id_{0}1", noteAlias), this.m_enterpriseId));
                parameters.Add(new SmartParam(string.Format("@practice_id_{0}1", noteAlias), this.m_practiceId));
                parameters.Add(new SmartParam(string.Format("@user_id_{0}", noteAlias), this.m_userId));
                parameters.Add(new SmartParam(string.Format("@enterprise_id_{0}2", noteAlias), this.m_enterpriseId));
                parameters.Add(new SmartParam(string.Format("@practice_id_{0}2", noteAlias), this.m_practiceId));
                parameters.Add(new SmartParam(string.Format("@enterprise_id_{0}", noteAlias), this.m_enterpriseId));
                parameters.Add(new SmartParam(string.Format("@practice_id_{0}", noteAlias), this.m_practiceId));
                parameters.Add(new SmartParam(string.Format("@provider_id_{0}", noteAlias), providerId));
                parameters.Add(new SmartParam(string.Format("@signoff_user_id_{0}", noteAlias), this.m_userId));

                if (startDate.HasValue && endDate.HasValue)
                {
                    parameters.Add(new SmartParam(string.Format("@start_date_{0}", noteAlias), startDate.Value));
                    parameters.Add(new SmartParam(string.Format("@end_date_{0}", noteAlias), endDate.Value));
                }
            }

            if (viewImages || viewReport || viewOrdersResults || viewDocsGroup || viewMedications)
            {
                parameters.Add(new SmartParam(string.Format("@enterprise_id_{0}1", otherAlias), this.m_enterpriseId));
                parameters.Add(new SmartParam(string.Format("@practice_id_{0}1", otherAlias), this.m_practiceId));
                parameters.Add(new SmartParam(string.Format("@user_id_{0}", otherAlias), this.m_userId));
                parameters.Add(new SmartParam(string.Format("@enterprise_id_{0}2", otherAlias), this.m_enterpriseId));
                parameters.Add(new SmartParam(string.Format("@practice_id_{0}2", otherAlias), this.m_practiceId));
                parameters.Add(new SmartParam(string.Format("@enterprise_id_{0}", otherAlias), this.m_enterpriseId));
                parameters.Add(new SmartParam(string.Format("@practice_id_{0}", otherAlias), this.m_practiceId));
                parameters.Add(new SmartParam(string.Format("@provider_id_{0}", otherAlias), providerId));
                parameters.Add(new SmartParam(string.Format("@signoff_user_id_{0}", otherAlias), this.m_userId));

                if (startDate.HasValue && endDate.HasValue)
                {
                    parameters.Add(new SmartParam(string.Format("@start_date_{0}", otherAlias), startDate.Value));
                    parameters.Add(new SmartParam(string.Format("@end_date_{0}", otherAlias), endDate.Value));
                }
            }

            // No part was built, so an empty list is returned without opening a connection.
            if (string.IsNullOrEmpty(docsSql + noteSql + otherSql))
            {
                return result;
            }

            using (DatabaseClient dbclient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable(docsSql + noteSql + otherSql, dbclient, parameters.ToArray()))
                {
                    foreach (SmartRow r in sdt)
                    {
                        QueueItem item = new QueueItem();

                        item.ItemId = r["item_id"].GetSysGuid();
                        item.SecondaryId = null;
                        item.ItemType = PAQEnumConverter.ToItemType(r["item_type"].GetChar());
                        // enc_id and enc_timestamp are NULL for history rows without an encounter,
                        // so they map to null instead of being read.
                        item.EncounterId = r["enc_id"].IsNull ? (Guid?)null : r["enc_id"].GetSysGuid();
                        string signoffAction = r["signoff_action"].GetString();
                        item.SignOffStatus = PAQEnumConverter.ToSignOffStatus(signoffAction);
                        item.PersonId = r["person_id"].GetSysGuid();
                        item.PersonLastName = r["last_name"].GetString();
                        item.PersonFirstName = r["first_name"].GetString();
                        item.PersonMiddleName = r["middle_name"].GetString();
                        item.ItemName = r["item_name"].GetString();
                        item.Description = r["signoff_desc"].GetString();
                        item.FileName = r["item_file"].GetString();
                        item.Format = r["item_format"].GetString();
                        item.AppCreatedBy = r["app_created_by"].GetString();
                        item.CreatedBy = r["signoff_user_id"].GetInt32();
                        // ModifiedBy mirrors CreatedBy because the history row records only the
                        // signing user.
                        item.ModifiedBy = item.CreatedBy;
                        item.CreateTimestamp = r["create_timestamp"].GetDateTime();
                        item.CreateTimestampTimeZone = r["create_timestamp_tz"].GetInt16Safe();
                        item.ModifyTimestamp = r["modify_timestamp"].GetDateTime();
                        item.ModifyTimestampTimeZone = r["modify_timestamp_tz"].GetInt16Safe();
                        item.EncounterTimestamp = r["enc_timestamp"].IsNull ? (DateTime?)null : r["enc_timestamp"].GetDateTime();
                        item.EncounterTimeStampTimeZone = r["enc_timestamp_tz"].GetInt16Safe();
                        item.PermPos = r["perm_pos"].GetInt32Safe();
                        item.IsCompleted = false;
                        item.PracticeId = r["practice_id"].GetString();
                        item.PracticeName = r["practice_name"].GetString();
                        // privacy_level comes from the LEFT JOIN on patient and is NULL when no
                        // patient row matches this enterprise and practice; that case becomes 0.
                        item.PrivacyLevel = !r["privacy_level"].IsNull ? r["privacy_level"].GetInt32() : 0;

                        // The include and exclude indicators are read only when the
                        // user_person_filter join was part of the query.
                        if (share)
                        {
                            item.IncludeInd = r["incl_ind"].GetString();
                            item.ExcludeInd = r["excl_ind"].GetString();
                        }

                        result.Add(item);
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Writes one history row for the item and returns the unique id generated here before the
        /// insert. Accepted or Rejected records 'Accepted by' or 'Rejected by' plus the current
        /// user's name. InProgress is recorded as a reassignment to the named provider. Any other
        /// status leaves both the action and the description empty.
        /// </summary>
        public Guid AddHistoryRecord(QueueItem paqItem, Guid renderingProviderId, Guid? reassignedProviderId)
        {
            // Build signoff description based on the signoff status
            string signoffDescription = string.Empty;
            string signoffAction = string.Empty;
            if ((paqItem.SignOffStatus == SignOffStatus.Accepted) ||
                (paqItem.SignOffStatus == SignOffStatus.Rejected))
            {
                // The user is looked up by the stored practice and the numeric form of the stored
                // user id; when the lookup returns null, the name becomes '<Unknown>'.
                Contracts.UserContract user = UserHelper.GetUser(this.m_practiceId, this.GetUserId());
                string userName = user == null ? "<Unknown>" : user.UserName;

                if (paqItem.SignOffStatus == SignOffStatus.Accepted)
                {
                    signoffDescription = "Accepted by ";
                }
                else
                {
                    signoffDescription = "Rejected by ";
                }

                signoffDescription += userName;
                // The action column holds the single-character code of the item's status.
                signoffAction = PAQEnumConverter.ToChar(paqItem.SignOffStatus).ToString();
            }
            else if (paqItem.SignOffStatus == SignOffStatus.InProgress)
            {
                Contracts.ProviderContract reassignedProvider = null;
                // Without a provider id the lookup is skipped, and the description reads
                // 'Reassigned to <Unknown>'.
                if (reassignedProviderId != null)
                {
                    reassignedProvider = ProviderHelper.GetProvider((Guid)reassignedProviderId);
                }

                string reassignedProviderName = reassignedProvider == null ? "<Unknown>" : reassignedProvider.ProviderName;
                signoffDescription = ReassignedProviderDesc + reassignedProviderName;
                signoffAction = PAQEnumConverter.ToChar(SignOffStatus.Reassigned).ToString();
            }

            string sql = "INSERT INTO paq_signoff_history " +
                "(unique_id, enterprise_id, practice_id, provider_id, person_id, enc_id, item_type, item_id, item_name, item_file, item_format, signoff_user_id, signoff_action, signoff_desc, reassigned_provider_id, app_created_by, created_by, modified_by, create_timestamp, modify_timestamp, create_timestamp_tz, modify_timestamp_tz) " +
                "VALUES (@unique_id, @enterprise_id, @practice_id, @provider_id, @person_id, @enc_id, @item_type, @item_id, @item_name, @item_file, @item_format, @signoff_user_id, @signoff_action, @signoff_desc, @reassigned_provider_id, @app_created_by, @created_by, @modified_by, getdate(), getdate(), @createTimestamp_tz, @modifyTimestamp_tz) ";

            Guid uniqueId = Guid.NewGuid();

            // ServerDateTime supplies the time-zone reference stored with both timestamps, while
            // the timestamps themselves come from getdate() on the database server.
            var serverNow = new ServerDateTime();

            List<SmartParam> parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("@unique_id", uniqueId));
            parameters.Add(new SmartParam("@enterprise_id", this.m_enterpriseId));
            parameters.Add(new SmartParam("@practice_id", this.m_practiceId));
            parameters.Add(new SmartParam("@provider_id", renderingProviderId));
            parameters.Add(new SmartParam("@person_id", paqItem.PersonId));
            parameters.Add(new SmartParam("@item_type", PAQEnumConverter.ToChar(paqItem.ItemType)));
            parameters.Add(new SmartParam("@item_id", paqItem.ItemId));
            // item_name is filled from the item's Description, not from its ItemName.
            parameters.Add(new SmartParam("@item_name", paqItem.Description));
            parameters.Add(new SmartParam("@item_file", paqItem.FileName));
            parameters.Add(new SmartParam("@item_format", paqItem.Format));
            parameters.Add(new SmartParam("@signoff_user_id", this.m_userId));
            parameters.Add(new SmartParam("@signoff_action", signoffAction));
            parameters.Add(new SmartParam("@signoff_desc", signoffDescription));
            parameters.Add(new SmartParam("@created_by", this.m_userId));
            parameters.Add(new SmartParam("@modified_by", this.m_userId));
            parameters.Add(new SmartParam("@createTimestamp_tz", serverNow.ReferenceId));
            parameters.Add(new SmartParam("@modifyTimestamp_tz", serverNow.ReferenceId));

            // A missing encounter id, like a missing reassigned provider id below, is bound as a
            // Guid-typed parameter with no value, so every placeholder in the INSERT still has a
            // parameter.
            if (paqItem.EncounterId == null)
            {
                parameters.Add(new SmartParam("@enc_id", DBCommand.DbDataTypes.Guid, System.Data.ParameterDirection.Input));
            }
            else
            {
                parameters.Add(new SmartParam("@enc_id", (Guid)paqItem.EncounterId));
            }

            if (reassignedProviderId == null)
            {
                parameters.Add(new SmartParam("@reassigned_provider_id", DBCommand.DbDataTypes.Guid, System.Data.ParameterDirection.Input));
            }
            else
            {
                parameters.Add(new SmartParam("@reassigned_provider_id", (Guid)reassignedProviderId));
            }

            // An empty or null AppCreatedBy becomes a literal NULL by rewriting the SQL text, so
            // no parameter is added for it.
            if (string.IsNullOrEmpty(paqItem.AppCreatedBy))
            {
                sql = sql.Replace("@app_created_by", "NULL");
            }
            else
            {
                parameters.Add(new SmartParam("@app_created_by", paqItem.AppCreatedBy));
            }

            using (DatabaseClient dbclient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                dbclient.ExecuteNonQuery(sql, parameters.ToArray());
            }

            return uniqueId;
        }

        /// <summary>
        /// Parses the stored user id; TryParse leaves 0 on failure, so '42' gives 42 and a null or
        /// non-numeric id gives 0.
        /// </summary>
        private int GetUserId()
        {
            int result = 0;
            int.TryParse(this.m_userId, out result);

            return result;
        }

        /// <summary>
        /// These 24 shared columns set the positional order every UNION member must keep; each part
        /// appends nine more, for 33 in all.
        /// </summary>
        private string BuildSelect()
        {
            return "SELECT h.item_type, h.person_id, h.enc_id, h.modify_timestamp, h.item_id, h.item_name, h.item_file, '', h.item_format, p.last_name, p.first_name, p.middle_name, h.signoff_user_id, h.signoff_action, h.signoff_desc, h.create_timestamp, h.app_created_by, h.create_timestamp_tz, 0, 0, h.modify_timestamp, h.modify_timestamp_tz, enc_timestamp, enc_timestamp_tz";
        }

        private string BuildFrom(bool share, string smartParamPrefix)
        {
            string sql = string.Format(
                "FROM paq_signoff_history h " +
                "INNER JOIN person p ON h.person_id = p.person_id " +
                "INNER JOIN practice pr ON h.practice_id = pr.practice_id " +
                "LEFT OUTER JOIN patient pa ON pa.person_id = p.person_id " +
                    "AND pa.enterprise_id = @enterprise_id_{0}1 " +
                    "AND pa.practice_id = @practice_id_{1}1 " +
                "LEFT OUTER JOIN patient_encounter e " +
                    "ON e.enc_id = h.enc_id " +
                    "AND e.practice_id = h.practice_id ",
                    smartParamPrefix,
                    smartParamPrefix);

            if (share)
            {
                sql += string.Format(
                    "LEFT OUTER JOIN user_person_filter x ON x.person_id = p.person_id " +
                        "AND x.user_id = @user_id_{0} " +
                        "AND x.enterprise_id = @enterprise_id_{1}2 " +
                        "AND x.practice_id = @practice_id_{2}2 ",
                        smartParamPrefix,
                        smartParamPrefix,
                        smartParamPrefix);
            }

            return sql;
        }

        /// <summary>
        /// Assigns the WHERE clause to sql and returns the same text. Rows must match the stored
        /// enterprise and practice and the given provider; showByCurrentUser picks = or &lt;&gt;,
        /// so the caller sees either only the current user's sign-offs or only everyone else's.
        /// </summary>
        private string BuildWhere(ref string sql, string smartParamPrefix, List<char> itemTypes, bool showAccepted, bool showRejected, bool showReassigned,
            bool showByCurrentUser, DateTime? startDate, DateTime? endDate)
        {
            string userComparator = (showByCurrentUser ? "=" : "<>");

            sql = string.Format(
                "WHERE h.enterprise_id = @enterprise_id_{0} AND h.practice_id = @practice_id_{1} AND (h.provider_id = @provider_id_{2} AND h.signoff_user_id {3} @signoff_user_id_{4}) AND (",
                smartParamPrefix,
                smartParamPrefix,
                smartParamPrefix,
                userComparator,
                smartParamPrefix);

            // Status
            if (showAccepted)
            {
                // Selected statuses are ORed inside the parentheses; accepted plus reassigned, for
                // example, give h.signoff_action = 'A' OR h.signoff_action = 'E'.
                sql += "h.signoff_action = 'A'";
            }

            if (showRejected)
            {
                if (showAccepted)
                {
                    sql += " OR";
                }

                sql += " h.signoff_action = 'R'";
            }

            if (showReassigned)
            {
                if (showAccepted || showRejected)
                {
                    sql += " OR";
                }

                sql += " h.signoff_action = 'E'";
            }

            // With no status chosen, the group becomes 1 = 0, so this part returns no rows while
            // the SQL stays valid.
            if (!showAccepted && !showRejected && !showReassigned)
            {
                sql += "1 = 0";
            }


            sql += ") AND (";
            // Each code is opened with a quote and closed either by the next ' OR ' or, for the
            // last code, by the quote after it; codes X and Y give h.item_type = 'X' OR
            // h.item_type = 'Y'.
            for (int i = 0; i < itemTypes.Count; i++)
            {
                if (i != 0)
                {
                    sql += "' OR ";
                }

                sql += "h.item_type = '";

                sql += itemTypes[i];

                if (i == itemTypes.Count - 1)
                {
                    sql += "'";
                }
            }

            sql += ")";

            // Start Date, End Date
            if (startDate.HasValue && endDate.HasValue)
            {
                // The range applies only when both dates are given, and BETWEEN includes both
                // ends, so a row modified exactly at endDate is kept.
                sql += string.Format(" AND (h.modify_timestamp BETWEEN @start_date_{0} AND @end_date_{1})", smartParamPrefix, smartParamPrefix);
            }

            return sql;
        }
    }
}
