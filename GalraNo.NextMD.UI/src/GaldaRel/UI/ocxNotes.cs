using System;
using System.Text;
using System.Web;
using System.Windows.Forms;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>The notes kept on a portal item, shown one after another as HTML.</summary>
    public class ocxNotes : UserControl, System.ComponentModel.ISupportInitialize
    {
        // The designers of the forms that hold the control begin and end its initialization; it has nothing to defer.
        public void BeginInit() { }

        public void EndInit() { }

        private WebBrowser m_Browser;

        public ocxNotes()
        {
            m_Browser = new WebBrowser();
            m_Browser.Name = "m_Browser";
            m_Browser.Dock = DockStyle.Fill;
            Controls.Add(m_Browser);
        }

        /// <summary>The notes shown.</summary>
        public GaldaRelObjectNoteCollection Data { get; set; }

        /// <summary>Background colour of the page (an HTML colour); white where none is set.</summary>
        public string HTMLBackColor { get; set; }

        /// <summary>Shows the notes again.</summary>
        public void RefreshData()
        {
            StringBuilder html = new StringBuilder();
            html.Append("<html><body style=\"background-color:" + (string.IsNullOrEmpty(HTMLBackColor) ? "white" : HTMLBackColor) + "\">");
            if (Data != null)
                foreach (GaldaRelObjectNote note in Data)
                    html.Append("<p><b>" + HttpUtility.HtmlEncode(note.CreatedBy) + "</b> " + note.CreateTimeStamp.ToString() + "<br/>" +
                        HttpUtility.HtmlEncode(note.Text) + "</p>");
            html.Append("</body></html>");
            m_Browser.DocumentText = html.ToString();
        }
    }
}
