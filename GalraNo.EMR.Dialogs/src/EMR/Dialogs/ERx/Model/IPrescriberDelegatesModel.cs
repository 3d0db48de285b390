/*
 * State behind a prescriber-delegate screen: users and security groups to pick from, the chosen
 * delegates, and a filter tied to the current provider's name.
 */
using System.Collections.Generic;
using GalraNo.EMR.Data;

namespace GalraNo.EMR.Dialogs.ERx.Model
{
    public interface IPrescriberDelegatesModel
    {
        List<UserData> UserList { get; set; }
        List<SecurityGroupData> UserGroupList { get; set; }
        List<UserData> DelegateList { get; set; }
        bool ShowOnlyUsersAssignedToCurrentProvider { get; set; }
        string CurrentProviderName { get; set; }
    }
}
