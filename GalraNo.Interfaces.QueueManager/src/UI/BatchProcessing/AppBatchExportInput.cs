/*
 * Opens the batch export dialog in a chosen mode: each Show method passes its BatchExportTypes
 * value to OpenFormWithMode, which builds a BatchExportForm from the stored user and batch export
 * logic and shows it modally. The constructor rejects a null user or logic, so every form opened
 * here receives both.
 */
using System;
using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;
using GalraNo.Interfaces.QueueManager.UI.BatchProcessing;

namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing
{
    public class AppBatchExportInput : IAppBatchExportInput
    {
        public AppBatchExportInput(IUser user, IBatchExportBL bl)
        {
            if (user == null)
            {
                throw new ArgumentNullException("User");
            }
            if (bl == null)
            {
                throw new ArgumentNullException("BatchExportBL");
            }
            User = user;
            BL = bl;
        }

        IUser User { get; set; }
        IBatchExportBL BL { get; set; }

        public void ShowBatchExportByEnterprise()
        {
            OpenFormWithMode(BatchExportTypes.Enterprise);
        }

        public void ShowBatchExportByPractice()
        {
            OpenFormWithMode(BatchExportTypes.Practice);
        }

        public void ShowBatchExportByProvider()
        {
            OpenFormWithMode(BatchExportTypes.Provider);
        }

        private void OpenFormWithMode(BatchExportTypes type)
        {
            // ShowDialog blocks until the form closes, so each Show call returns only after the
            // user finishes or closes the export.
            var form = new BatchExportForm(User, BL, type);
            form.ShowDialog();
        }
    }
}
