using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing
{
    public partial class BatchDetailControl: System.Windows.Forms.UserControl, IMessageSelectionListener<IBatch>
    {
        #region Constructors 

        public BatchDetailControl()
        {
            InitializeComponent();
        }

        #endregion

        #region Form Control Events

        private void BatchDetailControl_Load(object sender, EventArgs e)
        {

        }
        #endregion

        #region Private Methods

        /// <summary>
        /// Given a batch, sets it as the batch currently being displayed. If the given batch is null, this method
        /// clears the display.
        /// </summary>
        /// <param name="batch">The batch to display</param>
        public void DisplayBatch(IBatch batch)
        {
            if (batch == null)
            {
                DisplayNullBatch();
                return;
            }
            DisplayNonNullBatch(batch);
        }

        /// <summary>
        /// Removes all values being displayed in the UI. Sets statistics as empty, 
        /// and hides the progress bar and the statistic labels.
        /// </summary>
        private void DisplayNullBatch()
        {
            batchNameLabel.Text = string.Empty;
            batchSizeValueLabel.Text = string.Empty;
            successValueLabel.Text = string.Empty;
            failuresValueLabel.Text = string.Empty;
            pendingValueLabel.Text = string.Empty;
            // Value labels are emptied rather than hidden, and the name label stays visible but
            // blank. Until the first selection, the designer texts ("0", "Batch Name") show.
            SetVariableLabelsVisibility(false);
        }

        /// <summary>
        /// Given a batch, displays its information in the batch details control. Shows UI elements that are hidden 
        /// when no batch is loaded in the display.
        /// </summary>
        /// <param name="batch">The batch whose properties will be shown in the UI</param>
        private void DisplayNonNullBatch(IBatch batch)
        {
            // Progress is computed before any label changes, so if this call throws, the panel
            // keeps showing the previous batch unchanged.
            int progress = BatchProgressHelper.CalculateProgress(batch);

            batchNameLabel.Text = batch.Name;
            batchSizeValueLabel.Text = batch.TotalItems.ToString();
            successValueLabel.Text = batch.SuccessCount.ToString();
            failuresValueLabel.Text = batch.FailureCount.ToString();
            pendingValueLabel.Text = batch.PendingCount.ToString();
            progressBar.Value = progress;

            SetVariableLabelsVisibility(true);
        }
       
        /// <summary>
        /// Toggles only the caption labels and the progress bar. Value labels stay visible and rely
        /// on being blanked.
        /// </summary>
        private void SetVariableLabelsVisibility(bool visible)
        {
            batchSizeLabel.Visible = visible;
            successesLabel.Visible = visible;
            pendingLabel.Visible = visible;
            failuresLabel.Visible = visible;
            progressBar.Visible = visible;
        }
        #endregion

        #region IMessageSelectionListener

        /// <summary>
        /// Blanks the panel when the list is null, empty or holds more than one batch, so only a
        /// single selection fills it.
        /// </summary>
        public void NewMessageSelection(List<IBatch> selectedMessages)
        {
            // We will only display the batch detail if they have selected exactly 1 batch.
            if (selectedMessages == null || selectedMessages.Count != 1)
            {
                DisplayBatch(null);
                return;
            }

            // The single entry goes straight to DisplayNonNullBatch, skipping DisplayBatch's null
            // check on the batch itself.
            DisplayNonNullBatch(selectedMessages[0]);
        }
        #endregion
    }
}
