/*
 * Stores and reads a user's quick comments for the provider approval queue in paq_quick_comments.
 * The enterprise, practice and user are captured at construction, either from CurrentEnv or from
 * the caller, and Add and Delete write under that stored practice and user. GetComments instead
 * filters by the ids it is given. Each call opens its own DatabaseClient, and event and item types
 * pass through PAQEnumConverter in both directions.
 */
namespace GalraNo.DataAccess.EHR.ProviderApprovalQueue
{
    using System.Collections.Generic;
    using GalraNo.Data;
    using GalraNo.Contract.EHR.ProviderApprovalQueue;
    using GalraNo.EMR.Cache;
    using GalraNo.Core;

    public class QuickCommentsDataAccess : IQuickCommentsDataAccess
    {
        private string m_enterpriseId = string.Empty;
        private string m_practiceId = string.Empty;
        private string m_userId = string.Empty;

        /// <summary>
        /// Copies the current enterprise, practice and user from CurrentEnv once, so later changes
        /// there are not seen by this instance.
        /// </summary>
        public QuickCommentsDataAccess()
        {
            this.m_enterpriseId = CurrentEnv.enterprise_id;
            this.m_practiceId = CurrentEnv.practice_id;
            this.m_userId = CurrentEnv.user_id;
        }

        public QuickCommentsDataAccess(string enterpriseId, string practiceId, string userId)
        {
            this.m_enterpriseId = enterpriseId;
            this.m_practiceId = practiceId;
            this.m_userId = userId;
        }

        /// <summary>
        /// Filters by the practiceId and userId passed in, not by the ids stored at construction,
        /// and returns an empty list when no row matches. Each row's event and item type strings
        /// are turned into enum values.
        /// </summary>
        public IEnumerable<QuickComment> GetComments(string practiceId, int userId)
        {
            List<QuickComment> comments = new List<QuickComment>();
            string sql = "SELECT event_type, item_type, comment_text FROM paq_quick_comments " +
                "WHERE practice_id = @practice_id " +
                "AND user_id = @user_id ";

            using (DatabaseClient dbclient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable(
                    sql, dbclient,
                    new SmartParam("@practice_id", practiceId),
                    new SmartParam("@user_id", userId)))
                {
                    foreach (SmartRow r in sdt)
                    {
                        QuickComment comment = new QuickComment();
                        comment.EventType = PAQEnumConverter.ToEventType(r["event_type"].GetString());
                        comment.ItemType = PAQEnumConverter.ToItemType(r["item_type"].GetString());
                        comment.CommentText = r["comment_text"].GetString();
                        comments.Add(comment);
                    }
                }
            }

            return comments;
        }

        /// <summary>
        /// Writes under the stored practice and user, not under any ids on the comment. The
        /// database generates the row id with newid() and both timestamps with getdate(), and the
        /// stored user is recorded as both creator and modifier.
        /// </summary>
        public void Add(QuickComment comment)
        {
            string sql = "INSERT INTO paq_quick_comments (unique_id, practice_id, user_id, event_type, item_type, comment_text, created_by, modified_by, create_timestamp, modify_timestamp) " +
                "VALUES (newid(), @practice_id, @user_id, @event_type, @item_type, @comment_text, @created_by, @modified_by, getdate(), getdate()) ";

            using (DatabaseClient dbclient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                dbclient.ExecuteNonQuery(sql,
                    new SmartParam("@practice_id", m_practiceId),
                    new SmartParam("@user_id", m_userId),
                    new SmartParam("@event_type", PAQEnumConverter.ToString(comment.EventType)),
                    new SmartParam("@item_type", PAQEnumConverter.ToString(comment.ItemType, true)),
                    new SmartParam("@comment_text", comment.CommentText),
                    new SmartParam("@created_by", m_userId),
                    new SmartParam("@modified_by", m_userId));
            }
        }

        /// <summary>
        /// Removes every quick comment of the stored practice and user in one statement; when no
        /// rows match, nothing is deleted.
        /// </summary>
        public void Delete()
        {
            string sql = "DELETE FROM paq_quick_comments WHERE practice_id = @practice_id " +
                "AND user_id = @user_id ";

            using (DatabaseClient dbclient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                dbclient.ExecuteNonQuery(sql, new SmartParam("@practice_id", m_practiceId), new SmartParam("@user_id", m_userId));
            }
        }
    }
}
