/*
 * Asks the user through Yes/No message boxes whether to start or finish a batch, mapping Yes to
 * Proceed and any other answer to Cancel; Preview only shows the count.
 */
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;
using System.Windows.Forms;

namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing
{
	public class QualityReportingProceedInput : IQualityReportingProceedInput
	{
		#region IQualityReportingProceedInput Members

		public ProceedStatus GetStartInput(int recordCount)
		{
			// The count leads the prompt, so 12 gives "12 Patient Records Found. Proceed?".
			DialogResult dResult = MessageBox.Show(
				recordCount + " " + "Patient Records Found. Proceed?", 
				"Confirm", 
				MessageBoxButtons.YesNo
				);

			if (dResult == DialogResult.Yes)
			{
				return ProceedStatus.Proceed;
			}
			else
			{
				return ProceedStatus.Cancel;
			}
		}

		public ProceedStatus GetFinishInput()
		{
			// Unlike the start prompt, this one shows no count.
			DialogResult dResult = MessageBox.Show(
				"The Batch is not Finished Processing Patients. Proceed Anyway?",
				"Confirm",
				MessageBoxButtons.YesNo
				);

			if (dResult == DialogResult.Yes)
			{
				return ProceedStatus.Proceed;
			}
			else
			{
				return ProceedStatus.Cancel;
			}
		}

		/// <summary>Shows how many patient records a batch would take.</summary>
		public void Preview(int count)
		{
			MessageBox.Show(count + " " + "Patient Records Found.", "Preview");
		}

		#endregion
	}
}
