/*
 * Checks whether a login ID and an already encrypted password match an active user (delete_ind
 * 'N') who belongs to a security group of the given practice. The three arguments are bound as
 * named input parameters to a join of security_groups, user_group_xref and user_mstr. The only
 * result is whether that query returns any row at all.
 */
using GalraNo.Core;
using GalraNo.Data;
using System.Collections.Generic;
using System.Data;

namespace GalraNo.DataAccess.UserAuthentication
{
    public class GalraNoDatabaseAuthDataAccess : IGalraNoDatabaseAuthDataAccess
    {
        private string sql
        {
            get
            {
                return @"SELECT sg.enterprise_id, sg.practice_id, um.user_id, ugx.group_id, um.pin_id, 
                        um.login_id, um.password, um.privacy_level, um.last_logon_date 
                        FROM security_groups sg, user_group_xref ugx, user_mstr um 
                        WHERE sg.group_id = ugx.group_id AND um.user_id = ugx.user_id AND sg.practice_id = @practice_id 
                        AND um.login_id = @login_id AND um.password = @password AND um.delete_ind = 'N'";
            }
        }

        #region IGalraNoDatabaseAuthDataAccess Members

        public bool searchUser(string practiceId, string loginId, string encryptedPassword)
        {
            List<SmartParam> SearchParams = new List<SmartParam>();
            SearchParams.Add(new SmartParam("@practice_id", practiceId, ParameterDirection.Input));
            SearchParams.Add(new SmartParam("@login_id", loginId, ParameterDirection.Input));
            // The value is compared for equality with um.password as given, so callers must
            // encrypt it the same way as the stored value.
            SearchParams.Add(new SmartParam("@password", encryptedPassword, ParameterDirection.Input));
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataReader reader = new SmartDataReader(sql, dbClient, SearchParams.ToArray()))
                {
                    // A user in several groups of the practice yields several rows, but reading
                    // the first is enough. An empty result means false.
                    if (reader.Read())
                    {
                        return true;
                    }
                    return false;
                }
            }
        }

        #endregion
    }
}
