/*
 * Carries the LabOrderWrapper gathered for a match, plus the inherited outcome type and error.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
	using GalraNo.Interfaces.QueueManager.LabResults;

    public class LabOrderInputResult : BaseMatchInputResult
    {
		public LabOrderInputResult()
		{ }

        public LabOrderWrapper Input { get; set; }
    }
}
