 /*
  * Pairs a queue id with its auto-match level, both kept as strings.
  */
 namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public class AutoMatchID
    {
        public string QueueId { get; set; }
        public string AutoMatchLevel { get; set; }
    }
}
