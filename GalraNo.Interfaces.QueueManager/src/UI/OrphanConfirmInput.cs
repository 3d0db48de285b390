using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.Contracts.UI;

namespace GalraNo.Interfaces.QueueManager.UI
{
    /// <summary>
    /// Displays a Yes / No confirmation for orphaning a given set of action rows.
    /// </summary>
	public class OrphanConfirmInput : IOrphanConfirmInput
	{
	    /// <summary>
	    /// Gets the input required to determine whether to proceed with orphan operation.
	    /// </summary>
	    /// <param name="rowCount">Number of rows being orphaned.</param>
	    /// <returns>Result representing what to do with the orphan row</returns>
	    public OrphanAction GetInput( int rowCount )
	    {
	        // Only Yes proceeds. No, or closing the window, cancels the orphan.
	        string question = GetQuestionString( rowCount );
            ConfirmForm confirmForm = new ConfirmForm( "Orphan Confirmation", question );
            if ( confirmForm.ShowDialog() != DialogResult.Yes )
            {
                return OrphanAction.Cancel;
            }
            return OrphanAction.Proceed;
	    }

        /// <summary>
        /// Exactly one row gives "this row". Any other count, 0 included, gives e.g. "these 3
        /// rows".
        /// </summary>
        public static string GetQuestionString( int rowsAffected )
        {
            return rowsAffected == 1 ?
                   "Are you sure you wish to orphan this row?" :
                   "Are you sure you wish to orphan these " + rowsAffected + " rows?";
        }
    }
}
