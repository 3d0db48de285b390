using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Shared.Authentication.VIP;

namespace GalraNo.Shared.Authentication
{
  /// <summary>
  /// A dialog of labelled fields above OK and Cancel, the plain frame of the credential dialogs.
  /// </summary>
  public class CredentialDialog : Form
  {
    private int m_iTop = 12;

    protected CredentialDialog(string sTitle)
    {
      Text = sTitle;
      FormBorderStyle = FormBorderStyle.FixedDialog;
      StartPosition = FormStartPosition.CenterParent;
      MaximizeBox = false;
      MinimizeBox = false;
      ClientSize = new Size(330, 60);
    }

    protected TextBox AddField(string sLabel, bool bSecret)
    {
      Controls.Add(new Label { Text = sLabel, Location = new Point(12, m_iTop + 3), Size = new Size(120, 20) });
      var txt = new TextBox { Location = new Point(140, m_iTop), Size = new Size(175, 20), UseSystemPasswordChar = bSecret };
      Controls.Add(txt);
      m_iTop += 28;
      return txt;
    }

    protected ComboBox AddList(string sLabel, IEnumerable<string> items)
    {
      Controls.Add(new Label { Text = sLabel, Location = new Point(12, m_iTop + 3), Size = new Size(120, 20) });
      var cmb = new ComboBox { Location = new Point(140, m_iTop), Size = new Size(175, 20), DropDownStyle = ComboBoxStyle.DropDownList };
      foreach (var item in items)
        cmb.Items.Add(item);
      if (cmb.Items.Count > 0)
        cmb.SelectedIndex = 0;
      Controls.Add(cmb);
      m_iTop += 28;
      return cmb;
    }

