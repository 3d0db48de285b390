/*
 * General pre-processing hook on a message row, with the same shape as the allergy and lab-result
 * pre-processors.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.Processing
{
    public interface IMessagePreProcessor
    {
        void PreProcessMessage(IMessageRow messageRow);
    }
}
