using System.Collections.Generic;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// An export trigger of the earlier engine: its name, the table it sits on and the agent event
    /// option (subscription) that takes its place.
    /// </summary>
    public class TriggerItem
    {
        public TriggerItem(string name, string table, string subEvent)
        {
            this.name = name;
            this.table = table;
            this.subEvent = subEvent;
        }

        public readonly string name;
        public readonly string table;
        public readonly string subEvent;
    }

    /// <summary>The earlier engine's export triggers, by kind of agent.</summary>
    public static class TriggerList
    {
        /// <summary>The person insert and update triggers of demographics export agents.</summary>
        public static List<TriggerItem> DemographicsTriggers()
        {
            return new List<TriggerItem>
            {
                new TriggerItem("Person_Ins_tr", "person", "PersonInsert"),
                new TriggerItem("Person_Upd_tr", "person", "PersonUpdate")
            };
        }
    }
}
