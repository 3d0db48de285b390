Partial Class frmLogonSecure
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogonSecure))
        Me.picBlockPIN = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.txtPIN = New System.Windows.Forms.TextBox()
        Me.cboPractice = New System.Windows.Forms.ComboBox()
        Me.cboEnterprise = New System.Windows.Forms.ComboBox()
        Me.cboDomain = New System.Windows.Forms.ComboBox()
        Me.cboAuthMode = New System.Windows.Forms.ComboBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.btnLogon = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblAuthMode = New System.Windows.Forms.Label()
        Me.imgBackReg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.fraBio = New System.Windows.Forms.Panel()
        Me.img8Reg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img6Reg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img5Reg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img9Reg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img3Reg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img2Reg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img0Reg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgBackFly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img0Fly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img9Fly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img8Fly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img6Fly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img5Fly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img3Fly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img2Fly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img7Reg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img4Reg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgEraseReg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img1Reg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img1Fly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgEraseFly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img7Fly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img4Fly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgCancelReg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgOKStatic = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgOKReg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgCancelStatic = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img2Static = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img3Static = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img4Static = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img5Static = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img6Static = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img7Static = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img8Static = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img9Static = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img0Static = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgBackStatic = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgEraseStatic = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.img1Static = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgOKFly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgCancelFly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.txtDisclaimer = New System.Windows.Forms.RichTextBox()
        Me.pnlBG = New System.Windows.Forms.Panel()
        Me.lblSystemMessage = New System.Windows.Forms.Label()
        Me.imgCloseReg = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.imgCloseFly = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.picProduct = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picBlockPIN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgBackReg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img8Reg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img6Reg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img5Reg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img9Reg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img3Reg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img2Reg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img0Reg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgBackFly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img0Fly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img9Fly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img8Fly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img6Fly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img5Fly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img3Fly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img2Fly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img7Reg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img4Reg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgEraseReg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img1Reg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img1Fly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgEraseFly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img7Fly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img4Fly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCancelReg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgOKStatic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgOKReg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCancelStatic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img2Static, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img3Static, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img4Static, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img5Static, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img6Static, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img7Static, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img8Static, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img9Static, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img0Static, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgBackStatic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgEraseStatic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img1Static, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgOKFly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCancelFly, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBG.SuspendLayout()
        CType(Me.imgCloseReg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCloseFly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picBlockPIN
        '
        Me.picBlockPIN.BackColor = System.Drawing.SystemColors.Window
        Me.picBlockPIN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picBlockPIN.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBlockPIN.Image = Nothing
        Me.picBlockPIN.ImageForeground = Nothing
        Me.picBlockPIN.ImageHover = Nothing
        Me.picBlockPIN.ImageReg = Nothing
        Me.picBlockPIN.Location = New System.Drawing.Point(382, 135)
        Me.picBlockPIN.Name = "picBlockPIN"
        Me.picBlockPIN.OffsetX = -1
        Me.picBlockPIN.OffsetY = 2
        Me.picBlockPIN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBlockPIN.Size = New System.Drawing.Size(145, 37)
        Me.picBlockPIN.TabIndex = 11
        Me.picBlockPIN.TabStop = False
        Me.picBlockPIN.Visible = False
        '
        'txtPIN
        '
        Me.txtPIN.AcceptsReturn = True
        Me.txtPIN.BackColor = System.Drawing.SystemColors.Window
        Me.txtPIN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPIN.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPIN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPIN.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPIN.Location = New System.Drawing.Point(64, 139)
        Me.txtPIN.MaxLength = 12
        Me.txtPIN.Name = "txtPIN"
        Me.txtPIN.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPIN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPIN.Size = New System.Drawing.Size(129, 20)
        Me.txtPIN.TabIndex = 8
        '
        'cboPractice
        '
        Me.cboPractice.BackColor = System.Drawing.SystemColors.Window
        Me.cboPractice.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPractice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPractice.Enabled = False
        Me.cboPractice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPractice.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPractice.Location = New System.Drawing.Point(310, 290)
        Me.cboPractice.Name = "cboPractice"
        Me.cboPractice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPractice.Size = New System.Drawing.Size(200, 21)
        Me.cboPractice.TabIndex = 5
        '
        'cboEnterprise
        '
        Me.cboEnterprise.BackColor = System.Drawing.SystemColors.Window
        Me.cboEnterprise.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboEnterprise.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnterprise.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEnterprise.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboEnterprise.Location = New System.Drawing.Point(310, 243)
        Me.cboEnterprise.Name = "cboEnterprise"
        Me.cboEnterprise.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboEnterprise.Size = New System.Drawing.Size(200, 21)
        Me.cboEnterprise.TabIndex = 4
        '
        'cboDomain
        '
        Me.cboDomain.BackColor = System.Drawing.SystemColors.Window
        Me.cboDomain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDomain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDomain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDomain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDomain.Location = New System.Drawing.Point(310, 243)
        Me.cboDomain.Name = "cboDomain"
        Me.cboDomain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDomain.Size = New System.Drawing.Size(200, 21)
        Me.cboDomain.TabIndex = 4
        '
        'lblAuthMode
        '
        Me.lblAuthMode.BackColor = System.Drawing.Color.Transparent
        Me.lblAuthMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAuthMode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthMode.ForeColor = System.Drawing.Color.White
        Me.lblAuthMode.Location = New System.Drawing.Point(138, 93)
        Me.lblAuthMode.Name = "lblAuthMode"
        Me.lblAuthMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAuthMode.Size = New System.Drawing.Size(72, 13)
        Me.lblAuthMode.TabIndex = 9
        Me.lblAuthMode.Text = "Authentication:"
        '
        'cboAuthMode
        '
        Me.cboAuthMode.BackColor = System.Drawing.SystemColors.Window
        Me.cboAuthMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAuthMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAuthMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAuthMode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAuthMode.Location = New System.Drawing.Point(210, 88)
        Me.cboAuthMode.Name = "cboAuthMode"
        Me.cboAuthMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAuthMode.Size = New System.Drawing.Size(120, 21)
        Me.cboAuthMode.TabIndex = 4
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassword.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPassword.Location = New System.Drawing.Point(310, 172)
        Me.txtPassword.MaxLength = 32
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassword.Size = New System.Drawing.Size(201, 20)
        Me.txtPassword.TabIndex = 3
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Location = New System.Drawing.Point(310, 125)
        Me.txtUserName.MaxLength = 20
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(201, 20)
        Me.txtUserName.TabIndex = 2
        '
        'btnLogon
        '
        Me.btnLogon.BackColor = System.Drawing.SystemColors.Control
        Me.btnLogon.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLogon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLogon.Location = New System.Drawing.Point(201, 329)
        Me.btnLogon.Name = "btnLogon"
        Me.btnLogon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLogon.Size = New System.Drawing.Size(84, 31)
        Me.btnLogon.TabIndex = 0
        Me.btnLogon.TabStop = False
        Me.btnLogon.Text = "&Logon"
        Me.btnLogon.UseVisualStyleBackColor = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.SystemColors.Control
        Me.btnExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnExit.Location = New System.Drawing.Point(336, 329)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnExit.Size = New System.Drawing.Size(84, 31)
        Me.btnExit.TabIndex = 1
        Me.btnExit.TabStop = False
        Me.btnExit.Text = "E&xit"
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.White
        Me.lblVersion.Location = New System.Drawing.Point(80, 68)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVersion.Size = New System.Drawing.Size(72, 13)
        Me.lblVersion.TabIndex = 9
        Me.lblVersion.Text = "5.0.0"
        '
        'imgBackReg
        '
        Me.imgBackReg.BackColor = System.Drawing.Color.Transparent
        Me.imgBackReg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgBackReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBackReg.Image = Nothing
        Me.imgBackReg.ImageForeground = Nothing
        Me.imgBackReg.ImageHover = Nothing
        Me.imgBackReg.ImageReg = Nothing
        Me.imgBackReg.Location = New System.Drawing.Point(464, 281)
        Me.imgBackReg.Name = "imgBackReg"
        Me.imgBackReg.OffsetX = -1
        Me.imgBackReg.OffsetY = 2
        Me.imgBackReg.Size = New System.Drawing.Size(46, 46)
        Me.imgBackReg.TabIndex = 12
        Me.imgBackReg.TabStop = False
        '
        'fraBio
        '
        Me.fraBio.BackColor = System.Drawing.Color.Red
        Me.fraBio.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraBio.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBio.Location = New System.Drawing.Point(525, 384)
        Me.fraBio.Name = "fraBio"
        Me.fraBio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBio.Size = New System.Drawing.Size(130, 193)
        Me.fraBio.TabIndex = 6
        '
        'img8Reg
        '
        Me.img8Reg.BackColor = System.Drawing.Color.Transparent
        Me.img8Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img8Reg.Cursor = System.Windows.Forms.Cursors.Default
        Me.img8Reg.Image = Nothing
        Me.img8Reg.ImageForeground = Nothing
        Me.img8Reg.ImageHover = Nothing
        Me.img8Reg.ImageReg = Nothing
        Me.img8Reg.Location = New System.Drawing.Point(424, 241)
        Me.img8Reg.Name = "img8Reg"
        Me.img8Reg.OffsetX = -1
        Me.img8Reg.OffsetY = 2
        Me.img8Reg.Size = New System.Drawing.Size(46, 46)
        Me.img8Reg.TabIndex = 13
        Me.img8Reg.TabStop = False
        '
        'img6Reg
        '
        Me.img6Reg.BackColor = System.Drawing.Color.Transparent
        Me.img6Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img6Reg.Cursor = System.Windows.Forms.Cursors.Default
        Me.img6Reg.Image = Nothing
        Me.img6Reg.ImageForeground = Nothing
        Me.img6Reg.ImageHover = Nothing
        Me.img6Reg.ImageReg = Nothing
        Me.img6Reg.Location = New System.Drawing.Point(464, 202)
        Me.img6Reg.Name = "img6Reg"
        Me.img6Reg.OffsetX = -1
        Me.img6Reg.OffsetY = 2
        Me.img6Reg.Size = New System.Drawing.Size(46, 46)
        Me.img6Reg.TabIndex = 14
        Me.img6Reg.TabStop = False
        '
        'img5Reg
        '
        Me.img5Reg.BackColor = System.Drawing.Color.Transparent
        Me.img5Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img5Reg.Cursor = System.Windows.Forms.Cursors.Default
        Me.img5Reg.Image = Nothing
        Me.img5Reg.ImageForeground = Nothing
        Me.img5Reg.ImageHover = Nothing
        Me.img5Reg.ImageReg = Nothing
        Me.img5Reg.Location = New System.Drawing.Point(424, 202)
        Me.img5Reg.Name = "img5Reg"
        Me.img5Reg.OffsetX = -1
        Me.img5Reg.OffsetY = 2
        Me.img5Reg.Size = New System.Drawing.Size(46, 46)
        Me.img5Reg.TabIndex = 15
        Me.img5Reg.TabStop = False
        '
        'img9Reg
        '
        Me.img9Reg.BackColor = System.Drawing.Color.Transparent
        Me.img9Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img9Reg.Cursor = System.Windows.Forms.Cursors.Default
        Me.img9Reg.Image = Nothing
        Me.img9Reg.ImageForeground = Nothing
        Me.img9Reg.ImageHover = Nothing
        Me.img9Reg.ImageReg = Nothing
        Me.img9Reg.Location = New System.Drawing.Point(464, 241)
        Me.img9Reg.Name = "img9Reg"
        Me.img9Reg.OffsetX = -1
        Me.img9Reg.OffsetY = 2
        Me.img9Reg.Size = New System.Drawing.Size(46, 46)
        Me.img9Reg.TabIndex = 16
        Me.img9Reg.TabStop = False
        '
        'img3Reg
        '
        Me.img3Reg.BackColor = System.Drawing.Color.Transparent
        Me.img3Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img3Reg.Cursor = System.Windows.Forms.Cursors.Default
        Me.img3Reg.Image = Nothing
        Me.img3Reg.ImageForeground = Nothing
        Me.img3Reg.ImageHover = Nothing
        Me.img3Reg.ImageReg = Nothing
        Me.img3Reg.Location = New System.Drawing.Point(464, 163)
        Me.img3Reg.Name = "img3Reg"
        Me.img3Reg.OffsetX = -1
        Me.img3Reg.OffsetY = 2
        Me.img3Reg.Size = New System.Drawing.Size(46, 46)
        Me.img3Reg.TabIndex = 17
        Me.img3Reg.TabStop = False
        '
        'img2Reg
        '
        Me.img2Reg.BackColor = System.Drawing.Color.Transparent
        Me.img2Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img2Reg.Cursor = System.Windows.Forms.Cursors.Default
        Me.img2Reg.Image = Nothing
        Me.img2Reg.ImageForeground = Nothing
        Me.img2Reg.ImageHover = Nothing
        Me.img2Reg.ImageReg = Nothing
        Me.img2Reg.Location = New System.Drawing.Point(424, 163)
        Me.img2Reg.Name = "img2Reg"
        Me.img2Reg.OffsetX = -1
        Me.img2Reg.OffsetY = 2
        Me.img2Reg.Size = New System.Drawing.Size(46, 46)
        Me.img2Reg.TabIndex = 18
        Me.img2Reg.TabStop = False
        '
        'img0Reg
        '
        Me.img0Reg.BackColor = System.Drawing.Color.Transparent
        Me.img0Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img0Reg.Cursor = System.Windows.Forms.Cursors.Default
        Me.img0Reg.Image = Nothing
        Me.img0Reg.ImageForeground = Nothing
        Me.img0Reg.ImageHover = Nothing
        Me.img0Reg.ImageReg = Nothing
        Me.img0Reg.Location = New System.Drawing.Point(424, 281)
        Me.img0Reg.Name = "img0Reg"
        Me.img0Reg.OffsetX = -1
        Me.img0Reg.OffsetY = 2
        Me.img0Reg.Size = New System.Drawing.Size(46, 46)
        Me.img0Reg.TabIndex = 19
        Me.img0Reg.TabStop = False
        '
        'imgBackFly
        '
        Me.imgBackFly.BackColor = System.Drawing.Color.Transparent
        Me.imgBackFly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgBackFly.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBackFly.Image = Nothing
        Me.imgBackFly.ImageForeground = Nothing
        Me.imgBackFly.ImageHover = Nothing
        Me.imgBackFly.ImageReg = Nothing
        Me.imgBackFly.Location = New System.Drawing.Point(464, 281)
        Me.imgBackFly.Name = "imgBackFly"
        Me.imgBackFly.OffsetX = -1
        Me.imgBackFly.OffsetY = 2
        Me.imgBackFly.Size = New System.Drawing.Size(46, 46)
        Me.imgBackFly.TabIndex = 20
        Me.imgBackFly.TabStop = False
        Me.imgBackFly.Visible = False
        '
        'img0Fly
        '
        Me.img0Fly.BackColor = System.Drawing.Color.Transparent
        Me.img0Fly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img0Fly.Cursor = System.Windows.Forms.Cursors.Default
        Me.img0Fly.Image = Nothing
        Me.img0Fly.ImageForeground = Nothing
        Me.img0Fly.ImageHover = Nothing
        Me.img0Fly.ImageReg = Nothing
        Me.img0Fly.Location = New System.Drawing.Point(424, 281)
        Me.img0Fly.Name = "img0Fly"
        Me.img0Fly.OffsetX = -1
        Me.img0Fly.OffsetY = 2
        Me.img0Fly.Size = New System.Drawing.Size(46, 46)
        Me.img0Fly.TabIndex = 21
        Me.img0Fly.TabStop = False
        Me.img0Fly.Visible = False
        '
        'img9Fly
        '
        Me.img9Fly.BackColor = System.Drawing.Color.Transparent
        Me.img9Fly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img9Fly.Cursor = System.Windows.Forms.Cursors.Default
        Me.img9Fly.Image = Nothing
        Me.img9Fly.ImageForeground = Nothing
        Me.img9Fly.ImageHover = Nothing
        Me.img9Fly.ImageReg = Nothing
        Me.img9Fly.Location = New System.Drawing.Point(464, 241)
        Me.img9Fly.Name = "img9Fly"
        Me.img9Fly.OffsetX = -1
        Me.img9Fly.OffsetY = 2
        Me.img9Fly.Size = New System.Drawing.Size(46, 46)
        Me.img9Fly.TabIndex = 22
        Me.img9Fly.TabStop = False
        Me.img9Fly.Visible = False
        '
        'img8Fly
        '
        Me.img8Fly.BackColor = System.Drawing.Color.Transparent
        Me.img8Fly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img8Fly.Cursor = System.Windows.Forms.Cursors.Default
        Me.img8Fly.Image = Nothing
        Me.img8Fly.ImageForeground = Nothing
        Me.img8Fly.ImageHover = Nothing
        Me.img8Fly.ImageReg = Nothing
        Me.img8Fly.Location = New System.Drawing.Point(424, 241)
        Me.img8Fly.Name = "img8Fly"
        Me.img8Fly.OffsetX = -1
        Me.img8Fly.OffsetY = 2
        Me.img8Fly.Size = New System.Drawing.Size(46, 46)
        Me.img8Fly.TabIndex = 23
        Me.img8Fly.TabStop = False
        Me.img8Fly.Visible = False
        '
        'img6Fly
        '
        Me.img6Fly.BackColor = System.Drawing.Color.Transparent
        Me.img6Fly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img6Fly.Cursor = System.Windows.Forms.Cursors.Default
        Me.img6Fly.Image = Nothing
        Me.img6Fly.ImageForeground = Nothing
        Me.img6Fly.ImageHover = Nothing
        Me.img6Fly.ImageReg = Nothing
        Me.img6Fly.Location = New System.Drawing.Point(464, 202)
        Me.img6Fly.Name = "img6Fly"
        Me.img6Fly.OffsetX = -1
        Me.img6Fly.OffsetY = 2
        Me.img6Fly.Size = New System.Drawing.Size(46, 46)
        Me.img6Fly.TabIndex = 24
        Me.img6Fly.TabStop = False
        Me.img6Fly.Visible = False
        '
        'img5Fly
        '
        Me.img5Fly.BackColor = System.Drawing.Color.Transparent
        Me.img5Fly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img5Fly.Cursor = System.Windows.Forms.Cursors.Default
        Me.img5Fly.Image = Nothing
        Me.img5Fly.ImageForeground = Nothing
        Me.img5Fly.ImageHover = Nothing
        Me.img5Fly.ImageReg = Nothing
        Me.img5Fly.Location = New System.Drawing.Point(424, 202)
        Me.img5Fly.Name = "img5Fly"
        Me.img5Fly.OffsetX = -1
        Me.img5Fly.OffsetY = 2
        Me.img5Fly.Size = New System.Drawing.Size(46, 46)
        Me.img5Fly.TabIndex = 25
        Me.img5Fly.TabStop = False
        Me.img5Fly.Visible = False
        '
        'img3Fly
        '
        Me.img3Fly.BackColor = System.Drawing.Color.Transparent
        Me.img3Fly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img3Fly.Cursor = System.Windows.Forms.Cursors.Default
        Me.img3Fly.Image = Nothing
        Me.img3Fly.ImageForeground = Nothing
        Me.img3Fly.ImageHover = Nothing
        Me.img3Fly.ImageReg = Nothing
        Me.img3Fly.Location = New System.Drawing.Point(464, 163)
        Me.img3Fly.Name = "img3Fly"
        Me.img3Fly.OffsetX = -1
        Me.img3Fly.OffsetY = 2
        Me.img3Fly.Size = New System.Drawing.Size(46, 46)
        Me.img3Fly.TabIndex = 26
        Me.img3Fly.TabStop = False
        Me.img3Fly.Visible = False
        '
        'img2Fly
        '
        Me.img2Fly.BackColor = System.Drawing.Color.Transparent
        Me.img2Fly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img2Fly.Cursor = System.Windows.Forms.Cursors.Default
        Me.img2Fly.Image = Nothing
        Me.img2Fly.ImageForeground = Nothing
        Me.img2Fly.ImageHover = Nothing
        Me.img2Fly.ImageReg = Nothing
        Me.img2Fly.Location = New System.Drawing.Point(424, 163)
        Me.img2Fly.Name = "img2Fly"
        Me.img2Fly.OffsetX = -1
        Me.img2Fly.OffsetY = 2
        Me.img2Fly.Size = New System.Drawing.Size(46, 46)
        Me.img2Fly.TabIndex = 27
        Me.img2Fly.TabStop = False
        Me.img2Fly.Visible = False
        '
        'img7Reg
        '
        Me.img7Reg.BackColor = System.Drawing.Color.Transparent
        Me.img7Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img7Reg.Cursor = System.Windows.Forms.Cursors.Default
        Me.img7Reg.Image = Nothing
        Me.img7Reg.ImageForeground = Nothing
        Me.img7Reg.ImageHover = Nothing
        Me.img7Reg.ImageReg = Nothing
        Me.img7Reg.Location = New System.Drawing.Point(385, 241)
        Me.img7Reg.Name = "img7Reg"
        Me.img7Reg.OffsetX = -1
        Me.img7Reg.OffsetY = 2
        Me.img7Reg.Size = New System.Drawing.Size(46, 46)
        Me.img7Reg.TabIndex = 28
        Me.img7Reg.TabStop = False
        '
        'img4Reg
        '
        Me.img4Reg.BackColor = System.Drawing.Color.Transparent
        Me.img4Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img4Reg.Cursor = System.Windows.Forms.Cursors.Default
        Me.img4Reg.Image = Nothing
        Me.img4Reg.ImageForeground = Nothing
        Me.img4Reg.ImageHover = Nothing
        Me.img4Reg.ImageReg = Nothing
        Me.img4Reg.Location = New System.Drawing.Point(385, 202)
        Me.img4Reg.Name = "img4Reg"
        Me.img4Reg.OffsetX = -1
        Me.img4Reg.OffsetY = 2
        Me.img4Reg.Size = New System.Drawing.Size(46, 46)
        Me.img4Reg.TabIndex = 29
        Me.img4Reg.TabStop = False
        '
        'imgEraseReg
        '
        Me.imgEraseReg.BackColor = System.Drawing.Color.Transparent
        Me.imgEraseReg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgEraseReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgEraseReg.Image = Nothing
        Me.imgEraseReg.ImageForeground = Nothing
        Me.imgEraseReg.ImageHover = Nothing
        Me.imgEraseReg.ImageReg = Nothing
        Me.imgEraseReg.Location = New System.Drawing.Point(385, 281)
        Me.imgEraseReg.Name = "imgEraseReg"
        Me.imgEraseReg.OffsetX = -1
        Me.imgEraseReg.OffsetY = 2
        Me.imgEraseReg.Size = New System.Drawing.Size(46, 46)
        Me.imgEraseReg.TabIndex = 40
        Me.imgEraseReg.TabStop = False
        '
        'img1Reg
        '
        Me.img1Reg.BackColor = System.Drawing.Color.Transparent
        Me.img1Reg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img1Reg.Cursor = System.Windows.Forms.Cursors.Default
        Me.img1Reg.Image = Nothing
        Me.img1Reg.ImageForeground = Nothing
        Me.img1Reg.ImageHover = Nothing
        Me.img1Reg.ImageReg = Nothing
        Me.img1Reg.Location = New System.Drawing.Point(385, 162)
        Me.img1Reg.Name = "img1Reg"
        Me.img1Reg.OffsetX = -1
        Me.img1Reg.OffsetY = 2
        Me.img1Reg.Size = New System.Drawing.Size(46, 46)
        Me.img1Reg.TabIndex = 41
        Me.img1Reg.TabStop = False
        '
        'img1Fly
        '
        Me.img1Fly.BackColor = System.Drawing.Color.Transparent
        Me.img1Fly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img1Fly.Cursor = System.Windows.Forms.Cursors.Default
        Me.img1Fly.Image = Nothing
        Me.img1Fly.ImageForeground = Nothing
        Me.img1Fly.ImageHover = Nothing
        Me.img1Fly.ImageReg = Nothing
        Me.img1Fly.Location = New System.Drawing.Point(385, 163)
        Me.img1Fly.Name = "img1Fly"
        Me.img1Fly.OffsetX = -1
        Me.img1Fly.OffsetY = 2
        Me.img1Fly.Size = New System.Drawing.Size(46, 46)
        Me.img1Fly.TabIndex = 42
        Me.img1Fly.TabStop = False
        Me.img1Fly.Visible = False
        '
        'imgEraseFly
        '
        Me.imgEraseFly.BackColor = System.Drawing.Color.Transparent
        Me.imgEraseFly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgEraseFly.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgEraseFly.Image = Nothing
        Me.imgEraseFly.ImageForeground = Nothing
        Me.imgEraseFly.ImageHover = Nothing
        Me.imgEraseFly.ImageReg = Nothing
        Me.imgEraseFly.Location = New System.Drawing.Point(385, 281)
        Me.imgEraseFly.Name = "imgEraseFly"
        Me.imgEraseFly.OffsetX = -1
        Me.imgEraseFly.OffsetY = 2
        Me.imgEraseFly.Size = New System.Drawing.Size(46, 46)
        Me.imgEraseFly.TabIndex = 45
        Me.imgEraseFly.TabStop = False
        Me.imgEraseFly.Visible = False
        '
        'img7Fly
        '
        Me.img7Fly.BackColor = System.Drawing.Color.Transparent
        Me.img7Fly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img7Fly.Cursor = System.Windows.Forms.Cursors.Default
        Me.img7Fly.Image = Nothing
        Me.img7Fly.ImageForeground = Nothing
        Me.img7Fly.ImageHover = Nothing
        Me.img7Fly.ImageReg = Nothing
        Me.img7Fly.Location = New System.Drawing.Point(385, 241)
        Me.img7Fly.Name = "img7Fly"
        Me.img7Fly.OffsetX = -1
        Me.img7Fly.OffsetY = 2
        Me.img7Fly.Size = New System.Drawing.Size(46, 46)
        Me.img7Fly.TabIndex = 46
        Me.img7Fly.TabStop = False
        Me.img7Fly.Visible = False
        '
        'img4Fly
        '
        Me.img4Fly.BackColor = System.Drawing.Color.Transparent
        Me.img4Fly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img4Fly.Cursor = System.Windows.Forms.Cursors.Default
        Me.img4Fly.Image = Nothing
        Me.img4Fly.ImageForeground = Nothing
        Me.img4Fly.ImageHover = Nothing
        Me.img4Fly.ImageReg = Nothing
        Me.img4Fly.Location = New System.Drawing.Point(385, 202)
        Me.img4Fly.Name = "img4Fly"
        Me.img4Fly.OffsetX = -1
        Me.img4Fly.OffsetY = 2
        Me.img4Fly.Size = New System.Drawing.Size(46, 46)
        Me.img4Fly.TabIndex = 47
        Me.img4Fly.TabStop = False
        Me.img4Fly.Visible = False
        '
        'imgCancelReg
        '
        Me.imgCancelReg.BackColor = System.Drawing.Color.Transparent
        Me.imgCancelReg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgCancelReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCancelReg.Image = Nothing
        Me.imgCancelReg.ImageForeground = Nothing
        Me.imgCancelReg.ImageHover = Nothing
        Me.imgCancelReg.ImageReg = Nothing
        Me.imgCancelReg.Location = New System.Drawing.Point(469, 48)
        Me.imgCancelReg.Name = "imgCancelReg"
        Me.imgCancelReg.OffsetX = -1
        Me.imgCancelReg.OffsetY = 2
        Me.imgCancelReg.Size = New System.Drawing.Size(70, 22)
        Me.imgCancelReg.TabIndex = 48
        Me.imgCancelReg.TabStop = False
        Me.imgCancelReg.Visible = False
        '
        'imgOKStatic
        '
        Me.imgOKStatic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgOKStatic.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgOKStatic.Image = Nothing
        Me.imgOKStatic.ImageForeground = Nothing
        Me.imgOKStatic.ImageHover = Nothing
        Me.imgOKStatic.ImageReg = Nothing
        Me.imgOKStatic.Location = New System.Drawing.Point(-220, 0)
        Me.imgOKStatic.Name = "imgOKStatic"
        Me.imgOKStatic.OffsetX = -1
        Me.imgOKStatic.OffsetY = 2
        Me.imgOKStatic.Size = New System.Drawing.Size(73, 20)
        Me.imgOKStatic.TabIndex = 49
        Me.imgOKStatic.TabStop = False
        '
        'imgOKReg
        '
        Me.imgOKReg.BackColor = System.Drawing.Color.Transparent
        Me.imgOKReg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgOKReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgOKReg.Image = Nothing
        Me.imgOKReg.ImageForeground = Nothing
        Me.imgOKReg.ImageHover = Nothing
        Me.imgOKReg.ImageReg = Nothing
        Me.imgOKReg.Location = New System.Drawing.Point(229, 354)
        Me.imgOKReg.Name = "imgOKReg"
        Me.imgOKReg.OffsetX = -1
        Me.imgOKReg.OffsetY = 2
        Me.imgOKReg.Size = New System.Drawing.Size(92, 32)
        Me.imgOKReg.TabIndex = 50
        Me.imgOKReg.TabStop = False
        Me.imgOKReg.Visible = False
        '
        'imgCancelStatic
        '
        Me.imgCancelStatic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgCancelStatic.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCancelStatic.Image = Nothing
        Me.imgCancelStatic.ImageForeground = Nothing
        Me.imgCancelStatic.ImageHover = Nothing
        Me.imgCancelStatic.ImageReg = Nothing
        Me.imgCancelStatic.Location = New System.Drawing.Point(-91, 0)
        Me.imgCancelStatic.Name = "imgCancelStatic"
        Me.imgCancelStatic.OffsetX = -1
        Me.imgCancelStatic.OffsetY = 2
        Me.imgCancelStatic.Size = New System.Drawing.Size(72, 19)
        Me.imgCancelStatic.TabIndex = 51
        Me.imgCancelStatic.TabStop = False
        '
        'img2Static
        '
        Me.img2Static.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img2Static.Cursor = System.Windows.Forms.Cursors.Default
        Me.img2Static.Image = Nothing
        Me.img2Static.ImageForeground = Nothing
        Me.img2Static.ImageHover = Nothing
        Me.img2Static.ImageReg = Nothing
        Me.img2Static.Location = New System.Drawing.Point(-96, 0)
        Me.img2Static.Name = "img2Static"
        Me.img2Static.OffsetX = -1
        Me.img2Static.OffsetY = 2
        Me.img2Static.Size = New System.Drawing.Size(36, 36)
        Me.img2Static.TabIndex = 52
        Me.img2Static.TabStop = False
        '
        'img3Static
        '
        Me.img3Static.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img3Static.Cursor = System.Windows.Forms.Cursors.Default
        Me.img3Static.Image = Nothing
        Me.img3Static.ImageForeground = Nothing
        Me.img3Static.ImageHover = Nothing
        Me.img3Static.ImageReg = Nothing
        Me.img3Static.Location = New System.Drawing.Point(-56, 0)
        Me.img3Static.Name = "img3Static"
        Me.img3Static.OffsetX = -1
        Me.img3Static.OffsetY = 2
        Me.img3Static.Size = New System.Drawing.Size(36, 36)
        Me.img3Static.TabIndex = 53
        Me.img3Static.TabStop = False
        '
        'img4Static
        '
        Me.img4Static.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img4Static.Cursor = System.Windows.Forms.Cursors.Default
        Me.img4Static.Image = Nothing
        Me.img4Static.ImageForeground = Nothing
        Me.img4Static.ImageHover = Nothing
        Me.img4Static.ImageReg = Nothing
        Me.img4Static.Location = New System.Drawing.Point(-135, 39)
        Me.img4Static.Name = "img4Static"
        Me.img4Static.OffsetX = -1
        Me.img4Static.OffsetY = 2
        Me.img4Static.Size = New System.Drawing.Size(36, 36)
        Me.img4Static.TabIndex = 54
        Me.img4Static.TabStop = False
        '
        'img5Static
        '
        Me.img5Static.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img5Static.Cursor = System.Windows.Forms.Cursors.Default
        Me.img5Static.Image = Nothing
        Me.img5Static.ImageForeground = Nothing
        Me.img5Static.ImageHover = Nothing
        Me.img5Static.ImageReg = Nothing
        Me.img5Static.Location = New System.Drawing.Point(-96, 39)
        Me.img5Static.Name = "img5Static"
        Me.img5Static.OffsetX = -1
        Me.img5Static.OffsetY = 2
        Me.img5Static.Size = New System.Drawing.Size(36, 36)
        Me.img5Static.TabIndex = 55
        Me.img5Static.TabStop = False
        '
        'img6Static
        '
        Me.img6Static.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img6Static.Cursor = System.Windows.Forms.Cursors.Default
        Me.img6Static.Image = Nothing
        Me.img6Static.ImageForeground = Nothing
        Me.img6Static.ImageHover = Nothing
        Me.img6Static.ImageReg = Nothing
        Me.img6Static.Location = New System.Drawing.Point(-56, 38)
        Me.img6Static.Name = "img6Static"
        Me.img6Static.OffsetX = -1
        Me.img6Static.OffsetY = 2
        Me.img6Static.Size = New System.Drawing.Size(36, 36)
        Me.img6Static.TabIndex = 56
        Me.img6Static.TabStop = False
        '
        'img7Static
        '
        Me.img7Static.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img7Static.Cursor = System.Windows.Forms.Cursors.Default
        Me.img7Static.Image = Nothing
        Me.img7Static.ImageForeground = Nothing
        Me.img7Static.ImageHover = Nothing
        Me.img7Static.ImageReg = Nothing
        Me.img7Static.Location = New System.Drawing.Point(-135, 78)
        Me.img7Static.Name = "img7Static"
        Me.img7Static.OffsetX = -1
        Me.img7Static.OffsetY = 2
        Me.img7Static.Size = New System.Drawing.Size(36, 36)
        Me.img7Static.TabIndex = 57
        Me.img7Static.TabStop = False
        '
        'img8Static
        '
        Me.img8Static.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img8Static.Cursor = System.Windows.Forms.Cursors.Default
        Me.img8Static.Image = Nothing
        Me.img8Static.ImageForeground = Nothing
        Me.img8Static.ImageHover = Nothing
        Me.img8Static.ImageReg = Nothing
        Me.img8Static.Location = New System.Drawing.Point(-95, 78)
        Me.img8Static.Name = "img8Static"
        Me.img8Static.OffsetX = -1
        Me.img8Static.OffsetY = 2
        Me.img8Static.Size = New System.Drawing.Size(36, 36)
        Me.img8Static.TabIndex = 58
        Me.img8Static.TabStop = False
        '
        'img9Static
        '
        Me.img9Static.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img9Static.Cursor = System.Windows.Forms.Cursors.Default
        Me.img9Static.Image = Nothing
        Me.img9Static.ImageForeground = Nothing
        Me.img9Static.ImageHover = Nothing
        Me.img9Static.ImageReg = Nothing
        Me.img9Static.Location = New System.Drawing.Point(-56, 78)
        Me.img9Static.Name = "img9Static"
        Me.img9Static.OffsetX = -1
        Me.img9Static.OffsetY = 2
        Me.img9Static.Size = New System.Drawing.Size(36, 36)
        Me.img9Static.TabIndex = 59
        Me.img9Static.TabStop = False
        '
        'img0Static
        '
        Me.img0Static.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img0Static.Cursor = System.Windows.Forms.Cursors.Default
        Me.img0Static.Image = Nothing
        Me.img0Static.ImageForeground = Nothing
        Me.img0Static.ImageHover = Nothing
        Me.img0Static.ImageReg = Nothing
        Me.img0Static.Location = New System.Drawing.Point(-95, 118)
        Me.img0Static.Name = "img0Static"
        Me.img0Static.OffsetX = -1
        Me.img0Static.OffsetY = 2
        Me.img0Static.Size = New System.Drawing.Size(36, 36)
        Me.img0Static.TabIndex = 60
        Me.img0Static.TabStop = False
        '
        'imgBackStatic
        '
        Me.imgBackStatic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgBackStatic.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBackStatic.Image = Nothing
        Me.imgBackStatic.ImageForeground = Nothing
        Me.imgBackStatic.ImageHover = Nothing
        Me.imgBackStatic.ImageReg = Nothing
        Me.imgBackStatic.Location = New System.Drawing.Point(-56, 118)
        Me.imgBackStatic.Name = "imgBackStatic"
        Me.imgBackStatic.OffsetX = -1
        Me.imgBackStatic.OffsetY = 2
        Me.imgBackStatic.Size = New System.Drawing.Size(36, 36)
        Me.imgBackStatic.TabIndex = 61
        Me.imgBackStatic.TabStop = False
        '
        'imgEraseStatic
        '
        Me.imgEraseStatic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgEraseStatic.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgEraseStatic.Image = Nothing
        Me.imgEraseStatic.ImageForeground = Nothing
        Me.imgEraseStatic.ImageHover = Nothing
        Me.imgEraseStatic.ImageReg = Nothing
        Me.imgEraseStatic.Location = New System.Drawing.Point(-57, 0)
        Me.imgEraseStatic.Name = "imgEraseStatic"
        Me.imgEraseStatic.OffsetX = -1
        Me.imgEraseStatic.OffsetY = 2
        Me.imgEraseStatic.Size = New System.Drawing.Size(36, 36)
        Me.imgEraseStatic.TabIndex = 62
        Me.imgEraseStatic.TabStop = False
        Me.imgEraseStatic.Visible = False
        '
        'img1Static
        '
        Me.img1Static.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.img1Static.Cursor = System.Windows.Forms.Cursors.Default
        Me.img1Static.Image = Nothing
        Me.img1Static.ImageForeground = Nothing
        Me.img1Static.ImageHover = Nothing
        Me.img1Static.ImageReg = Nothing
        Me.img1Static.Location = New System.Drawing.Point(27, 501)
        Me.img1Static.Name = "img1Static"
        Me.img1Static.OffsetX = -1
        Me.img1Static.OffsetY = 2
        Me.img1Static.Size = New System.Drawing.Size(36, 36)
        Me.img1Static.TabIndex = 63
        Me.img1Static.TabStop = False
        Me.img1Static.Visible = False
        '
        'imgOKFly
        '
        Me.imgOKFly.BackColor = System.Drawing.Color.Transparent
        Me.imgOKFly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgOKFly.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgOKFly.Image = Nothing
        Me.imgOKFly.ImageForeground = Nothing
        Me.imgOKFly.ImageHover = Nothing
        Me.imgOKFly.ImageReg = Nothing
        Me.imgOKFly.Location = New System.Drawing.Point(336, 338)
        Me.imgOKFly.Name = "imgOKFly"
        Me.imgOKFly.OffsetX = -1
        Me.imgOKFly.OffsetY = 2
        Me.imgOKFly.Size = New System.Drawing.Size(82, 48)
        Me.imgOKFly.TabIndex = 67
        Me.imgOKFly.TabStop = False
        Me.imgOKFly.Visible = False
        '
        'imgCancelFly
        '
        Me.imgCancelFly.BackColor = System.Drawing.Color.Transparent
        Me.imgCancelFly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgCancelFly.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCancelFly.Image = Nothing
        Me.imgCancelFly.ImageForeground = Nothing
        Me.imgCancelFly.ImageHover = Nothing
        Me.imgCancelFly.ImageReg = Nothing
        Me.imgCancelFly.Location = New System.Drawing.Point(478, 44)
        Me.imgCancelFly.Name = "imgCancelFly"
        Me.imgCancelFly.OffsetX = -1
        Me.imgCancelFly.OffsetY = 2
        Me.imgCancelFly.Size = New System.Drawing.Size(73, 23)
        Me.imgCancelFly.TabIndex = 69
        Me.imgCancelFly.TabStop = False
        Me.imgCancelFly.Visible = False
        '
        'lblDatabase
        '
        Me.lblDatabase.BackColor = System.Drawing.Color.Transparent
        Me.lblDatabase.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDatabase.Font = New System.Drawing.Font("Arial", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabase.ForeColor = System.Drawing.Color.White
        Me.lblDatabase.Location = New System.Drawing.Point(80, 54)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDatabase.Size = New System.Drawing.Size(72, 13)
        Me.lblDatabase.TabIndex = 10
        Me.lblDatabase.Text = "5.0.0"
        '
        'txtDisclaimer
        '
        Me.txtDisclaimer.BackColor = System.Drawing.Color.White
        Me.txtDisclaimer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDisclaimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisclaimer.Location = New System.Drawing.Point(69, 406)
        Me.txtDisclaimer.Name = "txtDisclaimer"
        Me.txtDisclaimer.ReadOnly = True
        Me.txtDisclaimer.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtDisclaimer.Size = New System.Drawing.Size(441, 103)
        Me.txtDisclaimer.TabIndex = 70
        Me.txtDisclaimer.Text = resources.GetString("txtDisclaimer.Text")
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.Color.Black
        Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyright.Font = New System.Drawing.Font("Arial", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.ForeColor = System.Drawing.Color.White
        Me.lblCopyright.Location = New System.Drawing.Point(69, 515)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyright.Size = New System.Drawing.Size(500, 30)
        Me.lblCopyright.TabIndex = 71
        Me.lblCopyright.Text = "© 1995-" & System.DateTime.Now.Year.ToString & " GalraNo Healthcare Informatio" & _
    "n Systems, Inc.  All rights reserved.  Unauthorized duplication or distribution " & _
    "is prohibited."
        '
        'pnlBG
        '
        Me.pnlBG.BackColor = System.Drawing.Color.Transparent
        Me.pnlBG.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlBG.Controls.Add(Me.lblSystemMessage)
        Me.pnlBG.Controls.Add(Me.imgCloseReg)
        Me.pnlBG.Controls.Add(Me.imgCloseFly)
        Me.pnlBG.Controls.Add(Me.picProduct)
        Me.pnlBG.Controls.Add(Me.txtDisclaimer)
        Me.pnlBG.Controls.Add(Me.picBlockPIN)
        Me.pnlBG.Controls.Add(Me.imgCancelReg)
        Me.pnlBG.Controls.Add(Me.txtPIN)
        Me.pnlBG.Controls.Add(Me.fraBio)
        Me.pnlBG.Controls.Add(Me.cboPractice)
        Me.pnlBG.Controls.Add(Me.cboEnterprise)
        Me.pnlBG.Controls.Add(Me.cboDomain)
        Me.pnlBG.Controls.Add(Me.cboAuthMode)
        Me.pnlBG.Controls.Add(Me.txtPassword)
        Me.pnlBG.Controls.Add(Me.txtUserName)
        Me.pnlBG.Controls.Add(Me.btnLogon)
        Me.pnlBG.Controls.Add(Me.btnExit)
        Me.pnlBG.Controls.Add(Me.lblDatabase)
        Me.pnlBG.Controls.Add(Me.lblVersion)
        Me.pnlBG.Controls.Add(Me.lblCopyright)
        Me.pnlBG.Controls.Add(Me.lblAuthMode)
        Me.pnlBG.Controls.Add(Me.imgBackReg)
        Me.pnlBG.Controls.Add(Me.img8Reg)
        Me.pnlBG.Controls.Add(Me.img6Reg)
        Me.pnlBG.Controls.Add(Me.img5Reg)
        Me.pnlBG.Controls.Add(Me.img9Reg)
        Me.pnlBG.Controls.Add(Me.img3Reg)
        Me.pnlBG.Controls.Add(Me.img2Reg)
        Me.pnlBG.Controls.Add(Me.img0Reg)
        Me.pnlBG.Controls.Add(Me.imgBackFly)
        Me.pnlBG.Controls.Add(Me.img0Fly)
        Me.pnlBG.Controls.Add(Me.img9Fly)
        Me.pnlBG.Controls.Add(Me.img8Fly)
        Me.pnlBG.Controls.Add(Me.img6Fly)
        Me.pnlBG.Controls.Add(Me.img5Fly)
        Me.pnlBG.Controls.Add(Me.img3Fly)
        Me.pnlBG.Controls.Add(Me.img2Fly)
        Me.pnlBG.Controls.Add(Me.img7Reg)
        Me.pnlBG.Controls.Add(Me.img4Reg)
        Me.pnlBG.Controls.Add(Me.imgEraseReg)
        Me.pnlBG.Controls.Add(Me.img1Reg)
        Me.pnlBG.Controls.Add(Me.img1Fly)
        Me.pnlBG.Controls.Add(Me.imgEraseFly)
        Me.pnlBG.Controls.Add(Me.img7Fly)
        Me.pnlBG.Controls.Add(Me.img4Fly)
        Me.pnlBG.Controls.Add(Me.imgOKStatic)
        Me.pnlBG.Controls.Add(Me.imgOKReg)
        Me.pnlBG.Controls.Add(Me.imgCancelStatic)
        Me.pnlBG.Controls.Add(Me.img2Static)
        Me.pnlBG.Controls.Add(Me.img3Static)
        Me.pnlBG.Controls.Add(Me.img4Static)
        Me.pnlBG.Controls.Add(Me.img5Static)
        Me.pnlBG.Controls.Add(Me.img6Static)
        Me.pnlBG.Controls.Add(Me.img7Static)
        Me.pnlBG.Controls.Add(Me.img8Static)
        Me.pnlBG.Controls.Add(Me.img9Static)
        Me.pnlBG.Controls.Add(Me.img0Static)
        Me.pnlBG.Controls.Add(Me.imgBackStatic)
        Me.pnlBG.Controls.Add(Me.imgEraseStatic)
        Me.pnlBG.Controls.Add(Me.imgOKFly)
        Me.pnlBG.Controls.Add(Me.imgCancelFly)
        Me.pnlBG.Controls.Add(Me.img1Static)
        Me.pnlBG.Location = New System.Drawing.Point(-12, -9)
        Me.pnlBG.Name = "pnlBG"
        Me.pnlBG.Size = New System.Drawing.Size(592, 601)
        Me.pnlBG.TabIndex = 0
        Me.pnlBG.TabStop = True
        '
        'lblSystemMessage
        '
        Me.lblSystemMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblSystemMessage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSystemMessage.ForeColor = System.Drawing.Color.White
        Me.lblSystemMessage.Location = New System.Drawing.Point(61, 445)
        Me.lblSystemMessage.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSystemMessage.Name = "lblSystemMessage"
        Me.lblSystemMessage.Size = New System.Drawing.Size(39, 16)
        Me.lblSystemMessage.TabIndex = 80
        Me.lblSystemMessage.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'imgCloseReg
        '
        Me.imgCloseReg.BackColor = System.Drawing.Color.Transparent
        Me.imgCloseReg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgCloseReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCloseReg.Image = Nothing
        Me.imgCloseReg.ImageForeground = Nothing
        Me.imgCloseReg.ImageHover = Nothing
        Me.imgCloseReg.ImageReg = Nothing
        Me.imgCloseReg.Location = New System.Drawing.Point(278, 303)
        Me.imgCloseReg.Name = "imgCloseReg"
        Me.imgCloseReg.OffsetX = -1
        Me.imgCloseReg.OffsetY = 2
        Me.imgCloseReg.Size = New System.Drawing.Size(49, 20)
        Me.imgCloseReg.TabIndex = 78
        Me.imgCloseReg.TabStop = False
        '
        'imgCloseFly
        '
        Me.imgCloseFly.BackColor = System.Drawing.Color.Transparent
        Me.imgCloseFly.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgCloseFly.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCloseFly.Image = Nothing
        Me.imgCloseFly.ImageForeground = Nothing
        Me.imgCloseFly.ImageHover = Nothing
        Me.imgCloseFly.ImageReg = Nothing
        Me.imgCloseFly.Location = New System.Drawing.Point(272, 290)
        Me.imgCloseFly.Name = "imgCloseFly"
        Me.imgCloseFly.OffsetX = -1
        Me.imgCloseFly.OffsetY = 2
        Me.imgCloseFly.Size = New System.Drawing.Size(49, 20)
        Me.imgCloseFly.TabIndex = 77
        Me.imgCloseFly.TabStop = False
        '
        'picProduct
        '
        Me.picProduct.BackColor = System.Drawing.Color.Transparent
        Me.picProduct.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picProduct.Cursor = System.Windows.Forms.Cursors.Default
        Me.picProduct.Image = Nothing
        Me.picProduct.ImageForeground = Nothing
        Me.picProduct.ImageHover = Nothing
        Me.picProduct.ImageReg = Nothing
        Me.picProduct.Location = New System.Drawing.Point(165, 29)
        Me.picProduct.Name = "picProduct"
        Me.picProduct.OffsetX = -1
        Me.picProduct.OffsetY = 2
        Me.picProduct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picProduct.Size = New System.Drawing.Size(298, 38)
        Me.picProduct.TabIndex = 75
        Me.picProduct.TabStop = False
        '
        'frmLogonSecure
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(532, 592)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBG)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogonSecure"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.picBlockPIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgBackReg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img8Reg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img6Reg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img5Reg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img9Reg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img3Reg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img2Reg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img0Reg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgBackFly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img0Fly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img9Fly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img8Fly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img6Fly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img5Fly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img3Fly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img2Fly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img7Reg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img4Reg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgEraseReg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img1Reg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img1Fly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgEraseFly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img7Fly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img4Fly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCancelReg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgOKStatic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgOKReg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCancelStatic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img2Static, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img3Static, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img4Static, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img5Static, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img6Static, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img7Static, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img8Static, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img9Static, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img0Static, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgBackStatic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgEraseStatic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img1Static, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgOKFly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCancelFly, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBG.ResumeLayout(False)
        Me.pnlBG.PerformLayout()
        CType(Me.imgCloseReg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCloseFly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picProduct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
