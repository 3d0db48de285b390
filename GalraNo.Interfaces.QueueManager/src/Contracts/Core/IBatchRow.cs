/*
 * Describes one batch as a row of data: its unique id, name, agent name and type, its state as a
 * QuaviNiatryState.State, and the counts of total, succeeded and failed items. Every property is
 * settable, so a row can be filled in one field at a time.
 */
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.QueueManager.Contracts.Core
{
    public interface IBatchRow
    {
        System.Guid UniqId
        {
            get;
            set;
        }

        string Name
        {
            get;
            set;
        }

        string AgentName
        {
            get;
            set;
        }

        string Type
        {
            get;
            set;
        }

        QuaviNiatryState.State State
        {
            get;
            set;
        }

        int TotalItems
        {
            get;
            set;
        }

        int SuccessCount
        {
            get;
            set;
        }

        int FailureCount
        {
            get;
            set;
        }
    }
}
