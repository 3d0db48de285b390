/*
 * Collects categories from the user, starting from the record's original categories, which are
 * passed in.
 */
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
    public interface ICategoryInput
    {
        CategoryInputResult GetCategoryInput(List<Category> originalCategories);
    }
}
