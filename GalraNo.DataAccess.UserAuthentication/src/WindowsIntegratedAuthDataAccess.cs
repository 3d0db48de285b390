/*
 * Checks whether a user_mstr row exists with the given LDAP domain and username and a user_id of
 * zero or more, and returns true on the first match. When nothing matches, it shows a message box
 * before returning false, so the caller gets that dialog on every failed lookup.
 */
using GalraNo.Core;
using GalraNo.Data;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace GalraNo.DataAccess.UserAuthentication
{
    public class WindowsIntegratedAuthDataAccess : IWindowsIntegratedAuthDataAccess
    {
        private string sql
        {
            get
            {
                return @"SELECT user_id FROM user_mstr WHERE LDAP_Domain = @LDAP_DOMAIN AND LDAP_Username = @LDAP_Username AND user_id >= 0";
            }
        }

        #region IWindowsIntegratedAuthDataAccess Members

        public bool validateWindowsIntegratedUser(string loginId, string domain)
        {
            List<SmartParam> SearchParams = new List<SmartParam>();
            // The parameter names must match the placeholders in sql. Note that loginId is bound
            // to LDAP_Username.
            SearchParams.Add(new SmartParam("@LDAP_DOMAIN", domain, ParameterDirection.Input));
            SearchParams.Add(new SmartParam("@LDAP_Username", loginId, ParameterDirection.Input));
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataReader reader = new SmartDataReader(sql, dbClient, SearchParams.ToArray()))
                {
                    if (reader.Read())
                    {
                        return true;
                    }
                    MessageBox.Show("Error authenticating user.", "GalraNo");
                    return false;
                }
            }
        }

        #endregion
    }
}
