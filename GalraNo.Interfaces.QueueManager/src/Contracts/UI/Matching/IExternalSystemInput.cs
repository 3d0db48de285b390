/*
 * Collects an external system choice for the given lab panel.
 */
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
    public interface IExternalSystemInput
    {
        ExternalSystemInputResult GetExternalSystemInput(LabPanel panel);
    }
}
