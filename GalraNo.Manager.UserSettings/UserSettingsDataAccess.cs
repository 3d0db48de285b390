using System;
using System.Collections.Generic;
using GalraNo.Contract.OrganizationalUnits;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Manager.UserSettings
{
    /// <summary>
    /// The user settings' reads for one user in one enterprise and practice: the items the user saved
    /// (user_pref), the enterprises and practices of the user's security groups (security_groups,
    /// user_group_xref, practice) and the practice's locations (practice_location_xref, location_mstr).
    /// The organizational unit classes carry no members, so each unit is answered by one object.
    /// </summary>
    public class UserSettingsDataAccess
    {
        private readonly string m_EnterpriseId;
        private readonly string m_PracticeId;
        private readonly int m_UserId;

        public UserSettingsDataAccess(string enterpriseId, string practiceId, string userId)
        {
            m_EnterpriseId = enterpriseId;
            m_PracticeId = practiceId;
            m_UserId = Convert.ToInt32(userId);
        }

        public Contract.UserSettings.UserSettings GetSettings()
        {
            var settings = new Contract.UserSettings.UserSettings { Items = new Dictionary<string, string>() };
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataReader reader = new SmartDataReader(
                "SELECT item_name, item_value FROM user_pref WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND user_id = @user_id",
                db, new SmartParam("@enterprise_id", m_EnterpriseId), new SmartParam("@practice_id", m_PracticeId), new SmartParam("@user_id", m_UserId)))
            {
                while (reader.Read())
                    settings.Items[reader["item_name"].GetString()] = reader["item_value"].GetNullableString();
            }
            return settings;
        }

        public List<Enterprise> GetEnterprises()
        {
            return ReadIds("SELECT DISTINCT sg.enterprise_id FROM security_groups sg " +
                "INNER JOIN user_group_xref ugx ON ugx.group_id = sg.group_id WHERE ugx.user_id = @user_id",
                new SmartParam("@user_id", m_UserId)).ConvertAll(id => new Enterprise());
        }

        /// <summary>The practices of the user's security groups whose name starts with the filter (all for none).</summary>
        public List<Practice> GetPractices(string filter)
        {
            return ReadIds("SELECT DISTINCT pr.practice_id FROM practice pr " +
                "INNER JOIN security_groups sg ON sg.enterprise_id = pr.enterprise_id AND sg.practice_id = pr.practice_id " +
                "INNER JOIN user_group_xref ugx ON ugx.group_id = sg.group_id " +
                "WHERE ugx.user_id = @user_id AND pr.practice_name LIKE @filter",
                new SmartParam("@user_id", m_UserId), new SmartParam("@filter", (filter ?? string.Empty) + "%")).ConvertAll(id => new Practice());
        }

        public List<Location> GetLocations()
        {
            return ReadIds("SELECT lm.location_id FROM location_mstr lm " +
                "INNER JOIN practice_location_xref plx ON plx.location_id = lm.location_id " +
                "WHERE plx.practice_id = @practice_id AND (lm.delete_ind IS NULL OR lm.delete_ind <> 'Y')",
                new SmartParam("@practice_id", m_PracticeId)).ConvertAll(id => new Location());
        }

        private static List<string> ReadIds(string sql, params SmartParam[] parameters)
        {
            var ids = new List<string>();
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataReader reader = new SmartDataReader(sql, db, parameters))
            {
                while (reader.Read())
                    ids.Add(reader.GetString(0));
            }
            return ids;
        }
    }
}
