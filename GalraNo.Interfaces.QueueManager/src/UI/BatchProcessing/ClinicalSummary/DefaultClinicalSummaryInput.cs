/*
 * Shows a modal form built from the stored user and repository to collect clinical summary input,
 * returning the form's result when confirmed and a cancelled result otherwise.
 */
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using System.Windows.Forms;

namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing.ClinicalSummary
{
    public class DefaultClinicalSummaryInput : IClinicalSummaryInput
    {
        public DefaultClinicalSummaryInput(IUser user,
            IBatchProcessingRepository batchProcessingRepository)
        {
            User = user;
            Repository = batchProcessingRepository;
        }

        private IUser User { get; set; }

        private IBatchProcessingRepository Repository { get; set; }

        public IClinicalSummaryInputResult GetInput()
        {
            // The using block disposes the form once the dialog closes, even when its result is
            // returned early.
            using (var input = new NewClinicalSummaryForm(User, Repository))
            {
                if (input.ShowDialog() == DialogResult.OK)
                {
                    return input.Result;
                }
            }

            // Any dialog result other than OK ends here as a cancelled result, not null.
            return new ClinicalSummaryInputResult
            {
                IsCancelled = true
            };
        }
    }
}
