<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuthLink
#Region "Windows Form Designer generated code "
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
    Public WithEvents fraUserSearchOptions As System.Windows.Forms.GroupBox
    Public WithEvents lblDomainSearch As System.Windows.Forms.Label
    Public WithEvents lblUsernameSearch As System.Windows.Forms.Label
    Public WithEvents lblFirstnameSearch As System.Windows.Forms.Label
    Public WithEvents lblLastnameSearch As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.fraUserSearchOptions = New System.Windows.Forms.GroupBox
        Me.lblLastName = New System.Windows.Forms.Label
        Me.lblFirstName = New System.Windows.Forms.Label
        Me.lblUsername = New System.Windows.Forms.Label
        Me.lblPractice = New System.Windows.Forms.Label
        Me.lblEnterprise = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDomainSearch = New System.Windows.Forms.Label
        Me.lblUsernameSearch = New System.Windows.Forms.Label
        Me.lblFirstnameSearch = New System.Windows.Forms.Label
        Me.lblLastnameSearch = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdCredentialActionGo = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmbCredentialAction = New System.Windows.Forms.ComboBox
        Me.cmbCredStatus = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdAuthenticateRegistrarB = New System.Windows.Forms.Button
        Me.chkPrescriber = New System.Windows.Forms.CheckBox
        Me.cmdAuthenticateRegistrarA = New System.Windows.Forms.Button
        Me.txtRegistrarB = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtRegistrarA = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkRegistrar = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cmdDeleteCert = New System.Windows.Forms.Button
        Me.cmdViewCert = New System.Windows.Forms.Button
        Me.cmdImportCert = New System.Windows.Forms.Button
        Me.txtCertStatus = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.certOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.imgPayer = New System.Windows.Forms.PictureBox
        Me.tabEPCS = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.fraUserSearchOptions.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.imgPayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEPCS.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraUserSearchOptions
        '
        Me.fraUserSearchOptions.BackColor = System.Drawing.SystemColors.Control
        Me.fraUserSearchOptions.Controls.Add(Me.lblLastName)
        Me.fraUserSearchOptions.Controls.Add(Me.lblFirstName)
        Me.fraUserSearchOptions.Controls.Add(Me.lblUsername)
        Me.fraUserSearchOptions.Controls.Add(Me.lblPractice)
        Me.fraUserSearchOptions.Controls.Add(Me.lblEnterprise)
        Me.fraUserSearchOptions.Controls.Add(Me.Label1)
        Me.fraUserSearchOptions.Controls.Add(Me.lblDomainSearch)
        Me.fraUserSearchOptions.Controls.Add(Me.lblUsernameSearch)
        Me.fraUserSearchOptions.Controls.Add(Me.lblFirstnameSearch)
        Me.fraUserSearchOptions.Controls.Add(Me.lblLastnameSearch)
        Me.fraUserSearchOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUserSearchOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUserSearchOptions.Location = New System.Drawing.Point(12, 373)
        Me.fraUserSearchOptions.Name = "fraUserSearchOptions"
        Me.fraUserSearchOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraUserSearchOptions.Size = New System.Drawing.Size(475, 154)
        Me.fraUserSearchOptions.TabIndex = 10
        Me.fraUserSearchOptions.TabStop = False
        Me.fraUserSearchOptions.Text = "Selected User Context"
        '
        'lblLastName
        '
        Me.lblLastName.BackColor = System.Drawing.Color.Transparent
        Me.lblLastName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastName.Location = New System.Drawing.Point(82, 126)
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastName.Size = New System.Drawing.Size(367, 13)
        Me.lblLastName.TabIndex = 25
        Me.lblLastName.Text = "Last Name"
        '
        'lblFirstName
        '
        Me.lblFirstName.BackColor = System.Drawing.Color.Transparent
        Me.lblFirstName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirstName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirstName.Location = New System.Drawing.Point(82, 100)
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirstName.Size = New System.Drawing.Size(367, 13)
        Me.lblFirstName.TabIndex = 24
        Me.lblFirstName.Text = "First Name"
        '
        'lblUsername
        '
        Me.lblUsername.BackColor = System.Drawing.Color.Transparent
        Me.lblUsername.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsername.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUsername.Location = New System.Drawing.Point(82, 74)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUsername.Size = New System.Drawing.Size(367, 13)
        Me.lblUsername.TabIndex = 23
        Me.lblUsername.Text = "Username"
        '
        'lblPractice
        '
        Me.lblPractice.BackColor = System.Drawing.Color.Transparent
        Me.lblPractice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPractice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPractice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPractice.Location = New System.Drawing.Point(82, 48)
        Me.lblPractice.Name = "lblPractice"
        Me.lblPractice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPractice.Size = New System.Drawing.Size(367, 13)
        Me.lblPractice.TabIndex = 22
        Me.lblPractice.Text = "Practice"
        '
        'lblEnterprise
        '
        Me.lblEnterprise.BackColor = System.Drawing.Color.Transparent
        Me.lblEnterprise.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEnterprise.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnterprise.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnterprise.Location = New System.Drawing.Point(82, 22)
        Me.lblEnterprise.Name = "lblEnterprise"
        Me.lblEnterprise.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEnterprise.Size = New System.Drawing.Size(367, 13)
        Me.lblEnterprise.TabIndex = 21
        Me.lblEnterprise.Text = "Enterprise"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(105, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Practice"
        '
        'lblDomainSearch
        '
        Me.lblDomainSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblDomainSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDomainSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDomainSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDomainSearch.Location = New System.Drawing.Point(8, 22)
        Me.lblDomainSearch.Name = "lblDomainSearch"
        Me.lblDomainSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDomainSearch.Size = New System.Drawing.Size(105, 13)
        Me.lblDomainSearch.TabIndex = 18
        Me.lblDomainSearch.Text = "Enterprise"
        '
        'lblUsernameSearch
        '
        Me.lblUsernameSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblUsernameSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUsernameSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsernameSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUsernameSearch.Location = New System.Drawing.Point(8, 74)
        Me.lblUsernameSearch.Name = "lblUsernameSearch"
        Me.lblUsernameSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUsernameSearch.Size = New System.Drawing.Size(105, 13)
        Me.lblUsernameSearch.TabIndex = 18
        Me.lblUsernameSearch.Text = "Username"
        '
        'lblFirstnameSearch
        '
        Me.lblFirstnameSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblFirstnameSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirstnameSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstnameSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirstnameSearch.Location = New System.Drawing.Point(8, 100)
        Me.lblFirstnameSearch.Name = "lblFirstnameSearch"
        Me.lblFirstnameSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirstnameSearch.Size = New System.Drawing.Size(105, 13)
        Me.lblFirstnameSearch.TabIndex = 18
        Me.lblFirstnameSearch.Text = "First Name"
        '
        'lblLastnameSearch
        '
        Me.lblLastnameSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblLastnameSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastnameSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastnameSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastnameSearch.Location = New System.Drawing.Point(8, 126)
        Me.lblLastnameSearch.Name = "lblLastnameSearch"
        Me.lblLastnameSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastnameSearch.Size = New System.Drawing.Size(105, 13)
        Me.lblLastnameSearch.TabIndex = 18
        Me.lblLastnameSearch.Text = "Last Name"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.cmdCredentialActionGo)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.cmbCredentialAction)
        Me.GroupBox1.Controls.Add(Me.cmbCredStatus)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(6, 112)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(209, 155)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Two-Factor Credentialing"
        '
        'cmdCredentialActionGo
        '
        Me.cmdCredentialActionGo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCredentialActionGo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCredentialActionGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCredentialActionGo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCredentialActionGo.Location = New System.Drawing.Point(145, 89)
        Me.cmdCredentialActionGo.Name = "cmdCredentialActionGo"
        Me.cmdCredentialActionGo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCredentialActionGo.Size = New System.Drawing.Size(53, 27)
        Me.cmdCredentialActionGo.TabIndex = 29
        Me.cmdCredentialActionGo.Text = "Go"
        Me.cmdCredentialActionGo.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 77)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(134, 14)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Credential Actions"
        '
        'cmbCredentialAction
        '
        Me.cmbCredentialAction.AllowDrop = True
        Me.cmbCredentialAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCredentialAction.FormattingEnabled = True
        Me.cmbCredentialAction.ItemHeight = 16
        Me.cmbCredentialAction.Location = New System.Drawing.Point(6, 93)
        Me.cmbCredentialAction.Name = "cmbCredentialAction"
        Me.cmbCredentialAction.Size = New System.Drawing.Size(128, 24)
        Me.cmbCredentialAction.TabIndex = 25
        '
        'cmbCredStatus
        '
        Me.cmbCredStatus.AllowDrop = True
        Me.cmbCredStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCredStatus.FormattingEnabled = True
        Me.cmbCredStatus.ItemHeight = 16
        Me.cmbCredStatus.Location = New System.Drawing.Point(6, 39)
        Me.cmbCredStatus.Name = "cmbCredStatus"
        Me.cmbCredStatus.Size = New System.Drawing.Size(192, 24)
        Me.cmbCredStatus.TabIndex = 24
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(134, 14)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Activated Credentials"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cmdAuthenticateRegistrarB)
        Me.GroupBox2.Controls.Add(Me.chkPrescriber)
        Me.GroupBox2.Controls.Add(Me.cmdAuthenticateRegistrarA)
        Me.GroupBox2.Controls.Add(Me.txtRegistrarB)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtRegistrarA)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(209, 214)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ePCS Prescriber Authorization"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(5, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(156, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "1.  Enable ePCS Service Level."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 169)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "3.  Assign ePCS Prescriber."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "2.  Authenticate two registrars."
        '
        'cmdAuthenticateRegistrarB
        '
        Me.cmdAuthenticateRegistrarB.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAuthenticateRegistrarB.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAuthenticateRegistrarB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAuthenticateRegistrarB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAuthenticateRegistrarB.Location = New System.Drawing.Point(126, 129)
        Me.cmdAuthenticateRegistrarB.Name = "cmdAuthenticateRegistrarB"
        Me.cmdAuthenticateRegistrarB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAuthenticateRegistrarB.Size = New System.Drawing.Size(75, 27)
        Me.cmdAuthenticateRegistrarB.TabIndex = 25
        Me.cmdAuthenticateRegistrarB.Text = "Authenticate"
        Me.cmdAuthenticateRegistrarB.UseVisualStyleBackColor = False
        '
        'chkPrescriber
        '
        Me.chkPrescriber.AutoSize = True
        Me.chkPrescriber.Location = New System.Drawing.Point(9, 194)
        Me.chkPrescriber.Name = "chkPrescriber"
        Me.chkPrescriber.Size = New System.Drawing.Size(141, 17)
        Me.chkPrescriber.TabIndex = 21
        Me.chkPrescriber.Text = "ePCS Prescriber Access"
        Me.chkPrescriber.UseVisualStyleBackColor = True
        '
        'cmdAuthenticateRegistrarA
        '
        Me.cmdAuthenticateRegistrarA.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAuthenticateRegistrarA.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAuthenticateRegistrarA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAuthenticateRegistrarA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAuthenticateRegistrarA.Location = New System.Drawing.Point(128, 80)
        Me.cmdAuthenticateRegistrarA.Name = "cmdAuthenticateRegistrarA"
        Me.cmdAuthenticateRegistrarA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAuthenticateRegistrarA.Size = New System.Drawing.Size(75, 27)
        Me.cmdAuthenticateRegistrarA.TabIndex = 24
        Me.cmdAuthenticateRegistrarA.Text = "Authenticate"
        Me.cmdAuthenticateRegistrarA.UseVisualStyleBackColor = False
        '
        'txtRegistrarB
        '
        Me.txtRegistrarB.AcceptsReturn = True
        Me.txtRegistrarB.BackColor = System.Drawing.SystemColors.Window
        Me.txtRegistrarB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRegistrarB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRegistrarB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRegistrarB.Location = New System.Drawing.Point(6, 136)
        Me.txtRegistrarB.MaxLength = 0
        Me.txtRegistrarB.Name = "txtRegistrarB"
        Me.txtRegistrarB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRegistrarB.Size = New System.Drawing.Size(116, 20)
        Me.txtRegistrarB.TabIndex = 21
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(6, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(135, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Registrar B (TFA)"
        '
        'txtRegistrarA
        '
        Me.txtRegistrarA.AcceptsReturn = True
        Me.txtRegistrarA.AcceptsTab = True
        Me.txtRegistrarA.BackColor = System.Drawing.SystemColors.Window
        Me.txtRegistrarA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRegistrarA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRegistrarA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRegistrarA.Location = New System.Drawing.Point(6, 87)
        Me.txtRegistrarA.MaxLength = 0
        Me.txtRegistrarA.Name = "txtRegistrarA"
        Me.txtRegistrarA.Size = New System.Drawing.Size(116, 20)
        Me.txtRegistrarA.TabIndex = 19
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 71)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(144, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Registrar A (Pwd-Only)"
        '
        'chkRegistrar
        '
        Me.chkRegistrar.AutoSize = True
        Me.chkRegistrar.Location = New System.Drawing.Point(6, 26)
        Me.chkRegistrar.Name = "chkRegistrar"
        Me.chkRegistrar.Size = New System.Drawing.Size(136, 17)
        Me.chkRegistrar.TabIndex = 22
        Me.chkRegistrar.Text = "ePCS Registrar Access"
        Me.chkRegistrar.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.chkRegistrar)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(209, 100)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "ePCS Registrar Authorization"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.cmdDeleteCert)
        Me.GroupBox4.Controls.Add(Me.cmdViewCert)
        Me.GroupBox4.Controls.Add(Me.cmdImportCert)
        Me.GroupBox4.Controls.Add(Me.txtCertStatus)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(6, 226)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(209, 101)
        Me.GroupBox4.TabIndex = 24
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "X.509 Signature Certificates"
        '
        'cmdDeleteCert
        '
        Me.cmdDeleteCert.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteCert.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteCert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteCert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteCert.Location = New System.Drawing.Point(65, 64)
        Me.cmdDeleteCert.Name = "cmdDeleteCert"
        Me.cmdDeleteCert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteCert.Size = New System.Drawing.Size(53, 27)
        Me.cmdDeleteCert.TabIndex = 29
        Me.cmdDeleteCert.Text = "Delete"
        Me.cmdDeleteCert.UseVisualStyleBackColor = False
        '
        'cmdViewCert
        '
        Me.cmdViewCert.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewCert.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewCert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewCert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViewCert.Location = New System.Drawing.Point(6, 64)
        Me.cmdViewCert.Name = "cmdViewCert"
        Me.cmdViewCert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewCert.Size = New System.Drawing.Size(53, 27)
        Me.cmdViewCert.TabIndex = 28
        Me.cmdViewCert.Text = "View"
        Me.cmdViewCert.UseVisualStyleBackColor = False
        '
        'cmdImportCert
        '
        Me.cmdImportCert.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImportCert.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImportCert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportCert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImportCert.Location = New System.Drawing.Point(124, 64)
        Me.cmdImportCert.Name = "cmdImportCert"
        Me.cmdImportCert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImportCert.Size = New System.Drawing.Size(53, 27)
        Me.cmdImportCert.TabIndex = 25
        Me.cmdImportCert.Text = "Import..."
        Me.cmdImportCert.UseVisualStyleBackColor = False
        '
        'txtCertStatus
        '
        Me.txtCertStatus.AcceptsReturn = True
        Me.txtCertStatus.AcceptsTab = True
        Me.txtCertStatus.BackColor = System.Drawing.SystemColors.Window
        Me.txtCertStatus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCertStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCertStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCertStatus.Location = New System.Drawing.Point(8, 38)
        Me.txtCertStatus.MaxLength = 0
        Me.txtCertStatus.Name = "txtCertStatus"
        Me.txtCertStatus.Size = New System.Drawing.Size(190, 20)
        Me.txtCertStatus.TabIndex = 19
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(105, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Certificate Subject"
        '
        'certOpenFileDialog
        '
        Me.certOpenFileDialog.FileName = "certOpenFileDialog"
        '
        'imgPayer
        '
        Me.imgPayer.Location = New System.Drawing.Point(0, 0)
        Me.imgPayer.Name = "imgPayer"
        Me.imgPayer.Size = New System.Drawing.Size(100, 50)
        Me.imgPayer.TabIndex = 0
        Me.imgPayer.TabStop = False
        '
        'tabEPCS
        '
        Me.tabEPCS.Controls.Add(Me.TabPage1)
        Me.tabEPCS.Controls.Add(Me.TabPage2)
        Me.tabEPCS.Location = New System.Drawing.Point(12, 12)
        Me.tabEPCS.Name = "tabEPCS"
        Me.tabEPCS.SelectedIndex = 0
        Me.tabEPCS.Size = New System.Drawing.Size(475, 355)
        Me.tabEPCS.TabIndex = 25
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Label34)
        Me.TabPage1.Controls.Add(Me.Label33)
        Me.TabPage1.Controls.Add(Me.Label32)
        Me.TabPage1.Controls.Add(Me.Label31)
        Me.TabPage1.Controls.Add(Me.Label30)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.Label27)
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.ForeColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(467, 329)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Registrar and Credentials"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Label23)
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(467, 329)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Prescriber and Certificate"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(217, 191)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(230, 13)
        Me.Label20.TabIndex = 34
        Me.Label20.Text = "Prescriber Access may be assigned to the user."
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(221, 175)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(209, 13)
        Me.Label21.TabIndex = 33
        Me.Label21.Text = "3. Once steps 1 and 2 are complete, ePCS"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(217, 149)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(164, 13)
        Me.Label18.TabIndex = 32
        Me.Label18.Text = "Two-Factor Authentication (TFA)."
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(217, 134)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(205, 13)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "second registrar will be required to perform"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(217, 118)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(209, 13)
        Me.Label15.TabIndex = 31
        Me.Label15.Text = "GalraNo username/password or PIN.  The"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(217, 102)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(217, 13)
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "Access will be required to authenticate with  "
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(221, 86)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(206, 13)
        Me.Label17.TabIndex = 29
        Me.Label17.Text = "2. Two different users with ePCS Registrar"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(217, 63)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(147, 13)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "assigned in File Maintenance."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(217, 47)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(234, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "and the provider must have ePCS Service Level"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(215, 31)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(231, 13)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = " relationship type of self in System Administrator,"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(221, 15)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(230, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "1. The user must be assigned to a provider with"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(218, 235)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(202, 13)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "Click the Import button to select an X.509"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(218, 250)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(203, 13)
        Me.Label22.TabIndex = 36
        Me.Label22.Text = "certificate file to use for ePCS prescription"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(218, 264)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(115, 13)
        Me.Label23.TabIndex = 37
        Me.Label23.Text = "signatures for this user."
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(221, 37)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(240, 13)
        Me.Label24.TabIndex = 40
        Me.Label24.Text = "authorize other users for ePCS Prescriber access."
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(221, 22)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(210, 13)
        Me.Label25.TabIndex = 39
        Me.Label25.Text = "Enable registrar access to allow this user to"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(221, 127)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(236, 13)
        Me.Label26.TabIndex = 38
        Me.Label26.Text = "Two ePCS registrars are required to authenticate"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(221, 142)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(240, 13)
        Me.Label27.TabIndex = 41
        Me.Label27.Text = "when authorizing ePCS Prescriber access, one of"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(221, 158)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(226, 13)
        Me.Label28.TabIndex = 42
        Me.Label28.Text = "whom must perform Two-Factor Authentication"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(221, 174)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(238, 13)
        Me.Label29.TabIndex = 43
        Me.Label29.Text = "(TFA).  The user being assigned ePCS Prescriber"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(221, 189)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(235, 13)
        Me.Label30.TabIndex = 44
        Me.Label30.Text = "access must also perfom TFA when their access"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(221, 204)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(218, 13)
        Me.Label31.TabIndex = 45
        Me.Label31.Text = "is enabled, and each time they sign an ePCS"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(221, 219)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(224, 13)
        Me.Label32.TabIndex = 46
        Me.Label32.Text = "Prescription.  In order to perform TFA, the user"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(221, 234)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(222, 13)
        Me.Label33.TabIndex = 47
        Me.Label33.Text = "must first have their TFA credentials activated"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(221, 249)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(206, 13)
        Me.Label34.TabIndex = 48
        Me.Label34.Text = "using the corresponding Credential Action."
        '
        'frmAuthLink
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(499, 539)
        Me.Controls.Add(Me.tabEPCS)
        Me.Controls.Add(Me.fraUserSearchOptions)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAuthLink"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ePCS Authentication and Authorization Setup"
        Me.fraUserSearchOptions.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.imgPayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEPCS.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents txtRegistrarB As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents txtRegistrarA As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents cmdAuthenticateRegistrarB As System.Windows.Forms.Button
    Public WithEvents cmdAuthenticateRegistrarA As System.Windows.Forms.Button
    Friend WithEvents chkRegistrar As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrescriber As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents txtCertStatus As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents cmdImportCert As System.Windows.Forms.Button
    Friend WithEvents certOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Public WithEvents cmdViewCert As System.Windows.Forms.Button
    Friend WithEvents cmbCredStatus As System.Windows.Forms.ComboBox
    Public WithEvents imgPayer As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents cmdDeleteCert As System.Windows.Forms.Button
    Public WithEvents cmdCredentialActionGo As System.Windows.Forms.Button
    Public WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbCredentialAction As System.Windows.Forms.ComboBox
    Friend WithEvents tabEPCS As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents lblLastName As System.Windows.Forms.Label
    Public WithEvents lblFirstName As System.Windows.Forms.Label
    Public WithEvents lblUsername As System.Windows.Forms.Label
    Public WithEvents lblPractice As System.Windows.Forms.Label
    Public WithEvents lblEnterprise As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
#End Region
End Class
