/*
 * Marks each given queue id's row as deleted from the holding tank under the current user's id,
 * tracing entry and exit. A null list is logged and ignored.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.QueueManager.BusinessLogic
{
    public class DeleteBusinessLogic : IDeleteBusinessLogic
    {
        public DeleteBusinessLogic(ICoreLogger logger, IIntrfQueueRepository repository, IUser user)
        {
            if (logger == null)
                throw new ArgumentNullException("Logger");

            if (repository == null)
                throw new ArgumentNullException("IntrfQueueRepository");

            if (user == null)
                throw new ArgumentNullException("User");

            Logger = logger;
            Repository = repository;
            User = user;
        }

        private ICoreLogger Logger { get; set; }
        private IIntrfQueueRepository Repository { get; set; }
        private IUser User { get; set; }

        public void Delete(List<string> queueIdList)
        {
            Logger.Trace("DeleteBusinessLogic.Delete Called");

            // A null list returns early with an info log entry, while an empty list simply loops
            // zero times.
            if (queueIdList == null)
            {
                Logger.Info("DeleteBusinessLogic.Delete called with null selection.");
                Logger.Trace("DeleteBusinessLogic.Delete Exited");
                return;
            }

            foreach (string id in queueIdList)
            {
                // Ids are handled in order with no catch, so an exception stops the loop and
                // leaves the remaining ids untouched.
                Delete(id);
            }

            Logger.Trace("DeleteBusinessLogic.Delete Exited");
        }

        private void Delete(string queueId)
        {
            // The repository's return value is ignored here, whereas the commit delete path throws
            // when the update returns false.
            Repository.UpdateRowAsHoldingTankDeleted(queueId, Convert.ToInt32(User.UserId));
        }
    }
}