    protected void AddButtons(bool bCancel)
    {
      var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(bCancel ? 159 : 240, m_iTop + 8), Size = new Size(75, 23) };
      Controls.Add(ok);
      AcceptButton = ok;
      if (bCancel)
      {
        var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(240, m_iTop + 8), Size = new Size(75, 23) };
        Controls.Add(cancel);
        CancelButton = cancel;
      }
      ClientSize = new Size(330, m_iTop + 44);
    }
  }

  /// <summary>
  /// Login name, password and practice of a user.
  /// </summary>
  public class ValidateUserControl : UserControl
  {
    private readonly Label lblEnterprise = new Label { Location = new Point(3, 3), Size = new Size(300, 18) };
    private readonly Label lblPractice = new Label { Location = new Point(3, 21), Size = new Size(300, 18) };
    private readonly TextBox txtUserName = new TextBox { Location = new Point(90, 42), Size = new Size(150, 20) };
    private readonly TextBox txtPassword = new TextBox { Location = new Point(90, 68), Size = new Size(150, 20), UseSystemPasswordChar = true };

    public ValidateUserControl()
    {
      Size = new Size(310, 94);
      Controls.Add(lblEnterprise);
      Controls.Add(lblPractice);
      Controls.Add(new Label { Text = "User Name", Location = new Point(3, 45), Size = new Size(85, 18) });
      Controls.Add(txtUserName);
      Controls.Add(new Label { Text = "Password", Location = new Point(3, 71), Size = new Size(85, 18) });
      Controls.Add(txtPassword);
    }

    public string UserName { get { return txtUserName.Text; } set { txtUserName.Text = value; } }
    public string Password { get { return txtPassword.Text; } set { txtPassword.Text = value; } }
    public string PracticeID { get; set; }
    public string Enterprise { get { return lblEnterprise.Text; } set { lblEnterprise.Text = value; } }
    public string Practice { get { return lblPractice.Text; } set { lblPractice.Text = value; } }

    public void DisableUserName()
    {
      txtUserName.Enabled = false;
    }
  }

  /// <summary>
  /// The one-time password shown by the user's token.
  /// </summary>
  public class OneTimePassword : UserControl
  {
    private readonly TextBox txtPassword = new TextBox { Location = new Point(110, 3), Size = new Size(100, 20), UseSystemPasswordChar = true };

    public OneTimePassword()
    {
      Size = new Size(215, 28);
      Controls.Add(new Label { Text = "Token Password", Location = new Point(3, 6), Size = new Size(105, 18) });
      Controls.Add(txtPassword);
    }

    public string Password { get { return txtPassword.Text; } set { txtPassword.Text = value; } }
  }

  public class frmUserLogin : CredentialDialog
  {
    private readonly TextBox txtUserName;
    private readonly TextBox txtPassword;
    private readonly TextBox txtPracticeID;

    public frmUserLogin(string sPracticeID)
      : base("User Login")
    {
      txtUserName = AddField("User Name", false);
      txtPassword = AddField("Password", true);
      txtPracticeID = AddField("Practice ID", false);
      txtPracticeID.Text = sPracticeID;
      AddButtons(true);
    }

    public frmUserLogin(AuthenticationUser usr)
      : this(usr.PracticeID)
    {
      txtUserName.Text = usr.UserName;
      txtUserName.Enabled = false;
    }

    public string UserName { get { return txtUserName.Text; } }
    public string Password { get { return txtPassword.Text; } }
    public string PracticeID { get { return txtPracticeID.Text; } }
  }

  public class frmOneTimePassword : CredentialDialog
  {
    private readonly TextBox txtPassword;

    public frmOneTimePassword()
      : base("Token Password")
    {
      txtPassword = AddField("Token Password", true);
      AddButtons(true);
    }

    public string Password { get { return txtPassword.Text; } }
  }

  /// <summary>
  /// Password and one-time password of a known user, for both factors at once.
  /// </summary>
  public class frmValidate_NG_OTP : CredentialDialog
  {
    private readonly TextBox txtPassword;
    private readonly TextBox txtOTP;

    public frmValidate_NG_OTP(AuthenticationUser usr)
      : base("Two-Factor Authentication")
    {
      AddField("User Name", false).Text = usr.UserName;
      Controls[Controls.Count - 1].Enabled = false;
      txtPassword = AddField("Password", true);
      txtOTP = AddField("Token Password", true);
      PracticeID = usr.PracticeID;
      AddButtons(true);
    }

    public string GalraNoPwd { get { return txtPassword.Text; } }
    public string PracticeID { get; private set; }
    public string OTP { get { return txtOTP.Text; } }
  }

  /// <summary>
  /// A credential ID and two consecutive security codes, to activate or synchronize a token.
  /// </summary>
  public class frmLinkCredential : CredentialDialog
  {
    public enum ActionTypeEnum
    {
      Activate,
      Synchronize
    }

    private readonly TextBox txtCredentialID;
    private readonly TextBox txtCode1;
    private readonly TextBox txtCode2;

    public frmLinkCredential(ActionTypeEnum action)
      : base(action == ActionTypeEnum.Activate ? "Activate Credential" : "Synchronize Credential")
    {
      txtCredentialID = AddField("Credential ID", false);
      txtCode1 = AddField("Security Code 1", false);
      txtCode2 = AddField("Security Code 2", false);
      AddButtons(true);
    }

    public string CredentialID { get { return txtCredentialID.Text; } }
    public string SecurityCode1 { get { return txtCode1.Text; } }
    public string SecurityCode2 { get { return txtCode2.Text; } }
  }

  public class frmSelectCredential : CredentialDialog
  {
    private readonly ComboBox cmbCredential;

    public frmSelectCredential(List<string> creds)
      : base("Select Credential")
    {
      cmbCredential = AddList("Credential ID", creds);
      AddButtons(true);
    }

    public string CredentialID { get { return (string)cmbCredential.SelectedItem; } }
  }

  public class frmCredentialDetails : CredentialDialog
  {
    public frmCredentialDetails(GetTokenInformationResponseType rsp)
      : base("Credential Details")
    {
      var info = rsp.TokenInformation;
      AddField("Credential ID", false).Text = info.TokenId == null ? string.Empty : info.TokenId.Value;
      AddField("Status", false).Text = info.TokenStatus.ToString();
      AddField("Last Update", false).Text = info.LastUpdate.ToString();
      foreach (Control c in Controls)
        if (c is TextBox)
          ((TextBox)c).ReadOnly = true;
      AddButtons(false);
    }
  }
}
