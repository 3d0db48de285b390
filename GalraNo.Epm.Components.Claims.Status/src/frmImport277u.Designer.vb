<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImport277u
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
	Public WithEvents cmdBrowse As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents txtFileName As System.Windows.Forms.TextBox
    Public WithEvents chkDisplayOnly As System.Windows.Forms.CheckBox
    Public WithEvents lblClaimStatusFileName As System.Windows.Forms.Label
    Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents pbProgress As System.Windows.Forms.ProgressBar
	Public WithEvents imgImage As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImport277u))
        Me.cmdBrowse = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.chkDisplayOnly = New System.Windows.Forms.CheckBox()
        Me.lblClaimStatusFileName = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pbProgress = New System.Windows.Forms.ProgressBar()
        Me.imgImage = New System.Windows.Forms.PictureBox()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.tabImportClaimStatusTab = New GalraNo.Epm.Components.UI.MITAREXTabControl()
        Me.tpGeneral = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        CType(Me.cmdBrowse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabImportClaimStatusTab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tpGeneral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdBrowse
        '
        Me.cmdBrowse.AlignPictureH = GalraNo.Epm.Components.UI.MITAREXFpBtn.AlignPictureHConstants.fpAlignPictureHLeft
        Me.cmdBrowse.AlignTextH = GalraNo.Epm.Components.UI.MITAREXFpBtn.AlignTextHConstants.fpAlignTextHLeft
        Me.cmdBrowse.BorderShowDefault = False
        Me.cmdBrowse.ButtonDownEffect = 0
        Me.cmdBrowse.DrawFocusRect = 0
        Me.cmdBrowse.Image = CType(resources.GetObject("cmdBrowse.Image"), System.Drawing.Image)
        Me.cmdBrowse.Location = New System.Drawing.Point(264, 24)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Picture = CType(resources.GetObject("cmdBrowse.Picture"), System.Drawing.Image)
        Me.cmdBrowse.PictureDown = Nothing
        Me.cmdBrowse.Redraw = False
        Me.cmdBrowse.Size = New System.Drawing.Size(16, 17)
        Me.cmdBrowse.TabIndex = 2
        Me.cmdBrowse.TabStop = False
        Me.cmdBrowse.ThreeDHighlightColor = System.Drawing.Color.Empty
        Me.cmdBrowse.ToolTipText = ""
        '
        'txtFileName
        '
        Me.txtFileName.AcceptsReturn = True
        Me.txtFileName.BackColor = System.Drawing.SystemColors.Window
        Me.txtFileName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileName.Location = New System.Drawing.Point(8, 22)
        Me.txtFileName.MaxLength = 0
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileName.Size = New System.Drawing.Size(273, 20)
        Me.txtFileName.TabIndex = 1
        '
        'chkDisplayOnly
        '
        Me.chkDisplayOnly.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisplayOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisplayOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisplayOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisplayOnly.Location = New System.Drawing.Point(8, 47)
        Me.chkDisplayOnly.Name = "chkDisplayOnly"
        Me.chkDisplayOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisplayOnly.Size = New System.Drawing.Size(171, 17)
        Me.chkDisplayOnly.TabIndex = 3
        Me.chkDisplayOnly.Text = "Display Only"
        Me.chkDisplayOnly.UseVisualStyleBackColor = False
        '
        'lblClaimStatusFileName
        '
        Me.lblClaimStatusFileName.AutoSize = True
        Me.lblClaimStatusFileName.BackColor = System.Drawing.SystemColors.Control
        Me.lblClaimStatusFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClaimStatusFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClaimStatusFileName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblClaimStatusFileName.Location = New System.Drawing.Point(8, 8)
        Me.lblClaimStatusFileName.Name = "lblClaimStatusFileName"
        Me.lblClaimStatusFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClaimStatusFileName.Size = New System.Drawing.Size(110, 13)
        Me.lblClaimStatusFileName.TabIndex = 0
        Me.lblClaimStatusFileName.Text = "Claim Status Filename"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(195, 112)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(276, 112)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'pbProgress
        '
        Me.pbProgress.Location = New System.Drawing.Point(8, 152)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(345, 21)
        Me.pbProgress.TabIndex = 4
        '
        'imgImage
        '
        Me.imgImage.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgImage.Location = New System.Drawing.Point(320, 8)
        Me.imgImage.Name = "imgImage"
        Me.imgImage.Size = New System.Drawing.Size(32, 32)
        Me.imgImage.TabIndex = 5
        Me.imgImage.TabStop = False
        '
        'lblProgress
        '
        Me.lblProgress.BackColor = System.Drawing.SystemColors.Control
        Me.lblProgress.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgress.Location = New System.Drawing.Point(8, 136)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProgress.Size = New System.Drawing.Size(297, 17)
        Me.lblProgress.TabIndex = 3
        Me.lblProgress.Text = "Ready..."
        '
        'tabImportClaimStatusTab
        '
        Me.tabImportClaimStatusTab.Align = 0
        Me.tabImportClaimStatusTab.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.tabImportClaimStatusTab.CurrTab = 0
        Me.tabImportClaimStatusTab.FirstTab = 0
        Me.tabImportClaimStatusTab.FlatMode = False
        Me.tabImportClaimStatusTab.ImageList = Nothing
        Me.tabImportClaimStatusTab.ItemSize = New System.Drawing.Size(0, 0)
        Me.tabImportClaimStatusTab.Location = New System.Drawing.Point(8, 8)
        Me.tabImportClaimStatusTab.MultiLine = False
        Me.tabImportClaimStatusTab.MultiRow = True
        Me.tabImportClaimStatusTab.Name = "tabImportClaimStatusTab"
        Me.tabImportClaimStatusTab.SelectedIndex = 0
        Me.tabImportClaimStatusTab.Size = New System.Drawing.Size(305, 99)
        Me.tabImportClaimStatusTab.SizeMode = System.Windows.Forms.TabSizeMode.Normal
        Me.tabImportClaimStatusTab.TabHeight = 0
        Me.tabImportClaimStatusTab.TabIndex = 0
        Me.tabImportClaimStatusTab.TabPages.Add(Me.tpGeneral)
        Me.tabImportClaimStatusTab.TabsPerPage = 0
        Me.tabImportClaimStatusTab.UseVisualStyleBackColor = False
        '
        'tpGeneral
        '
        Me.tpGeneral.Align = 0
        Me.tpGeneral.Appearance = 0
        Me.tpGeneral.Caption = "General"
        Me.tpGeneral.Controls.Add(Me.cmdBrowse)
        Me.tpGeneral.Controls.Add(Me.txtFileName)
        Me.tpGeneral.Controls.Add(Me.chkDisplayOnly)
        Me.tpGeneral.Controls.Add(Me.lblClaimStatusFileName)
        Me.tpGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tpGeneral.ImageIndex = -1
        Me.tpGeneral.ImageKey = ""
        Me.tpGeneral.Location = New System.Drawing.Point(0, 0)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(301, 71)
        Me.tpGeneral.TabImage = Nothing
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.TCParent = Me.tabImportClaimStatusTab
        Me.tpGeneral.Text = "General"
        Me.tpGeneral.UseVisualStyleBackColor = False
        '
        'frmImport277u
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(363, 181)
        Me.Controls.Add(Me.tabImportClaimStatusTab)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.imgImage)
        Me.Controls.Add(Me.lblProgress)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(446, 542)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImport277u"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Claim Status"
        CType(Me.cmdBrowse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabImportClaimStatusTab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tpGeneral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents tabImportClaimStatusTab As GalraNo.Epm.Components.UI.MITAREXTabControl
	Friend WithEvents tpGeneral As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lblProgress As System.Windows.Forms.Label
#End Region 
End Class
