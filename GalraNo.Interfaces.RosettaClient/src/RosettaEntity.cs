/*
 * Holds the two enums that label a displayed item's kind and its run state.
 */
using System;

namespace GalraNo.Interfaces.RosettaClient
{
    public class RosettaEntity
    {
        public enum Type { Service = 0, DSN = 1, Agent = 2, MessageConsolidator = 3 };
        public enum Status { Running = 0, Stopped = 1, Unknown = 2 };
    }
}
