/*
 * Asks the user in a modal confirmation dialog whether to revert a number of rows, and returns
 * Proceed only for Yes.
 */
using System.Windows.Forms;

using GalraNo.Interfaces.QueueManager.Contracts.UI;



namespace GalraNo.Interfaces.QueueManager.UI
{
    public class RevertFormInput : IRevertInput
    {
        public RevertAction GetInput(int rowCount)
        {
            string question = GetQuestion( rowCount );

			ConfirmForm form = new ConfirmForm("Confirm Revert", question);
			if (form.ShowDialog() == DialogResult.Yes)
				return RevertAction.Proceed;
			// Any other dialog result, including closing the window, gives Cancel.
			return RevertAction.Cancel;
        }

        private string GetQuestion(int rowCount)
        {
            string question;
            // Only a count of 1 gets the singular wording. Any other count, including 0, uses the
            // plural sentence; for example, 3 gives "revert these 3 rows?".
            if (rowCount == 1)
            {
                question = "Are you sure you wish to revert this row?";
            }
            else
            {
                question = "Are you sure you wish to revert these " + rowCount + " rows?";
            }

            return question;
        }
    }
}
