/*
 * A dialog for editing a comment in a rich text editor limited to 1000 characters, with OK and
 * Cancel results.
 */
using GalraNo.GaldaRel.Practice;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
   internal partial class frmEnterComment : FormBase
   {
      public frmEnterComment()
         : base()
      {
         InitializeComponent();
         this.m_richTextEditor.MaxLength = 1000; // MAX_COMMENT_LENGTH
      }

      public string CommentText
      {
         // The text is kept only in the editor; the hidden m_txtComment box is never read or
         // written here.
         get { return m_richTextEditor.Text; }
         set { m_richTextEditor.Text = value; }
      }

      public void AddResponsesVariables(params object[] parms)
      {
         m_richTextEditor.AddVariables(parms);
      }

      public DefaultResponseCategory DefaultResponseCategory
      {
         get
         {
            return m_richTextEditor.CurrentCategory;
         }
         set
         {
            // Comment of form
            m_richTextEditor.CurrentCategory = DefaultResponseCategory.CommentOfForm;
         }
      }
   }
}
