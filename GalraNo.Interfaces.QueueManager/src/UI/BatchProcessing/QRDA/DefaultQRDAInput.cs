/*
 * Collects the settings for a new QRDA batch by showing NewQRDAForm modally with the stored user
 * and repository. It returns the form's Result when the dialog closes with OK, and otherwise a
 * result flagged IsCancelled.
 */
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QRDA;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing.QRDA
{
    public class DefaultQRDAInput : IQRDAInput
    {
        public DefaultQRDAInput(IUser user, IBatchProcessingRepository batchProcessingRepository)
        {
            User = user;
            Repository = batchProcessingRepository;
        }

        private IUser User { get; set; }
        private IBatchProcessingRepository Repository { get; set; }

        public QRDAInputResult GetInput()
        {
            using (NewQRDAForm inputDialog = new NewQRDAForm(User, Repository))
            {
                if (inputDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    return inputDialog.Result;
                }
            }

            // Reached on Cancel or any other non-OK close, so callers test IsCancelled instead of
            // receiving the form's null Result.
            return new QRDAInputResult { IsCancelled = true };
        }
    }
}
