/*
 * Reads the distinct LDAP_Domain values from user_mstr in sorted order and returns them as a list
 * of strings, leaving out any value that is blank once trimmed.
 */
using GalraNo.Core;
using GalraNo.Data;
using System.Collections.Generic;
using System.Data;

namespace GalraNo.DataAccess.UserAuthentication
{

    public class DomainListDataAccess : IDomainListDataAccess
    {
        private string sql
        {
            get
            {
                return @"SELECT DISTINCT LDAP_Domain FROM user_mstr ORDER BY LDAP_Domain";
            }
        }

        #region IDomainListDataAccess Members

        public List<string> GetDomainList()
        {
            List<string> domainsList = new List<string>();
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataReader reader = new SmartDataReader(sql, dbClient, null))
                {
                    while (reader.Read())
                    {
                        // A value that is empty after trimming is skipped, so a row holding only
                        // spaces adds nothing. Each kept value is added in trimmed form, so the
                        // list holds no surrounding whitespace.
                        if (((NGValue)reader["LDAP_Domain"]).GetString().Trim().Length > 0)
                        {
                            domainsList.Add(((NGValue)reader["LDAP_Domain"]).GetString().Trim());
                        }
                    }
                }
            }
            return domainsList;
        }

        #endregion
    }

}
