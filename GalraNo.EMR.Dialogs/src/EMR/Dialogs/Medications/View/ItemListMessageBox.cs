using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    /// <summary>A message box that lists items (one a line) under a heading.</summary>
    public class ItemListMessageBox
    {
        public DialogResult Show(string caption, string heading, IEnumerable<string> items)
        {
            using (Form form = new Form { Text = caption, StartPosition = FormStartPosition.CenterParent, Size = new Size(360, 320), MinimizeBox = false, MaximizeBox = false, ShowInTaskbar = false })
            {
                Label label = new Label { Text = heading, Dock = DockStyle.Top, Height = 22 };
                ListBox list = new ListBox { Dock = DockStyle.Fill };
                if (items != null)
                {
                    foreach (string item in items)
                        list.Items.Add(item);
                }
                Button ok = new Button { Text = "OK", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
                form.Controls.Add(list);
                form.Controls.Add(label);
                form.Controls.Add(ok);
                form.AcceptButton = ok;
                form.CancelButton = ok;
                return form.ShowDialog();
            }
        }
    }
}
