/*
 * Contract that attempts automatic matching over a list of messages and returns the resulting
 * AutoMatchID list.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public interface IAutoMatchBL
    {
        List<AutoMatchID> AutoMatch(List<IMessage> messages);
    }
}
