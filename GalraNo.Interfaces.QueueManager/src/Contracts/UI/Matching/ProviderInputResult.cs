/*
 * Carries the Provider gathered for a match, plus the inherited outcome and error.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
	using IREM;

    public class ProviderInputResult : BaseMatchInputResult
    {
		public ProviderInputResult()
		{ }

		public Provider Input { get; set; }
    }
}
