/*
 * Serves the prescriber-delegates presenter by forwarding each call to a provider or user
 * data-access object created in the constructor. Only GetAllProviderDelegates adds logic,
 * filtering the delegate list before returning it.
 */
using System.Collections.Generic;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Common;

namespace GalraNo.EMR.Dialogs.ERx.Service
{
    public class PrescriberDelegatesService : IPrescriberDelegateService
    {
        private IProviderDataAccess pda;
        private IUserDataAccess uda;

        /// <summary>
        /// Concrete ProviderDataAccess and UserDataAccess objects are built here, so each service
        /// instance has its own pair.
        /// </summary>
        public PrescriberDelegatesService()
        {
            this.pda = new ProviderDataAccess();
            this.uda = new UserDataAccess();
        }

        public string GetProviderNameById(string providerId)
        {
            return this.pda.GetProviderName(providerId);
        }

        public List<SecurityGroupData> GetAllUserGroups(string enterpriseId, string practiceId)
        {
            return this.uda.GetAllUserGroups(enterpriseId, practiceId);
        }

        public List<UserData> GetAllUsersPerGroup(int groupId, string providerId, string practiceId)
        {
            return this.uda.GetAllUsersPerGroup(groupId, providerId, practiceId);
        }

        /// <summary>
        /// The returned list is new and never null when the method returns: a null result from data
        /// access gives an empty list, and users lacking both HasErxPermissions and
        /// HasPrintFaxPermissions are dropped, e.g. three stored delegates where one has neither
        /// flag yield two.
        /// </summary>
        public List<UserData> GetAllProviderDelegates(string providerId, string practiceId)
        {
            var list = this.pda.GetAllProviderDelegates(providerId, practiceId);

            List<UserData> resultList = new List<UserData>();

            if (list != null)
            {
                foreach (UserData user in list)
                {
                    if (user.HasErxPermissions || user.HasPrintFaxPermissions)
                    {
                        resultList.Add(user);
                    }
                }
            }

            return resultList;
        }

        public void DeleteAllProviderDelegates(string providerId, string practiceId)
        {
            this.pda.DeleteAllProviderDelegates(providerId, practiceId);
        }

        public void SaveProviderDelegates(List<UserData> delegates, string providerId, string practiceId, int providerUserId)
        {
            this.pda.SaveProviderDelegates(delegates, providerId, practiceId, providerUserId);
        }
    }
}
