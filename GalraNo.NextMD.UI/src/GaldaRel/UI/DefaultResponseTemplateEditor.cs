/*
 * Wraps an EmailTemplateEditor with two text boxes for a default response's name and subcategory.
 * Setting WebText hands the object to the inner editor and copies Name and SubCategory into the
 * boxes. Edits in either box are written straight back to the inner editor's WebText, followed by
 * FireChangedEvent. DataChanged has no storage of its own and subscribes handlers to the inner
 * editor's event, so template edits and edits to the two boxes reach the same listeners.
 */
using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.UI;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.UI
{
	partial class DefaultResponseTemplateEditor : ocxUserControlBase
    {
		public DefaultResponseTemplateEditor()
		{
			InitializeComponent();
            // Hides the inner editor's restore, publish and save buttons; the inner WebText setter
            // hides them again whenever it is given a GaldaRelPracticeDefaultResponse.
            this.emailTemplateEditor1.WebText = null;
            this.emailTemplateEditor1.RestoreDefaultButtonVisible = false;
            this.emailTemplateEditor1.PublishButtonVisible = false;
            this.emailTemplateEditor1.SaveButtonVisible = false;
		}

        [System.Xml.Serialization.XmlIgnore]
        public GaldaRelTemplatedText WebText
        {
            get 
            {
                return emailTemplateEditor1.WebText; 
            }
            set 
            {
                // A null value is ignored, so the boxes and the inner editor keep the previous
                // object.
                if (value == null)
                {
                    return;
                }
                this.emailTemplateEditor1.WebText = value;
                this.txtName.Text = value.Name;
                // Assumes the text is a GaldaRelPracticeDefaultResponse; any other type makes the
                // cast yield null and this line throws.
                this.txtCategory.Text = (value as GaldaRelPracticeDefaultResponse).SubCategory;
            }
        }

        #region "Events"

        public event EventHandler DataChanged
        {
            add { emailTemplateEditor1.DataChanged += value; }
            remove { emailTemplateEditor1.DataChanged -= value; }
        }
        #endregion

        private void txtName_TextChanged(object sender, EventArgs e)
        {
            // Does nothing before a WebText is set. A Name change does not pass through the
            // template box, so the change event is raised by hand.
            if (this.emailTemplateEditor1.WebText != null)
            {
                this.emailTemplateEditor1.WebText.Name = this.txtName.Text;
                this.emailTemplateEditor1.FireChangedEvent();
            }
        }

        private void txtCategory_TextChanged(object sender, EventArgs e)
        {
            string oldVal = this.txtCategory.Text;
            if (this.emailTemplateEditor1.WebText != null)
            {
                (this.emailTemplateEditor1.WebText as GaldaRelPracticeDefaultResponse).SubCategory = txtCategory.Text;
                // oldVal is read after the change, so it holds the new text: "Lab" raises
                // DataChanged, "Lab " does not, and an empty box does.
                if (string.IsNullOrEmpty(oldVal) || oldVal.Substring(oldVal.Length - 1, 1) != " ")
                {
                    this.emailTemplateEditor1.FireChangedEvent();
                }
            }
        }

        private void txtCategory_MouseClick(object sender, MouseEventArgs e)
        {
            // Clears the placeholder on click; the cleared text raises TextChanged, which stores
            // an empty SubCategory.
            if (this.txtCategory.Text == "<Sub Category Name Here>")
            {
                this.txtCategory.Text = string.Empty;
            }
        }

        private void txtName_MouseClick(object sender, MouseEventArgs e)
        {
            if (this.txtName.Text == "<New Default Response>")
            {
                this.txtName.Text = string.Empty;
            }
        }
	}
}
