using System;
using System.Drawing;
using System.Collections.Generic;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
   /// <summary>
   /// Empty Template Set Warning Dialog
   /// </summary>
   internal partial class frmEmptyTemplateSetWarning : FormBase
   {
      /// <summary>
      /// Selected Action on close of dialog
      /// </summary>
      public enum SelectedActions
      {
         /// <summary>
         /// Publish As Is
         /// </summary>
         PublishAsIs,

         /// <summary>
         /// Cancel
         /// </summary>
         Cancel,

         /// <summary>
         /// Save, but don't publish
         /// </summary>
         SaveDontPublish
      }

      private List<string> m_EmptyTemplates;
      private SelectedActions m_SelectedAction = SelectedActions.Cancel;

      /// <summary>
      /// Default constructor
      /// </summary>
      public frmEmptyTemplateSetWarning()
      {
         InitializeComponent();
         // The designer already set this image. Setting it from the image list shows the 32x32,
         // 8-bit version with magenta transparency.
         m_ilExclamation.Images.Add( Properties.Resources.imgExclamation_32x32 );
         m_picExclamation.Image = m_ilExclamation.Images[0];
         m_EmptyTemplates = new List<string>();
      }

      /// <summary>
      /// List of empty templates
      /// </summary>
      public List<string> EmptyTemplates
      {
         get
         {
            return m_EmptyTemplates;
         }

         set
         {
            // The list is used as given, not copied. A null value makes OnShown throw.
            m_EmptyTemplates = value;
         }
      }

      /// <summary>
      /// Form shown event handler
      /// </summary>
      /// <param name="e">Event data</param>
      protected override void OnShown( EventArgs e )
      {
         // Labels are built on Shown, so EmptyTemplates must be set before the form is shown.
         // Setting it afterwards adds no labels.
         base.OnShown( e );
         #region Add empty template list to panel
         Label lbl;
         // Each call to OnShown adds one label per entry. Showing the same form again adds the
         // labels a second time.
         foreach ( string temp in m_EmptyTemplates )
         {
            lbl = new Label();
            lbl.AutoSize = true;
            lbl.Text = temp;
            lbl.Visible = true;
            lbl.Enabled = true;
            lbl.Font = new System.Drawing.Font("Arial", (float) 9, FontStyle.Regular);
            m_pnlEmptyTemplateSetList.Controls.Add(lbl);
         }
         #endregion
      }

      /// <summary>
      /// Selected action
      /// </summary>
      public SelectedActions SelectedAction
      {
         // This defaults to Cancel. Closing the form without a button,
         // for example with Escape, still goes through the Cancel button, because it is the
         // CancelButton.
         get
         {
            return m_SelectedAction;
         }
      }

      /// <summary>
      /// Event handler for clicking on Publish As Is button
      /// </summary>
      /// <param name="sender">sender</param>
      /// <param name="e">Systme.EventArgs</param>
      private void m_btnPublishAsIs_Click( object sender, EventArgs e )
      {
         m_SelectedAction = SelectedActions.PublishAsIs;
         Close();
      }

      /// <summary>
      /// Event handler for clicking on Cancel button
      /// </summary>
      /// <param name="sender">sender</param>
      /// <param name="e">Systme.EventArgs</param>
      private void m_btnCancelPublishing_Click( object sender, EventArgs e )
      {
         m_SelectedAction = SelectedActions.Cancel;
         Close();
      }

      /// <summary>
      /// Event handler for clicking on Save button
      /// </summary>
      /// <param name="sender">sender</param>
      /// <param name="e">System.EventArgs</param>
      private void m_btnSave_Click( object sender, EventArgs e )
      {
         m_SelectedAction = SelectedActions.SaveDontPublish;
         Close();
      }
   }
}
