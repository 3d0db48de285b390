/*
 * Carries the outcome of one match change as a status and an error text, and renders both as a
 * single readable line.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    public class MatchChangeResult
    {
        public MatchChangeStatus Status { get; set; }

        public string Error { get; set; }

        public override string ToString()
        {
            string matchChangeString = "MatchChangeStatus: " + Status.ToString() + ".";

            // Error text is added only for the Error status, giving e.g. "MatchChangeStatus:
            // Error. Error: x"; every other status yields just the status sentence.
            if (Status == MatchChangeStatus.Error)
            {
                matchChangeString += " Error: " + Error;
            }

            return matchChangeString;
        }
    }
}
