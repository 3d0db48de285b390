/*
 * Holds, with no logic of its own, two user lists, a security group list, a flag for limiting
 * users to the current provider, and that provider's name.
 */
using System.Collections.Generic;
using GalraNo.EMR.Data;

namespace GalraNo.EMR.Dialogs.ERx.Model
{
    public class PrescriberDelegatesModel : IPrescriberDelegatesModel
    {
        public List<UserData> UserList { get; set; }

        public List<SecurityGroupData> UserGroupList { get; set; }

        public List<UserData> DelegateList { get; set; }

        public bool ShowOnlyUsersAssignedToCurrentProvider { get; set; }

        public string CurrentProviderName { get; set; }
    }
}
