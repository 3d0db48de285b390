using System;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>Tells that the text of a template editor has changed.</summary>
    public delegate void evtHTMLUpdated(string innerHTML);

    /// <summary>How a template editor shows its text.</summary>
    public enum EmailTemplateHtmlEditorMode
    {
        WYSIWYG,
        Source
    }

    /// <summary>The kind of text a template editor holds.</summary>
    public enum EmailTemplateHtmlEditorType
    {
        Html,
        PlainText
    }

    /// <summary>
    /// Edits the text of a notification template (HTML, plain text or text message). An empty template
    /// shows the default text; each change of the text is told through onHTMLUpdated.
    /// </summary>
    public class EmailTemplateHtmlEditor : UserControl
    {
        private TextBox m_txtEditor;
        private bool m_Loading;

        public event evtHTMLUpdated onHTMLUpdated;

        public EmailTemplateHtmlEditor()
        {
            m_txtEditor = new TextBox();
            m_txtEditor.Name = "m_txtEditor";
            m_txtEditor.Multiline = true;
            m_txtEditor.ScrollBars = ScrollBars.Both;
            m_txtEditor.Dock = DockStyle.Fill;
            m_txtEditor.TextChanged += m_txtEditor_TextChanged;
            Controls.Add(m_txtEditor);
        }

        public EmailTemplateHtmlEditorMode EditorMode { get; set; }

        public EmailTemplateHtmlEditorType EditorType { get; set; }

        /// <summary>The text a new, empty template starts with.</summary>
        public string DefaultText { get; set; }

        /// <summary>The template's text; an empty one shows the default text.</summary>
        public string HTMLText
        {
            get { return m_txtEditor.Text; }
            set
            {
                m_Loading = true;
                try
                {
                    m_txtEditor.Text = string.IsNullOrEmpty(value) ? (DefaultText ?? string.Empty) : value;
                }
                finally
                {
                    m_Loading = false;
                }
            }
        }

        private void m_txtEditor_TextChanged(object sender, EventArgs e)
        {
            if (!m_Loading && onHTMLUpdated != null)
                onHTMLUpdated(m_txtEditor.Text);
        }
    }
}
