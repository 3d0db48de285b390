namespace GalraNo.GaldaRel.Contracts
{
    // The notification screen keeps an event's own id and its portal practice besides.
    public partial class EPMEvents
    {
        public string EventId { get; set; }

        public string NxPracticeId { get; set; }
    }
}
