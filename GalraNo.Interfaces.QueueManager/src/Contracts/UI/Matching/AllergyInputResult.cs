/*
 * Carries the Allergy gathered for a match, plus the inherited outcome and error.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
	using IREM;

    public class AllergyInputResult : BaseMatchInputResult
    {
		public AllergyInputResult()
		{ }

		public Allergy Input { get; set; }
    }
}
