/*
 * Turns the two batch export commands into calls on the injected input object, which shows the
 * export screen for practice or for provider; no other state is kept.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing
{
    public class AppBatchExportBL : IAppBatchExportBL
    {
        public AppBatchExportBL(IAppBatchExportInput batchExportInput)
        {
            // A null input is rejected here, so both Create methods can call Input without checks.
            if (batchExportInput == null)
            {
                throw new ArgumentNullException("BatchExportInput");
            }

            Input = batchExportInput;
        }

        private IAppBatchExportInput Input { get; set; }

        public void CreateBatchByPractice()
        {
            Input.ShowBatchExportByPractice();
        }

        public void CreateBatchByProvider()
        {
            Input.ShowBatchExportByProvider();
        }
    }
}
