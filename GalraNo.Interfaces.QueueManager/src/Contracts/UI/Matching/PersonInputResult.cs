/*
 * Carries the Demographics gathered for a match, plus the inherited outcome and error.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
	using IREM;

    public class PersonInputResult : BaseMatchInputResult
    {
		public PersonInputResult()
		{ }

        public Demographics Input { get; set; }
    }
}
