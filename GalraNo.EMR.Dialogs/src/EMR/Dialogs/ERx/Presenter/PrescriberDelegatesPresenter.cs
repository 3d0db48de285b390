/*
 * Backs a prescriber-delegates dialog. LoadData pulls the assigned provider's name, the practice's
 * user groups and the provider's current delegates from the service into one model and hands it to
 * the view. GetUsersPerGroup offers candidate users who are not yet delegates, and Save validates
 * and persists the delegate list. Provider, practice, enterprise and user ids are read from
 * CurrentEnv rather than passed in. Failures are reported through the view's ShowError and turned
 * into false or null results instead of propagating.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.EMR.Dialogs.ERx.Model;
using GalraNo.EMR.Dialogs.ERx.Service;
using GalraNo.EMR.Dialogs.ERx.View;
using GalraNo.Util;

namespace GalraNo.EMR.Dialogs.ERx.Presenter
{
    public class PrescriberDelegatesPresenter
    {
        /// <summary>
        /// Message id passed to LibWrapper.SendMessage by VerifyPin.
        /// </summary>
        private const int OLD_PINPAD_VERIFY_PIN = 1533;

        private IPrescriberDelegatesView view;
        private IPrescriberDelegateService service;
        private IPrescriberDelegatesModel model;

        /// <summary>
        /// view is assigned before the service and model are created, so ShowError can report a
        /// failure from either constructor; after such a failure the unset field stays null.
        /// </summary>
        public PrescriberDelegatesPresenter(IPrescriberDelegatesView view)
        {
            try
            {
                this.view = view;
                this.service = new PrescriberDelegatesService();
                this.model = new PrescriberDelegatesModel();
            }
            catch (Exception ex)
            {
                this.view.ShowError("Error initializing data.\n" + ex.Message, "Prescriber Delegates");
            }
        }

        public bool VerifyPin()
        {
            // Sends the message to this process's main window with both parameters zero and treats
            // any nonzero result as verified; zero means not verified.
            var exitCode = LibWrapper.SendMessage(Process.GetCurrentProcess().MainWindowHandle, OLD_PINPAD_VERIFY_PIN, 0, 0);
            return (exitCode != 0);
        }

        public void LoadData()
        {
            try
            {
                // All three fetches finish before the view gets the model, so the view only
                // receives a fully populated model; if any fetch throws, view.Model is left
                // unassigned and the error is shown.
                this.model.CurrentProviderName = this.service.GetProviderNameById(CurrentEnv.assigned_provider_id);
                this.model.UserGroupList = this.service.GetAllUserGroups(CurrentEnv.enterprise_id, CurrentEnv.practice_id);
                this.model.DelegateList = this.service.GetAllProviderDelegates(CurrentEnv.assigned_provider_id, CurrentEnv.practice_id);

                // A pseudo group with id -1 is put first only when real groups exist, e.g.
                // [Nurses, Staff] becomes [<Everyone>, Nurses, Staff]; a null or empty list is
                // left as is.
                if (this.model.UserGroupList != null && this.model.UserGroupList.Count > 0)
                {
                    SecurityGroupData everyoneGroup = new SecurityGroupData();
                    everyoneGroup.GroupId = -1;
                    everyoneGroup.GroupName = "<Everyone>";
                    this.model.UserGroupList.Insert(0, everyoneGroup);
                }

                this.view.Model = this.model;
            }
            catch (Exception ex)
            {
                this.view.ShowError("Error loading data.\n" + ex.Message, "Prescriber Delegates");
            }
        }

        /// <summary>
        /// Removes the provider's stored delegates through the service; the in-memory DelegateList
        /// is not touched, which is what ClearAllDelegates does.
        /// </summary>
        public bool DeleteAllDelegates()
        {
            try
            {
                this.service.DeleteAllProviderDelegates(CurrentEnv.assigned_provider_id, CurrentEnv.practice_id);
                return true;
            }
            catch (Exception ex)
            {
                this.view.ShowError("Error deleting provider delegates.\n" + ex.Message, "Prescriber Delegates");
                return false;
            }
        }

        /// <summary>
        /// Empties only the in-memory list and persists nothing; does nothing when the model or its
        /// list is null.
        /// </summary>
        public void ClearAllDelegates()
        {
            if (model != null && model.DelegateList != null)
            {
                model.DelegateList.Clear();
            }
        }

        public bool Save()
        {
            try
            {
                // Validation checks this.model's list, while the save below passes view.Model's
                // list; LoadData is where this.model is assigned to view.Model.
                if (!this.ValidateDelegates())
                {
                    return false;
                }

                // The current user id is converted from text with Convert.ToInt32; a non-numeric
                // id throws, is caught below and makes Save return false.
                this.service.SaveProviderDelegates(this.view.Model.DelegateList, CurrentEnv.assigned_provider_id, CurrentEnv.practice_id,
                    Convert.ToInt32(CurrentEnv.user_id));
                return true;
            }
            catch (Exception ex)
            {
                this.view.ShowError("Error saving provider delegates.\n" + ex.Message, "Prescriber Delegates");
                return false;
            }
        }

        public List<UserData> GetUsersPerGroup(int groupId, bool filterProvider)
        {
            try
            {
                // providerId stays null unless filterProvider is set, and is passed to the service
                // either way.
                string providerId = null;

                if (filterProvider)
                {
                    providerId = CurrentEnv.assigned_provider_id;
                }

                List<UserData> usersPerGroupList = this.service.GetAllUsersPerGroup(groupId, providerId, CurrentEnv.practice_id);
                List<UserData> resultList = new List<UserData>();

                // Keeps a user only if not already a delegate (matched by UserId), not the current
                // user (UserId compared as text with CurrentEnv.user_id), and with CanErx or
                // CanPrintFax set; e.g. users 5, 7 and 9, where 5 is a delegate, 7 is the current
                // user and 9 has CanErx, yield [9].
                foreach (UserData user in usersPerGroupList)
                {
                    if (!this.model.DelegateList.Any(u => u.UserId == user.UserId))
                    {
                        if (user.UserId.ToString() != CurrentEnv.user_id)
                        {
                            if (user.CanErx || user.CanPrintFax)
                            {
                                resultList.Add(user);
                            }
                        }
                    }
                }

                return resultList;
            }
            catch (Exception ex)
            {
                this.view.ShowError("Error getting user data.\n" + ex.Message, "Prescriber Delegates");
                // null signals failure here, while an empty list means no eligible users.
                return null;
            }
        }

        /// <summary>
        /// A null or empty list passes; otherwise any delegate with both CanErx and CanPrintFax
        /// false shows the warning and fails validation, which stops Save before anything is
        /// persisted.
        /// </summary>
        private bool ValidateDelegates()
        {
            if (this.model.DelegateList != null && this.model.DelegateList.Count > 0)
            {
                bool invalidData = this.model.DelegateList.Any(ud => !ud.CanErx & !ud.CanPrintFax);

                if (invalidData)
                {
                    this.view.ShowWarning("A delegate must have at least one operation access right. Please check at least one option for the delegate.", "Prescriber Delegates");
                    return false;
                }
            }

            return true;
        }
    }
}
