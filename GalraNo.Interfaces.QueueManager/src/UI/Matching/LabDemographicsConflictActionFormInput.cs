using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.Contracts.UI;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    /// <summary>
    /// Asks how to resolve a conflict between the person picked and the demographics of the lab order the
    /// results belong to: keep the person (Yes), match the lab order instead (No), or stop (Cancel).
    /// (Its own source was not in the repo; written from ILabDemographicsConflictInput.)
    /// </summary>
    public class LabDemographicsConflictActionFormInput : ILabDemographicsConflictInput
    {
        public const string Caption = "Lab Order Demographics Conflict";
        public const string Question =
            "The selected person does not match the demographics of the associated lab order.\n\n" +
            "Yes: match the selected person anyway.\nNo: match the lab order instead.\nCancel: do nothing.";

        public LabDemographicsConflictAction GetActionToTake()
        {
            return ToAction(MessageBox.Show(Question, Caption, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning));
        }

        /// <summary>The action a button of the question stands for.</summary>
        public static LabDemographicsConflictAction ToAction(DialogResult answer)
        {
            switch (answer)
            {
                case DialogResult.Yes: return LabDemographicsConflictAction.MatchPerson;
                case DialogResult.No: return LabDemographicsConflictAction.MatchLabOrder;
                default: return LabDemographicsConflictAction.Cancel;
            }
        }
    }
}
