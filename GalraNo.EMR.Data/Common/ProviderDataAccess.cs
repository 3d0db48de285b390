using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Common
{
    public interface IProviderDataAccess
    {
        bool IsUserSelfProvider(string enterpriseId, string practiceId, string providerId, string userId);
        UserData GetProviderUser(string enterpriseId, string practiceId, string providerId);
        List<UserData> GetAllProviderDelegates(string providerId, string practiceId);
        string GetProviderName(string providerId);
        void DeleteAllProviderDelegates(string providerId, string practiceId);
        void SaveProviderDelegates(List<UserData> delegates, string providerId, string practiceId, int userId);
    }

    /// <summary>Providers' users and prescribing delegates (user_provider_xref, prescriber_delegate).</summary>
    public class ProviderDataAccess : IProviderDataAccess, IDisposable
    {
        private const string C_SELF = "Self";

        /// <summary>Whether the user is the provider (relationship "Self").</summary>
        public bool IsUserSelfProvider(string enterpriseId, string practiceId, string providerId, string userId)
        {
            int user;
            if (!int.TryParse(userId, out user))
                return false;
            return new GalraNo.EMR.Data.Medication.ProviderDbHelper().GetUserProviderRelationship(enterpriseId, practiceId, user, providerId) == C_SELF;
        }

        /// <summary>The user who is the provider, or null.</summary>
        public UserData GetProviderUser(string enterpriseId, string practiceId, string providerId)
        {
            Guid id;
            if (!Guid.TryParse(providerId, out id))
                return null;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT x.user_id FROM user_provider_xref x JOIN user_provider_relationship r ON r.relationship_id = x.relationship_id "
                + "WHERE x.practice_id = @practice_id AND x.provider_id = @provider_id AND r.relationship_desc = @self AND (x.enterprise_id IS NULL OR x.enterprise_id = @enterprise_id)",
                client, new SmartParam("@practice_id", practiceId), new SmartParam("@provider_id", id), new SmartParam("@self", C_SELF),
                new SmartParam("@enterprise_id", enterpriseId)))
            {
                if (table.Count == 0)
                    return null;
                return new UserDataAccess().GetUserData(table[0]["user_id"].GetInt32());
            }
        }

        /// <summary>The provider's prescribing delegates with what each may do for the provider (send electronically, print or fax).</summary>
        public List<UserData> GetAllProviderDelegates(string providerId, string practiceId)
        {
            List<UserData> list = new List<UserData>();
            Guid id;
            if (!Guid.TryParse(providerId, out id))
                return list;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT d.user_id, u.first_name, u.last_name, u.mi, d.erx_ind, d.print_fax_ind, u.erx_ind AS user_erx_ind, u.print_fax_ind AS user_print_fax_ind FROM prescriber_delegate d "
                + "LEFT OUTER JOIN user_mstr u ON u.user_id = d.user_id WHERE d.provider_id = @provider_id AND d.practice_id = @practice_id ORDER BY d.user_id",
                client, new SmartParam("@provider_id", id), new SmartParam("@practice_id", practiceId)))
            {
                foreach (SmartRow r in table)
                {
                    list.Add(new UserData
                    {
                        UserId = r["user_id"].GetInt32(), FirstName = r["first_name"].GetString(), LastName = r["last_name"].GetString(),
                        MiddleInitial = r["mi"].GetString(), CanErx = r["erx_ind"].GetBooleanSafe(), CanPrintFax = r["print_fax_ind"].GetBooleanSafe(),
                        HasErxPermissions = r["user_erx_ind"].GetString() == "Y", HasPrintFaxPermissions = r["user_print_fax_ind"].GetString() == "Y"
                    });
                }
            }
            return list;
        }

        /// <summary>The provider's name ("First Last"); empty when the provider is not there.</summary>
        public string GetProviderName(string providerId)
        {
            Guid id;
            if (!Guid.TryParse(providerId, out id))
                return string.Empty;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT first_name, last_name FROM provider_mstr WHERE provider_id = @provider_id", client,
                new SmartParam("@provider_id", id)))
            {
                return table.Count == 0 ? string.Empty : (table[0]["first_name"].GetString() + " " + table[0]["last_name"].GetString()).Trim();
            }
        }

        /// <summary>Removes all of the provider's prescribing delegates in the practice.</summary>
        public void DeleteAllProviderDelegates(string providerId, string practiceId)
        {
            Guid id;
            if (!Guid.TryParse(providerId, out id))
                return;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("DELETE FROM prescriber_delegate WHERE provider_id = @provider_id AND practice_id = @practice_id",
                    new SmartParam("@provider_id", id), new SmartParam("@practice_id", practiceId));
            }
        }

        /// <summary>Stores the delegates with what each may do for the provider (userId: who saves them; the table keeps no author).</summary>
        public void SaveProviderDelegates(List<UserData> delegates, string providerId, string practiceId, int userId)
        {
            Guid id;
            if (!Guid.TryParse(providerId, out id))
                return;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                foreach (UserData d in delegates)
                {
                    client.ExecuteNonQuery("INSERT INTO prescriber_delegate (provider_id, practice_id, user_id, erx_ind, print_fax_ind) "
                        + "VALUES (@provider_id, @practice_id, @user_id, @erx_ind, @print_fax_ind)",
                        new SmartParam("@provider_id", id), new SmartParam("@practice_id", practiceId), new SmartParam("@user_id", d.UserId),
                        new SmartParam("@erx_ind", d.CanErx ? "Y" : "N"), new SmartParam("@print_fax_ind", d.CanPrintFax ? "Y" : "N"));
                }
            }
        }

        public void Dispose()
        {
        }
    }

    /// <summary>How a yes/no user preference stands: never set, set to "0", or set to anything else.</summary>
    public enum UserPreferenceValue { NotSet, ZeroValue, OtherValue }

    /// <summary>User preferences that decide prescribing (user_pref).</summary>
    public class UserPreferenceDataAccess
    {
        /// <summary>The user_pref item that says whether the provider-user requires prescribing delegates.</summary>
        public const string C_REQUIRES_DELEGATES = "Requires Prescribing Delegates";

        public UserPreferenceValue GetUserPrefRequiresDelegates(string enterpriseId, string practiceId, int userId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT item_value FROM user_pref WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id "
                + "AND user_id = @user_id AND item_name = @item_name", client, new SmartParam("@enterprise_id", enterpriseId),
                new SmartParam("@practice_id", practiceId), new SmartParam("@user_id", userId), new SmartParam("@item_name", C_REQUIRES_DELEGATES)))
            {
                if (table.Count == 0 || table[0]["item_value"].IsNull || table[0]["item_value"].GetString().Trim().Length == 0)
                    return UserPreferenceValue.NotSet;
                return table[0]["item_value"].GetString().Trim() == "0" ? UserPreferenceValue.ZeroValue : UserPreferenceValue.OtherValue;
            }
        }
    }
}
