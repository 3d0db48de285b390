using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.LocalUserSettings;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    /// <summary>
    /// Asks the user for a message's categories on the category form, starting from the ones it has.
    /// (Written from ICategoryInput and MatchCategoryForm, after LocationFormInput.)
    /// </summary>
    public class CategoryFormInput : ICategoryInput
    {
        private readonly FormSetting formSetting;

        public CategoryFormInput(FormSetting formSetting)
        {
            this.formSetting = formSetting;
        }

        public CategoryInputResult GetCategoryInput(List<Category> originalCategories)
        {
            using (var form = new MatchCategoryForm())
            {
                form.FormSettings = this.formSetting;
                form.SelectedCategories = originalCategories ?? new List<Category>();
                if (form.ShowDialog() != DialogResult.OK)
                {
                    return new CategoryInputResult { Type = MatchInputType.Cancelled };
                }

                return new CategoryInputResult { Type = MatchInputType.Matched, Input = form.SelectedCategories };
            }
        }
    }
}
