using System.Linq;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>User look-ups: the user columns a query selects (user_mstr u, the user's own provider pm) and their reading.</summary>
    public static class UserHelper
    {
        /// <summary>
        /// The user columns of a SELECT list, each aliased user_*, ending in a space: for a query over
        /// user_mstr u LEFT OUTER JOIN provider_mstr pm (the user's own provider).
        /// </summary>
        public static readonly string GetUserSelect = "u.enterprise_id AS user_enterprise_id, u.user_id AS user_user_id, "
            + "u.last_name AS user_last_name, u.first_name AS user_first_name, u.mi AS user_mi, u.login_id AS user_login_id, "
            + "u.privacy_level AS user_privacy_level, u.delete_ind AS user_delete_ind, pm.degree AS user_credentials ";

        /// <summary>Fills a user from a row of a query that selected GetUserSelect.</summary>
        public static void FillUserFromReader(UserContract user, SmartRow row)
        {
            user.EnterpriseId = row["user_enterprise_id"].GetString();
            user.UserId = row["user_user_id"].GetInt32();
            user.LastName = row["user_last_name"].GetString();
            user.FirstName = row["user_first_name"].GetString();
            user.MiddleInitial = row["user_mi"].GetString();
            user.LoginId = row["user_login_id"].GetString();
            user.PrivacyLevel = row["user_privacy_level"].GetInt32Safe();
            user.IsDeleted = row["user_delete_ind"].GetBooleanSafe();
            user.Credentials = row["user_credentials"].GetString();
            user.UserName = FormatName(user);
        }

        /// <summary>The user of that id from the list cache (all users), or null.</summary>
        public static UserContract GetUser(string practiceId, int userId)
        {
            if (!ListCacheLoader.IsLoaded)
                ListCacheLoader.Load();
            return ListCache.Users.All.FirstOrDefault(u => u.UserId == userId);
        }

        /// <summary>"First M Last": the name the lists show.</summary>
        private static string FormatName(UserContract user)
        {
            string name = user.FirstName;
            if (!string.IsNullOrEmpty(user.MiddleInitial))
                name += " " + user.MiddleInitial;
            return (name + " " + user.LastName).Trim();
        }
    }

    /// <summary>Provider look-ups over the list cache.</summary>
    public static class ProviderHelper
    {
        /// <summary>The provider of that id (all providers), or null.</summary>
        public static ProviderContract GetProvider(System.Guid providerId)
        {
            if (!ListCacheLoader.IsLoaded)
                ListCacheLoader.Load();
            return ListCache.Providers.All.FirstOrDefault(p => p.ProviderId == providerId);
        }
    }
}
