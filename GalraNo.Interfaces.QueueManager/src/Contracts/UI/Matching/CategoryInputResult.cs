/*
 * Carries a list of Category values gathered for a match, plus the inherited outcome and error.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
	using System.Collections.Generic;
	using IREM;

    public class CategoryInputResult : BaseMatchInputResult
    {
		public CategoryInputResult()
		{ }

        public List<Category> Input { get; set; }
    }
}
