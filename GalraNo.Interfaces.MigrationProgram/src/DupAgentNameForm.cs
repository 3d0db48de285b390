using System.Windows.Forms;

namespace GalraNo.Interfaces.MigrationProgram
{
    /// <summary>
    /// Asks for a new name for an agent whose name another database's agent already has; the
    /// proposed name is filled in.
    /// </summary>
    public class DupAgentNameForm : Form
    {
        public TextBox textBoxAgentName = new TextBox();

        public DupAgentNameForm(string proposedName)
        {
            Text = "Duplicate Agent Name";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ClientSize = new System.Drawing.Size(300, 70);
            Label label = new Label { Text = "Agent name:", Left = 10, Top = 12, Width = 80 };
            textBoxAgentName.SetBounds(90, 10, 200, 20);
            textBoxAgentName.Text = proposedName;
            Button ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Left = 215, Top = 38 };
            AcceptButton = ok;
            Controls.AddRange(new Control[] { label, textBoxAgentName, ok });
        }
    }
}
