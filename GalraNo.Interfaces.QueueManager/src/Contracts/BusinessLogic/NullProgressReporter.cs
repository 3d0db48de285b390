/*
 * Progress reporter whose methods do nothing; ReprocessBusinessLogic uses it by default, so its
 * progress calls need no null check.
 */
using GalraNo.Interfaces.QueueManager.Contracts.UI;

namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public class NullProgressReporter : IProgressReporter
    {
        public void Reset()
        {
        }
        public void SetAsComplete()
        {
        }
        public void UpdateProgress(int percentComplete)
        {
        }
    }
}
