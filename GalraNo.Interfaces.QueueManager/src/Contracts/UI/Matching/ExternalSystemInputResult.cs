/*
 * Carries the ExternalSystem gathered for a match, plus the inherited outcome and error.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
	using IREM;

    public class ExternalSystemInputResult : BaseMatchInputResult
    {
		public ExternalSystemInputResult()
		{ }

		public ExternalSystem Input { get; set; }
    }
}
