<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDSN
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtPassword As System.Windows.Forms.TextBox
	Public WithEvents txtUserID As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cboDSNList As System.Windows.Forms.ListBox
	Public WithEvents lblDsn As System.Windows.Forms.Label
	Public WithEvents lblSelectDSN As System.Windows.Forms.Label
	Public WithEvents lblPassword As System.Windows.Forms.Label
	Public WithEvents lblUserName As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDSN))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserID = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cboDSNList = New System.Windows.Forms.ListBox
        Me.lblDsn = New System.Windows.Forms.Label
        Me.lblSelectDSN = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.SuspendLayout()
        ToolTip1.Active = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "DSN"
        Me.ClientSize = New System.Drawing.Size(265, 262)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmDSN"
        Me.txtPassword.AutoSize = False
        Me.txtPassword.Size = New System.Drawing.Size(175, 21)
        Me.txtPassword.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPassword.Location = New System.Drawing.Point(80, 202)
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.TabIndex = 2
        Me.txtPassword.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.AcceptsReturn = True
        Me.txtPassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.CausesValidation = True
        Me.txtPassword.Enabled = True
        Me.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassword.HideSelection = True
        Me.txtPassword.ReadOnly = False
        Me.txtPassword.Maxlength = 0
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.MultiLine = False
        Me.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassword.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtPassword.TabStop = True
        Me.txtPassword.Visible = True
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPassword.Name = "txtPassword"
        Me.txtUserID.AutoSize = False
        Me.txtUserID.Size = New System.Drawing.Size(175, 21)
        Me.txtUserID.Location = New System.Drawing.Point(80, 178)
        Me.txtUserID.TabIndex = 1
        Me.txtUserID.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserID.AcceptsReturn = True
        Me.txtUserID.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtUserID.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserID.CausesValidation = True
        Me.txtUserID.Enabled = True
        Me.txtUserID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserID.HideSelection = True
        Me.txtUserID.ReadOnly = False
        Me.txtUserID.Maxlength = 0
        Me.txtUserID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserID.MultiLine = False
        Me.txtUserID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserID.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUserID.TabStop = True
        Me.txtUserID.Visible = True
        Me.txtUserID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtUserID.Name = "txtUserID"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.Size = New System.Drawing.Size(59, 25)
        Me.cmdCancel.Location = New System.Drawing.Point(132, 232)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = True
        Me.cmdCancel.Enabled = True
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabStop = True
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdOK.Text = "OK"
        Me.cmdOK.Size = New System.Drawing.Size(59, 25)
        Me.cmdOK.Location = New System.Drawing.Point(196, 232)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.CausesValidation = True
        Me.cmdOK.Enabled = True
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.TabStop = True
        Me.cmdOK.Name = "cmdOK"
        Me.cboDSNList.Size = New System.Drawing.Size(247, 111)
        Me.cboDSNList.Location = New System.Drawing.Point(8, 64)
        Me.cboDSNList.TabIndex = 0
        Me.cboDSNList.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDSNList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboDSNList.BackColor = System.Drawing.SystemColors.Window
        Me.cboDSNList.CausesValidation = True
        Me.cboDSNList.Enabled = True
        Me.cboDSNList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDSNList.IntegralHeight = True
        Me.cboDSNList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDSNList.SelectionMode = System.Windows.Forms.SelectionMode.One
        Me.cboDSNList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDSNList.Sorted = False
        Me.cboDSNList.TabStop = True
        Me.cboDSNList.Visible = True
        Me.cboDSNList.MultiColumn = False
        Me.cboDSNList.Name = "cboDSNList"
        Me.lblDsn.Text = "DSN: "
        Me.lblDsn.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsn.Size = New System.Drawing.Size(251, 15)
        Me.lblDsn.Location = New System.Drawing.Point(8, 6)
        Me.lblDsn.TabIndex = 8
        Me.lblDsn.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblDsn.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsn.Enabled = True
        Me.lblDsn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsn.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDsn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDsn.UseMnemonic = True
        Me.lblDsn.Visible = True
        Me.lblDsn.AutoSize = False
        Me.lblDsn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblDsn.Name = "lblDsn"
        Me.lblSelectDSN.Text = "Select DSN"
        Me.lblSelectDSN.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectDSN.Size = New System.Drawing.Size(143, 17)
        Me.lblSelectDSN.Location = New System.Drawing.Point(8, 46)
        Me.lblSelectDSN.TabIndex = 7
        Me.lblSelectDSN.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSelectDSN.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelectDSN.Enabled = True
        Me.lblSelectDSN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelectDSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelectDSN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelectDSN.UseMnemonic = True
        Me.lblSelectDSN.Visible = True
        Me.lblSelectDSN.AutoSize = False
        Me.lblSelectDSN.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblSelectDSN.Name = "lblSelectDSN"
        Me.lblPassword.Text = "Password:"
        Me.lblPassword.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Size = New System.Drawing.Size(67, 17)
        Me.lblPassword.Location = New System.Drawing.Point(8, 204)
        Me.lblPassword.TabIndex = 6
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblPassword.BackColor = System.Drawing.SystemColors.Control
        Me.lblPassword.Enabled = True
        Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPassword.UseMnemonic = True
        Me.lblPassword.Visible = True
        Me.lblPassword.AutoSize = False
        Me.lblPassword.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblPassword.Name = "lblPassword"
        Me.lblUserName.Text = "User ID:"
        Me.lblUserName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserName.Size = New System.Drawing.Size(55, 15)
        Me.lblUserName.Location = New System.Drawing.Point(8, 180)
        Me.lblUserName.TabIndex = 5
        Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblUserName.BackColor = System.Drawing.SystemColors.Control
        Me.lblUserName.Enabled = True
        Me.lblUserName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserName.UseMnemonic = True
        Me.lblUserName.Visible = True
        Me.lblUserName.AutoSize = False
        Me.lblUserName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblUserName.Name = "lblUserName"
        Me.Controls.Add(txtPassword)
        Me.Controls.Add(txtUserID)
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(cboDSNList)
        Me.Controls.Add(lblDsn)
        Me.Controls.Add(lblSelectDSN)
        Me.Controls.Add(lblPassword)
        Me.Controls.Add(lblUserName)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
