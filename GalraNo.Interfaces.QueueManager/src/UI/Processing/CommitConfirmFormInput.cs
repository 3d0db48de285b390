using System.Collections;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.UI;

namespace GalraNo.Interfaces.QueueManager.UI.Processing
{
    /// <summary>
    /// Captures confirmation input from user for committing certain rows in the Process Queue.
    /// </summary>
    public class CommitConfirmFormInput : ICommitConfirmInput
	{
	    /// <summary>
	    /// Gets whether to proceed with the commit operation.
	    /// </summary>
	    /// <param name="rowsAffected">Number of rows to be affected by this operation.</param>
	    /// <returns>Input action indicating how to proceed</returns>
	    public CommitConfirmAction GetConfirmInput( int rowsAffected )
	    {
	        string question = GetQuestionString( rowsAffected );
	        ConfirmForm confirmForm = new ConfirmForm( "Commit Confirmation", question );
            // ConfirmForm sets no Cancel button, so closing the window returns Cancel rather than
            // No. Anything but Yes is treated as cancel here.
            DialogResult result = confirmForm.ShowDialog();
            return result == DialogResult.Yes ? 
                CommitConfirmAction.Proceed : 
                CommitConfirmAction.Cancel;
	    }

        private string GetQuestionString( int rowsAffected )
        {
            // For 1 this reads "this row"; for 5 it reads "these 5 rows". A count of 0 still uses
            // the plural form.
            return rowsAffected == 1 ?
                   "Are you sure you wish to commit this row?" :
                   "Are you sure you wish to commit these " + rowsAffected + " rows?";
        }
	}
}
