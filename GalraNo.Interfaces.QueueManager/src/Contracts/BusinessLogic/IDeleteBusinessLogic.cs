/*
 * Contract for deleting queue entries identified only by their queue id strings.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public interface IDeleteBusinessLogic
    {
        void Delete(List<string> queueIdList);
    }
}
