/*
 * Plain batch record serving as both IBatch and IBatchRow, carrying name, agent, type, state and
 * item counts; BatchGridRowHelper fills it from a grid row.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Core
{
    public class Batch : IBatch, IBatchRow
    {

        public int PendingCount { get; set; }

        public Guid UniqId { get; set; }

        public string Name { get; set; }

        public string AgentName { get; set; }

        public string Type { get; set; }

        public QuaviNiatryState.State State { get; set; }

        public int TotalItems { get; set; }

        public int SuccessCount { get; set; }

        public int FailureCount { get; set; }
    }
}
