/*
 * Holds the two identifiers of a lab ordered test, both starting as empty strings rather than
 * null.
 */
namespace GalraNo.Interfaces.QueueManager.LabResults
{
    public class LabOrderedTestWrapper
    {
        public string NgOrderedTestId { get; set; }
        public string UserFriendlyTestId { get; set; }

        public LabOrderedTestWrapper()
        {
            NgOrderedTestId = string.Empty;
            UserFriendlyTestId = string.Empty;
        }
    }
}
