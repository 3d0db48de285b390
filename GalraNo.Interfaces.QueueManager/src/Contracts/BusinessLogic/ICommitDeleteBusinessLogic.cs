/*
 * Contract for deleting a list of queue messages, with the outcome reported as one
 * CommitDeleteResult.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public interface ICommitDeleteBusinessLogic
    {
        CommitDeleteResult Delete(List<IMessage> messageList);
    }
}
