/*
 * Data access for prescriber delegates. It reads groups, users per group, current delegates and a
 * provider's name, and it deletes or saves a provider's delegate list.
 */
using System.Collections.Generic;
using GalraNo.EMR.Data;

namespace GalraNo.EMR.Dialogs.ERx.Service
{
    public interface IPrescriberDelegateService
    {
        List<SecurityGroupData> GetAllUserGroups(string enterpriseId, string practiceId);
        List<UserData> GetAllUsersPerGroup(int groupId, string providerId, string practiceId);
        List<UserData> GetAllProviderDelegates(string providerId, string practiceId);
        string GetProviderNameById(string providerId);
        void DeleteAllProviderDelegates(string providerId, string practiceId);
        /// <summary>
        /// The provider is passed both as its string id and as an int user id.
        /// </summary>
        void SaveProviderDelegates(List<UserData> delegates, string providerId, string practiceId, int providerUserId);        
    }
}
