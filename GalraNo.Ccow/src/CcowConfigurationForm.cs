/*
 * Edits a CcowConfiguration for one user in a tabbed dialog. The constructor copies the
 * configuration into the controls, and the OK click trims the control values, writes them back and
 * saves them with SaveOptionsToDatabase(UserId); Cancel writes nothing back. Suffix boxes keep a
 * bold preview of the context item name current as the user types. Validating handlers trim input
 * and keep focus in a box whose value fails its check, except while Cancel has focus. The
 * Show*Page properties let a caller hide or restore tabs.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Ccow.Basic;
using GalraNo.Data;

namespace GalraNo.Ccow
{
  public partial class CcowConfigurationForm : Form
  {
    #region Members

    private CcowConfiguration m_Configuration; 
    private int m_UserId;
    
    #endregion

    #region Properties

    private CcowConfiguration Configuration
    {
      get { return m_Configuration; }
      set { m_Configuration = value; }
    }

    private int UserId
    {
      get { return m_UserId; }
      set { m_UserId = value; }
    }

    #endregion

    #region Construction

    /// <summary>
    /// Configuration must be set before LoadValues, because assigning the suffix text raises
    /// TextChanged, which reads Configuration.CcowInterfaceValue. A null configuration throws
    /// inside LoadValues.
    /// </summary>
    public CcowConfigurationForm(int user, CcowConfiguration configuration)
    {
      InitializeComponent();

      UserId = user;
      Configuration = configuration;

      LoadValues();

      UpdatePatientItemName();
      UpdateUserItemName();
    }

    #endregion

    #region Utilities

    private void LoadValues()
    {
      chkUseCcow.Checked = Configuration.UseCcow;

      // Setting chkPatient.Checked raises CheckedChanged, which calls EnablePatient again with the
      // same value; that second assignment changes nothing, so the loop stops there.
      EnablePatient(Configuration.UsePatient);
      txtPatientSuffix.Text = Configuration.PatientSuffix;
      // A stored field name that is not one of the combo's items leaves SelectedIndex at -1, so
      // the first entry, person.person_nbr, is selected instead.
      cboPatientField.SelectedItem = Configuration.PatientIdField;
      if (cboPatientField.SelectedIndex < 0)
        cboPatientField.SelectedIndex = 0;

      EnableUser(Configuration.UseUser);
      txtUserSuffix.Text = Configuration.UserSuffix;

      txtEmrLabel.Text = Configuration.EmrLabel;
      txtEpmLabel.Text = Configuration.EpmLabel;
      txtIcsLabel.Text = Configuration.IcsLabel;
      txtOptikLabel.Text = Configuration.OptikLabel;
      txtChsLabel.Text = Configuration.ChsLabel;
      txtGalranoMdLabel.Text = Configuration.NextMdLabel;
    }

    /// <summary>
    /// Only called from the OK click. With a DropDownList combo, Text is the selected item, so
    /// PatientIdField is always one of the listed fields.
    /// </summary>
    private void SaveValues()
    {
      Configuration.UseCcow = chkUseCcow.Checked;

      Configuration.UseUser = chkUser.Checked;
      Configuration.UserSuffix = txtUserSuffix.Text.Trim();

      Configuration.UsePatient = chkPatient.Checked;
      Configuration.PatientSuffix = txtPatientSuffix.Text.Trim();
      Configuration.PatientIdField = cboPatientField.Text.Trim();

      Configuration.EmrLabel = txtEmrLabel.Text.Trim();
      Configuration.EpmLabel = txtEpmLabel.Text.Trim();
      Configuration.IcsLabel = txtIcsLabel.Text.Trim();
      Configuration.OptikLabel = txtOptikLabel.Text.Trim();
      Configuration.ChsLabel = txtChsLabel.Text.Trim();
      Configuration.NextMdLabel = txtGalranoMdLabel.Text.Trim();

      Configuration.SaveOptionsToDatabase(UserId);
    }

    public bool ShowGeneralPage
    {
      get { return tabOptions.TabPages.Contains(pageGeneral); }
      set { ShowPage(pageGeneral, value); }
    }

    public bool ShowLinksPage
    {
      get { return tabOptions.TabPages.Contains(pageLinks); }
      set { ShowPage(pageLinks, value); }
    }

    public bool ShowApplicationsPage
    {
      get { return tabOptions.TabPages.Contains(pageApplications); }
      set { ShowPage(pageApplications, value); }
    }

    /// <summary>
    /// Adds or removes the page only when its presence differs from the request, so repeated calls
    /// neither duplicate nor fail. A page that is added again goes to the end of the tab strip.
    /// </summary>
    private void ShowPage(TabPage page, bool show)
    {
      if (tabOptions.TabPages.Contains(page) != show)
      {
        if (show)
          tabOptions.TabPages.Add(page);
        else
          tabOptions.TabPages.Remove(page);
      }
    }

    /// <summary>
    /// Builds the label text from the interface version. For example, suffix "abc" under Version11
    /// gives "Patient.Id.Alternate.abc", and an empty suffix gives "Patient.Id.Alternate" with no
    /// trailing dot. Any other version leaves the text as it was. Resetting the colour to black
    /// clears the red left by a failed validation.
    /// </summary>
    private void UpdatePatientItemName()
    {
      String patientSuffix = txtPatientSuffix.Text;
      String separator = patientSuffix.Length > 0 ? "." : String.Empty;
      lblPatientItemName.ForeColor = Color.Black;

      switch (Configuration.CcowInterfaceValue)
      {
        case CcowManagerInterface.Version11:
          lblPatientItemName.Text = String.Format("Patient.Id.Alternate{0}{1}", separator, patientSuffix);
          break;
        
        case CcowManagerInterface.Version15:
          lblPatientItemName.Text = String.Format("Patient.Id.mrn{0}{1}", separator, patientSuffix);
          break;

        default:
          break;
      }
    }

    private void UpdateUserItemName()
    {
      String userSuffix = txtUserSuffix.Text;
      String separator = userSuffix.Length > 0 ? "." : String.Empty;
      lblUserItemName.ForeColor = Color.Black;
      lblUserItemName.Text = String.Format("User.Id.Logon{0}{1}", separator, userSuffix);
    }

    #endregion

    #region Event Handlers

    /// <summary>
    /// Trimming on every keystroke removes a typed trailing space at once, so a space can only be
    /// kept by inserting it between existing characters.
    /// </summary>
    private void txtUserSuffix_TextChanged(object sender, EventArgs e)
    {
      txtUserSuffix.Text = txtUserSuffix.Text.Trim();
      UpdateUserItemName();
    }

    private void chkPatient_CheckedChanged(object sender, EventArgs e)
    {
      EnablePatient(chkPatient.Checked);
    }

    private void chkUser_CheckedChanged(object sender, EventArgs e)
    {
      EnableUser(chkUser.Checked);
    }

    private void EnablePatient(bool enable)
    {
      chkPatient.Checked = enable;
      foreach (Control ctrl in grpPatient.Controls)
        ctrl.Enabled = enable;
    }

    private void EnableUser(bool enable)
    {
      chkUser.Checked = enable;
      foreach (Control ctrl in grpUser.Controls)
        ctrl.Enabled = enable;
    }

    /// <summary>
    /// Returning early while Cancel has focus lets the dialog be dismissed with invalid text.
    /// Setting e.Cancel keeps focus in the box, and the red label marks the error.
    /// </summary>
    private void txtUserSuffix_Validating(object sender, CancelEventArgs e)
    {
      if (btnCancel.Focused)
        return;

      txtUserSuffix.Text = txtUserSuffix.Text.Trim();
      if (CcowContextSubject.IsValidSuffix(txtUserSuffix.Text))
        lblUserItemName.ForeColor = Color.Black;
      else
      {
        lblUserItemName.ForeColor = Color.Red;
        e.Cancel = true;
      }
    }

    private void btnOK_Click(object sender, EventArgs e)
    {
      SaveValues();
    }

    /// <summary>
    /// Shared by the five editable label boxes; the NextMD label box is not wired to it. The sender
    /// cast assumes every subscriber is a TextBox.
    /// </summary>
    private void ApplicationLabelValidating(object sender, CancelEventArgs e)
    {
      if (btnCancel.Focused)
        return;

      TextBox ctrl = (TextBox)sender;
      ctrl.Text = ctrl.Text.Trim();
      if (CcowManagerInterface.IsValidApplicationLabel(ctrl.Text))
      {
        return;
      }

      MessageBox.Show("Invalid application label was entered.", this.Text);
      e.Cancel = true;
    }

    /// <summary>
    /// Wired to five read-only passcode boxes, so it only trims and checks whatever text code has
    /// placed there.
    /// </summary>
    private void ApplicationPasscodeValidating(object sender, CancelEventArgs e)
    {
      if (btnCancel.Focused)
        return;

      TextBox ctrl = (TextBox)sender;
      ctrl.Text = ctrl.Text.Trim();
      if (CcowManagerInterface.IsValidPasscode(ctrl.Text))
      {
        return;
      }

      MessageBox.Show("Invalid application passcode was entered.", this.Text);
      e.Cancel = true;
    }

    private void txtPatientSuffix_Validating(object sender, CancelEventArgs e)
    {
      if (btnCancel.Focused)
        return;
      
      txtPatientSuffix.Text = txtPatientSuffix.Text.Trim();
      if (CcowContextSubject.IsValidSuffix(txtPatientSuffix.Text))
        lblPatientItemName.ForeColor = Color.Black;
      else
      {
        lblPatientItemName.ForeColor = Color.Red;
        e.Cancel = true;
      }
    }

    /// <summary>
    /// Same trimming and preview refresh as the user suffix, using the version-dependent patient
    /// item name.
    /// </summary>
    private void txtPatientSuffix_TextChanged(object sender, EventArgs e)
    {
      txtPatientSuffix.Text = txtPatientSuffix.Text.Trim();
      UpdatePatientItemName();
    }


    #endregion
  }
}
