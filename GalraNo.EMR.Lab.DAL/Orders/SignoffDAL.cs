using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;

namespace GalraNo.EMR.Lab.DAL.Orders
{
    /// <summary>Sign-off data of lab orders: the comments made on an order (table lab_order_signoff_comments).</summary>
    public class SignoffDAL
    {
        /// <summary>The comments on an order, newest first.</summary>
        public IList<SignoffComment> GetCommentsByOrderID(Guid orderId)
        {
            List<SignoffComment> comments = new List<SignoffComment>();
            string sql = "SELECT c.order_id, c.comment_text, c.delegate_ind, c.provider_id, c.create_timestamp, c.create_timestamp_tz, "
                + "u.first_name, u.last_name FROM lab_order_signoff_comments c "
                + "LEFT OUTER JOIN user_mstr u ON u.user_id = c.created_by "
                + "WHERE c.order_id = @order_id ORDER BY c.create_timestamp DESC";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataReader reader = new SmartDataReader(sql, client, new SmartParam("@order_id", orderId.ToString())))
            {
                while (reader.Read())
                {
                    SignoffComment comment = new SignoffComment();
                    comment.OrderID = orderId;
                    comment.Comment = reader["comment_text"].ToString();
                    comment.Delegated = reader["delegate_ind"].ToString() == "Y";
                    comment.ProviderID = reader["provider_id"].GetNullableSysGuidSafe();
                    comment.CreateDateTime = new ServerDateTime(reader["create_timestamp"].GetDateTime(), reader["create_timestamp_tz"].GetInt32Safe());
                    comment.UserName = (reader["first_name"].ToString() + " " + reader["last_name"].ToString()).Trim();
                    comments.Add(comment);
                }
            }
            return comments;
        }
    }
}
