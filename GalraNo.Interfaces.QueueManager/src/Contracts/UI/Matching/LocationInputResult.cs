/*
 * Carries a location as a plain string, plus the inherited outcome and error.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
	using IREM;

    public class LocationInputResult : BaseMatchInputResult
    {
		public LocationInputResult()
		{ }

        public string Input { get; set; }
    }
}
