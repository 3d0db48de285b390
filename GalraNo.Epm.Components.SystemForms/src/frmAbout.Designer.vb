<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents lnkKBM As System.Windows.Forms.LinkLabel
	Public WithEvents lnkHome As System.Windows.Forms.LinkLabel
	Public WithEvents lnkSQL As System.Windows.Forms.LinkLabel
    Public WithEvents lnkLogSQL As System.Windows.Forms.LinkLabel
    Public WithEvents lblDEnterprise As System.Windows.Forms.Label
    Public WithEvents imgLogo As System.Windows.Forms.PictureBox
	Public WithEvents cmdClose As UI.ImageHoverButton
	Public WithEvents lblDBuild As System.Windows.Forms.Label
	Public WithEvents lblDRole As System.Windows.Forms.Label
	Public WithEvents lblDUser As System.Windows.Forms.Label
	Public WithEvents lblDPractice As System.Windows.Forms.Label
	Public WithEvents lblCopyright As System.Windows.Forms.Label
	Public WithEvents lblDFileVersion As System.Windows.Forms.Label
    Public WithEvents lblDKBMVersion As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Command1 = New System.Windows.Forms.Button
        Me.lnkKBM = New System.Windows.Forms.LinkLabel
        Me.lnkHome = New System.Windows.Forms.LinkLabel
        Me.lnkSQL = New System.Windows.Forms.LinkLabel
        Me.lnkLogSQL = New System.Windows.Forms.LinkLabel
        Me.lblDEnterprise = New System.Windows.Forms.Label
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.cmdClose = New UI.ImageHoverButton
        Me.lblDBuild = New System.Windows.Forms.Label
        Me.lblDRole = New System.Windows.Forms.Label
        Me.lblDUser = New System.Windows.Forms.Label
        Me.lblDPractice = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.lnkSystemInfo = New System.Windows.Forms.LinkLabel()
        Me.lblDMSSQLServer = New System.Windows.Forms.Label()
        Me.lblDMedicationVersion = New System.Windows.Forms.Label()
        Me.lblDFileVersion = New System.Windows.Forms.Label()
        Me.lblDKBMVersion = New System.Windows.Forms.Label()
        CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(-140, 202)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(81, 33)
        Me.Command1.TabIndex = 0
        Me.Command1.Text = "Command1"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'lnkKBM
        '
        Me.lnkKBM.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkKBM.BackColor = System.Drawing.Color.Transparent
        Me.lnkKBM.Font = New System.Drawing.Font("Arial", 7.5!)
        Me.lnkKBM.ForeColor = System.Drawing.SystemColors.Control
        Me.lnkKBM.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lnkKBM.LinkColor = System.Drawing.Color.White
        Me.lnkKBM.Location = New System.Drawing.Point(22, 372)
        Me.lnkKBM.Name = "lnkKBM"
        Me.lnkKBM.Size = New System.Drawing.Size(347, 340)
        Me.lnkKBM.TabIndex = 9
        Me.lnkKBM.TabStop = True
        Me.lnkKBM.Tag = ""
        Me.lnkKBM.Text = "GalraNo Self Service/Knowledge Exchange"
        Me.lnkKBM.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lnkKBM.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lnkHome
        '
        Me.lnkHome.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkHome.BackColor = System.Drawing.Color.Transparent
        Me.lnkHome.DisabledLinkColor = System.Drawing.Color.DodgerBlue
        Me.lnkHome.Font = New System.Drawing.Font("Arial", 7.5!)
        Me.lnkHome.ForeColor = System.Drawing.SystemColors.Control
        Me.lnkHome.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lnkHome.LinkColor = System.Drawing.Color.White
        Me.lnkHome.Location = New System.Drawing.Point(414, 327)
        Me.lnkHome.Name = "lnkHome"
        Me.lnkHome.Size = New System.Drawing.Size(147, 13)
        Me.lnkHome.TabIndex = 5
        Me.lnkHome.TabStop = True
        Me.lnkHome.Tag = ""
        Me.lnkHome.Text = "www.galrano.example"
        Me.lnkHome.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lnkHome.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lnkSQL
        '
        Me.lnkSQL.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkSQL.BackColor = System.Drawing.Color.Transparent
        Me.lnkSQL.Font = New System.Drawing.Font("Arial", 7.5!)
        Me.lnkSQL.ForeColor = System.Drawing.SystemColors.Control
        Me.lnkSQL.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lnkSQL.LinkColor = System.Drawing.Color.White
        Me.lnkSQL.Location = New System.Drawing.Point(28, 324)
        Me.lnkSQL.Name = "lnkSQL"
        Me.lnkSQL.Size = New System.Drawing.Size(126, 17)
        Me.lnkSQL.TabIndex = 6
        Me.lnkSQL.TabStop = True
        Me.lnkSQL.Tag = ""
        Me.lnkSQL.Text = "All SQL Log"
        Me.lnkSQL.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lnkLogSQL
        '
        Me.lnkLogSQL.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkLogSQL.BackColor = System.Drawing.Color.Transparent
        Me.lnkLogSQL.Font = New System.Drawing.Font("Arial", 7.5!)
        Me.lnkLogSQL.ForeColor = System.Drawing.SystemColors.Control
        Me.lnkLogSQL.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lnkLogSQL.LinkColor = System.Drawing.Color.White
        Me.lnkLogSQL.Location = New System.Drawing.Point(28, 341)
        Me.lnkLogSQL.Name = "lnkLogSQL"
        Me.lnkLogSQL.Size = New System.Drawing.Size(199, 14)
        Me.lnkLogSQL.TabIndex = 8
        Me.lnkLogSQL.TabStop = True
        Me.lnkLogSQL.Text = "SQL Logging is Disabled"
        Me.lnkLogSQL.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lblDEnterprise
        '
        Me.lblDEnterprise.BackColor = System.Drawing.Color.White
        Me.lblDEnterprise.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDEnterprise.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDEnterprise.ForeColor = System.Drawing.Color.Red
        Me.lblDEnterprise.Location = New System.Drawing.Point(28, 105)
        Me.lblDEnterprise.Name = "lblDEnterprise"
        Me.lblDEnterprise.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDEnterprise.Size = New System.Drawing.Size(199, 17)
        Me.lblDEnterprise.TabIndex = 7
        Me.lblDEnterprise.Text = "lblDEnterprise"
        '
        'imgLogo
        '
        Me.imgLogo.BackColor = System.Drawing.Color.Transparent
        Me.imgLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgLogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgLogo.Location = New System.Drawing.Point(25, 20)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(557, 43)
        Me.imgLogo.TabIndex = 10
        Me.imgLogo.TabStop = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Transparent
        Me.cmdClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Image = Nothing
        Me.cmdClose.ImageForeground = Nothing
        Me.cmdClose.ImageHover = Nothing
        Me.cmdClose.ImageReg = Nothing
        Me.cmdClose.Location = New System.Drawing.Point(554, 20)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.OffsetX = -1
        Me.cmdClose.OffsetY = 2
        Me.cmdClose.Size = New System.Drawing.Size(28, 30)
        Me.cmdClose.TabIndex = 15
        Me.cmdClose.TabStop = False
        '
        'lblDBuild
        '
        Me.lblDBuild.BackColor = System.Drawing.Color.White
        Me.lblDBuild.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDBuild.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDBuild.ForeColor = System.Drawing.Color.Red
        Me.lblDBuild.Location = New System.Drawing.Point(366, 105)
        Me.lblDBuild.Name = "lblDBuild"
        Me.lblDBuild.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDBuild.Size = New System.Drawing.Size(199, 17)
        Me.lblDBuild.TabIndex = 4
        Me.lblDBuild.Text = "lblDBuild"
        '
        'lblDRole
        '
        Me.lblDRole.BackColor = System.Drawing.Color.White
        Me.lblDRole.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDRole.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDRole.ForeColor = System.Drawing.Color.Red
        Me.lblDRole.Location = New System.Drawing.Point(28, 239)
        Me.lblDRole.Name = "lblDRole"
        Me.lblDRole.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDRole.Size = New System.Drawing.Size(199, 17)
        Me.lblDRole.TabIndex = 3
        Me.lblDRole.Text = "lblDRole"
        '
        'lblDUser
        '
        Me.lblDUser.BackColor = System.Drawing.Color.White
        Me.lblDUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDUser.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDUser.ForeColor = System.Drawing.Color.Red
        Me.lblDUser.Location = New System.Drawing.Point(28, 196)
        Me.lblDUser.Name = "lblDUser"
        Me.lblDUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDUser.Size = New System.Drawing.Size(199, 17)
        Me.lblDUser.TabIndex = 2
        Me.lblDUser.Text = "lblDUser"
        '
        'lblDPractice
        '
        Me.lblDPractice.BackColor = System.Drawing.Color.White
        Me.lblDPractice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDPractice.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDPractice.ForeColor = System.Drawing.Color.Red
        Me.lblDPractice.Location = New System.Drawing.Point(28, 154)
        Me.lblDPractice.Name = "lblDPractice"
        Me.lblDPractice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDPractice.Size = New System.Drawing.Size(199, 17)
        Me.lblDPractice.TabIndex = 1
        Me.lblDPractice.Text = "lblDPractice"
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.Color.Black
        Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyright.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.ForeColor = System.Drawing.Color.White
        Me.lblCopyright.Location = New System.Drawing.Point(28, 355)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyright.Size = New System.Drawing.Size(341, 53)
        Me.lblCopyright.TabIndex = 1
        Me.lblCopyright.Text = "© 1995-" & System.DateTime.Now.Year.ToString & " GalraNo Software, Inc." &
    "  All rights reserved.  " &
    "Unauthorized duplication or distribution is prohibited."
        '
        'lnkSystemInfo
        '
        Me.lnkSystemInfo.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkSystemInfo.BackColor = System.Drawing.Color.Transparent
        Me.lnkSystemInfo.Font = New System.Drawing.Font("Arial", 7.5!)
        Me.lnkSystemInfo.ForeColor = System.Drawing.SystemColors.Control
        Me.lnkSystemInfo.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lnkSystemInfo.LinkColor = System.Drawing.Color.White
        Me.lnkSystemInfo.Location = New System.Drawing.Point(411, 313)
        Me.lnkSystemInfo.Name = "lnkSystemInfo"
        Me.lnkSystemInfo.Size = New System.Drawing.Size(150, 14)
        Me.lnkSystemInfo.TabIndex = 77
        Me.lnkSystemInfo.TabStop = True
        Me.lnkSystemInfo.Text = "System Information"
        Me.lnkSystemInfo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lnkSystemInfo.Visible = False
        Me.lnkSystemInfo.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lblDMSSQLServer
        '
        Me.lblDMSSQLServer.BackColor = System.Drawing.Color.White
        Me.lblDMSSQLServer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDMSSQLServer.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDMSSQLServer.ForeColor = System.Drawing.Color.Red
        Me.lblDMSSQLServer.Location = New System.Drawing.Point(29, 283)
        Me.lblDMSSQLServer.Name = "lblDMSSQLServer"
        Me.lblDMSSQLServer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDMSSQLServer.Size = New System.Drawing.Size(199, 17)
        Me.lblDMSSQLServer.TabIndex = 79
        Me.lblDMSSQLServer.Text = "lblDMSSQLServer"
        '
        'lblDMedicationVersion
        '
        Me.lblDMedicationVersion.BackColor = System.Drawing.Color.White
        Me.lblDMedicationVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDMedicationVersion.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDMedicationVersion.ForeColor = System.Drawing.Color.Red
        Me.lblDMedicationVersion.Location = New System.Drawing.Point(366, 237)
        Me.lblDMedicationVersion.Name = "lblDMedicationVersion"
        Me.lblDMedicationVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDMedicationVersion.Size = New System.Drawing.Size(199, 17)
        Me.lblDMedicationVersion.TabIndex = 78
        Me.lblDMedicationVersion.Text = "lblDMedicationVersion"
        '
        'lblDFileVersion
        '
        Me.lblDFileVersion.BackColor = System.Drawing.Color.White
        Me.lblDFileVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDFileVersion.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDFileVersion.ForeColor = System.Drawing.Color.Red
        Me.lblDFileVersion.Location = New System.Drawing.Point(366, 154)
        Me.lblDFileVersion.Name = "lblDFileVersion"
        Me.lblDFileVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDFileVersion.Size = New System.Drawing.Size(199, 17)
        Me.lblDFileVersion.TabIndex = 2
        Me.lblDFileVersion.Text = "lblDFileVersion"
        '
        'lblDKBMVersion
        '
        Me.lblDKBMVersion.BackColor = System.Drawing.Color.White
        Me.lblDKBMVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDKBMVersion.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDKBMVersion.ForeColor = System.Drawing.Color.Red
        Me.lblDKBMVersion.Location = New System.Drawing.Point(366, 196)
        Me.lblDKBMVersion.Name = "lblDKBMVersion"
        Me.lblDKBMVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDKBMVersion.Size = New System.Drawing.Size(199, 17)
        Me.lblDKBMVersion.TabIndex = 2
        Me.lblDKBMVersion.Text = "lblDKBMVersion"
        '
        'frmAbout
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Magenta
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(594, 417)
        Me.Controls.Add(Me.lblDMSSQLServer)
        Me.Controls.Add(Me.lblDMedicationVersion)
        Me.Controls.Add(Me.lnkSystemInfo)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.lnkKBM)
        Me.Controls.Add(Me.lnkHome)
        Me.Controls.Add(Me.lnkSQL)
        Me.Controls.Add(Me.lnkLogSQL)
        Me.Controls.Add(Me.lblDEnterprise)
        Me.Controls.Add(Me.imgLogo)
        Me.Controls.Add(Me.lblDBuild)
        Me.Controls.Add(Me.lblDRole)
        Me.Controls.Add(Me.lblDUser)
        Me.Controls.Add(Me.lblDFileVersion)
        Me.Controls.Add(Me.lblDKBMVersion)
        Me.Controls.Add(Me.lblDPractice)
        Me.Controls.Add(Me.lblCopyright)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(288, 272)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About GalraNo EPM "
        Me.TransparencyKey = System.Drawing.Color.Magenta
        CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lnkSystemInfo As System.Windows.Forms.LinkLabel
    Public WithEvents lblDMSSQLServer As Windows.Forms.Label
    Public WithEvents lblDMedicationVersion As Windows.Forms.Label
#End Region
End Class
