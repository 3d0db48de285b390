using System.Drawing;
using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    /// <summary>
    /// Asks the user for the external system (name and id) a lab panel came from. (Its own form was not
    /// in the repo; written from IExternalSystemInput: a small dialog with the two fields.)
    /// </summary>
    public class ExternalSystemFormInput : IExternalSystemInput
    {
        public ExternalSystemInputResult GetExternalSystemInput(LabPanel panel)
        {
            using (var form = new Form())
            {
                form.Text = "Match External System";
                form.FormBorderStyle = FormBorderStyle.FixedDialog;
                form.StartPosition = FormStartPosition.CenterParent;
                form.MinimizeBox = form.MaximizeBox = false;
                form.ClientSize = new Size(320, 110);
                var nameBox = new TextBox { Location = new Point(90, 12), Width = 218 };
                var idBox = new TextBox { Location = new Point(90, 42), Width = 218 };
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(152, 76) };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(233, 76) };
                form.Controls.AddRange(new Control[]
                {
                    new Label { Text = "Name:", Location = new Point(12, 15), AutoSize = true }, nameBox,
                    new Label { Text = "Id:", Location = new Point(12, 45), AutoSize = true }, idBox, ok, cancel
                });
                form.AcceptButton = ok;
                form.CancelButton = cancel;

                if (form.ShowDialog() != DialogResult.OK)
                {
                    return new ExternalSystemInputResult { Type = MatchInputType.Cancelled };
                }

                return ToResult(nameBox.Text, idBox.Text);
            }
        }

        /// <summary>Matched with the trimmed name and id when both are given; cancelled otherwise.</summary>
        public static ExternalSystemInputResult ToResult(string name, string id)
        {
            var system = new ExternalSystem((name ?? string.Empty).Trim(), (id ?? string.Empty).Trim());
            if (system.Name.Length == 0 || system.Id.Length == 0)
            {
                return new ExternalSystemInputResult { Type = MatchInputType.Cancelled };
            }

            return new ExternalSystemInputResult { Type = MatchInputType.Matched, Input = system };
        }
    }
}
