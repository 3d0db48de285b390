/*
 * Runs reprocessing through a modal Windows Forms dialog. Each Reprocess call builds a new
 * QueueMessageProcessForm around the ReprocessBusinessLogic given at construction and hands it the
 * message list. ShowDialog blocks until the form closes, and the call then returns the
 * ReprocessResult the form holds.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.UI.Processing
{
    public class FormReprocessBusinessLogic : IReprocessBusinessLogic
    {
        public FormReprocessBusinessLogic(ReprocessBusinessLogic reprocessBL)
        {
            if (reprocessBL == null)
            {
                throw new System.ArgumentNullException("ReprocessBusinessLogic");
            }

            ReprocessBL = reprocessBL;
        }

        private ReprocessBusinessLogic ReprocessBL { get; set; }

        public ReprocessResult Reprocess(List<IMessage> messageList)
        {
            var processQueueForm = new QueueMessageProcessForm(ReprocessBL);
            processQueueForm.MessageList = messageList;
            processQueueForm.ShowDialog();

            return processQueueForm.ReprocessResult;
        }
    }
}
