/*
 * Drives a dialog for switching the user's enterprise and practice. Initialize loads the
 * enterprise-practice pairs available to the user, groups them into enterprises for the UI and
 * preselects the user's current pair. ChangeEnterprisePractice reads the UI's choice and, when it
 * differs from the current pair, asks the user object to log in to the chosen practice.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Security;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Security;
using System;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Security
{
    public class ChangeEnterprisePracticeController : IChangeEnterprisePracticeController
    {
        public ChangeEnterprisePracticeController(IUser user, IChangeEnterprisePracticeUI ui, IEnterprisePracticeRepository repository)
        {
            if (user == null)
            {
                throw new ArgumentNullException("User");
            }

            if (ui == null)
            {
                throw new ArgumentNullException("ChangeEnterprisePracticeUI");
            }

            if (repository == null)
            {
                throw new ArgumentNullException("EnterprisePracticeRepository");
            }

            User = user;
            UI = ui;
            Repository = repository;
        }

        public IUser User
        {
            get;
            set;
        }

        public IChangeEnterprisePracticeUI UI
        {
            get;
            set;
        }

        public IEnterprisePracticeRepository Repository
        {
            get;
            set;
        }

        public void Initialize()
        {
            List<EnterprisePracticePair> pairs = Repository.GetEnterprisePracticesForUser(User.UserId);
            List<Enterprise> enterprises = EnterpriseHelper.CreateEnterpriseList(pairs);

            UI.SetUI(enterprises);

            UI.SetSelected(new EnterprisePracticePair() { EnterpriseId = User.EnterpriseId, PracticeId = User.PracticeId });
        }

        public ChangePracticeReturnStatus ChangeEnterprisePractice()
        {
            EnterprisePracticePair selected = UI.GetSelected();

            if (selected == null)
            {
                return new ChangePracticeReturnStatus() { Status = ChangePracticeStatus.NoSelection };
            }

            // Choosing the pair already in use counts as success without logging in again, so the
            // session is not cleared for no change.
            if (selected.EnterpriseId == User.EnterpriseId && selected.PracticeId == User.PracticeId)
            {
                return new ChangePracticeReturnStatus() { Status = ChangePracticeStatus.Success };
            }

            // Only the practice id is passed on, and the chosen pair's enterprise id is not sent
            // to the user object.
            ChangePracticeReturnStatus returnStatus = User.ChangePracticeReturnSuccess(selected.PracticeId);

            if (returnStatus.Status == ChangePracticeStatus.Success)
            {
                // On success, the name from the selection is stored as the user's override so that
                // PracticeName shows the new practice. On failure, the old name stays.
                User.PracticeName = selected.PracticeName;
            }

            return returnStatus;
        }
    }
}
