using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>
    /// Picks one of the demographic templates for a banner link: lists the templates by display name and,
    /// on OK, gives the chosen template's name and display name.
    /// </summary>
    public class SelectTemplateForm : Form
    {
        private readonly ListBox m_list = new ListBox();
        private readonly List<TemplateData> m_templates;

        public SelectTemplateForm(List<TemplateData> templates)
        {
            m_templates = templates ?? new List<TemplateData>();
            TemplateName = string.Empty;
            DisplayName = string.Empty;
            Text = "Select Template";
            SelectListForm.Build(this, m_list, m_templates.Select(t => t.DisplayName).ToList(), Accept);
        }

        public string TemplateName { get; private set; }
        public string DisplayName { get; private set; }

        private bool Accept()
        {
            if (m_list.SelectedIndex < 0)
                return false;
            var template = m_templates[m_list.SelectedIndex];
            TemplateName = template.TemplateName;
            DisplayName = template.DisplayName;
            return true;
        }
    }

    /// <summary>Picks one of the demographic tables for a banner field; on OK, gives the chosen table's name.</summary>
    public class SelectTableForm : Form
    {
        private readonly ListBox m_list = new ListBox();

        public SelectTableForm(List<string> tables)
        {
            TableName = string.Empty;
            Text = "Select Table";
            SelectListForm.Build(this, m_list, tables ?? new List<string>(), Accept);
        }

        public string TableName { get; private set; }

        private bool Accept()
        {
            if (m_list.SelectedIndex < 0)
                return false;
            TableName = (string)m_list.SelectedItem;
            return true;
        }
    }

    /// <summary>The layout both pick lists share: the list, and OK and Cancel buttons.</summary>
    internal static class SelectListForm
    {
        internal static void Build(Form form, ListBox list, List<string> items, System.Func<bool> accept)
        {
            form.FormBorderStyle = FormBorderStyle.FixedDialog;
            form.StartPosition = FormStartPosition.CenterParent;
            form.MinimizeBox = false;
            form.MaximizeBox = false;
            form.ClientSize = new System.Drawing.Size(300, 340);
            list.SetBounds(8, 8, 284, 290);
            list.Items.AddRange(items.Cast<object>().ToArray());
            var ok = new Button { Text = "OK", DialogResult = DialogResult.None };
            ok.SetBounds(136, 306, 75, 25);
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            cancel.SetBounds(217, 306, 75, 25);
            ok.Click += (s, e) => { if (accept()) form.DialogResult = DialogResult.OK; };
            list.DoubleClick += (s, e) => { if (accept()) form.DialogResult = DialogResult.OK; };
            form.Controls.Add(list);
            form.Controls.Add(ok);
            form.Controls.Add(cancel);
            form.AcceptButton = ok;
            form.CancelButton = cancel;
        }
    }
}
