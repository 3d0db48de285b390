<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAMPatProv
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Public WithEvents lstSearch As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents tmrSearch As System.Windows.Forms.Timer
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents txtExpDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents txtEffDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents cmdProvider As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents txtProvider As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cboReason As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboPreference As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cmdWhoWhen As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents lblExpirationReason As System.Windows.Forms.Label
    Public WithEvents imgImage As System.Windows.Forms.PictureBox
    Public WithEvents lblEffectiveDate As System.Windows.Forms.Label
    Public WithEvents lblExpirationDate As System.Windows.Forms.Label
    Public WithEvents lblProvider As System.Windows.Forms.Label
    Public WithEvents lblPreferenceName As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	Public WithEvents cmdProvLookup As GalraNo.Epm.Components.UI.MITAREXFpBtn
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAMPatProv))
        Me.lstSearch = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtExpDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtEffDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.cmdProvider = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtProvider = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cboReason = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboPreference = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.lblExpirationReason = New System.Windows.Forms.Label()
        Me.imgImage = New System.Windows.Forms.PictureBox()
        Me.lblEffectiveDate = New System.Windows.Forms.Label()
        Me.lblExpirationDate = New System.Windows.Forms.Label()
        Me.lblProvider = New System.Windows.Forms.Label()
        Me.lblPreferenceName = New System.Windows.Forms.Label()
        Me.cmdProvLookup = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEffDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboReason, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPreference, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdProvLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstSearch
        '
        Me.lstSearch.AutoIndexResetTopDown = True
        Me.lstSearch.AutoKeySearch = False
        Me.lstSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSearch.CellEditLimit = -1
        Me.lstSearch.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.AllCharacters
        Me.lstSearch.HotTracking = False
        Me.lstSearch.IgnoreSearchEvents = False
        Me.lstSearch.IsSizing = False
        Me.lstSearch.Location = New System.Drawing.Point(68, 116)
        Me.lstSearch.Name = "lstSearch"
        Me.lstSearch.Parent = Me
        Me.lstSearch.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Right
        Me.lstSearch.ScrollTips = False
        Me.lstSearch.Size = New System.Drawing.Size(194, 69)
        Me.lstSearch.TabIndex = 10
        Me.lstSearch.UseManualScrolls = False
        Me.lstSearch.Visible = False
        '
        'tmrSearch
        '
        Me.tmrSearch.Interval = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(348, 91)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(268, 91)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'txtExpDate
        '
        Me.txtExpDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.txtExpDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtExpDate.Location = New System.Drawing.Point(98, 62)
        Me.txtExpDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtExpDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtExpDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtExpDate.Name = "txtExpDate"
        Me.txtExpDate.Size = New System.Drawing.Size(84, 21)
        Me.txtExpDate.TabIndex = 7
        '
        'txtEffDate
        '
        Me.txtEffDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.txtEffDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtEffDate.Location = New System.Drawing.Point(8, 62)
        Me.txtEffDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtEffDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtEffDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtEffDate.Name = "txtEffDate"
        Me.txtEffDate.Size = New System.Drawing.Size(84, 21)
        Me.txtEffDate.TabIndex = 6
        '
        'cmdProvider
        '
        Me.cmdProvider.BorderWidth = 0
        Me.cmdProvider.CellCount = 0
        Me.cmdProvider.CellHeight = 0
        Me.cmdProvider.CellIndex = 0
        Me.cmdProvider.CellLeft = 0
        Me.cmdProvider.CellTop = 0
        Me.cmdProvider.CellWidth = 0
        Me.cmdProvider.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdProvider.Image = CType(resources.GetObject("cmdProvider.Image"), System.Drawing.Image)
        Me.cmdProvider.IsComboButton = False
        Me.cmdProvider.Location = New System.Drawing.Point(353, 23)
        Me.cmdProvider.Name = "cmdProvider"
        Me.cmdProvider.Size = New System.Drawing.Size(10, 17)
        Me.cmdProvider.TabIndex = 4
        Me.cmdProvider.ToolTipText = ""
        Me.cmdProvider.Value = 0
        '
        'txtProvider
        '
        Me.txtProvider.AcceptsReturn = True
        Me.txtProvider.AllowCharacterTableCharacters = False
        Me.txtProvider.AllowSpaces = False
        Me.txtProvider.AnyCharacter = False
        Me.txtProvider.CapitalizeFirsCharacterofWords = True
        Me.txtProvider.HidePromptOnLeave = True
        Me.txtProvider.Location = New System.Drawing.Point(162, 22)
        Me.txtProvider.LowerCaseathruz = False
        Me.txtProvider.Name = "txtProvider"
        Me.txtProvider.Numeric0thru9 = False
        Me.txtProvider.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtProvider.Size = New System.Drawing.Size(201, 20)
        Me.txtProvider.TabIndex = 5
        Me.txtProvider.UpperCaseAthruZ = False
        '
        'cboReason
        '
        Me.cboReason.AddSelectedItemTextToCombo = True
        Me.cboReason.AutoKeySearch = True
        Me.cboReason.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboReason.BulkUpdate = False
        Me.cboReason.CalledFromTasking = False
        Me.cboReason.CheckList = False
        Me.cboReason.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.SimpleCombo
        Me.cboReason.GrandeItemList = False
        Me.cboReason.Indented = False
        Me.cboReason.Location = New System.Drawing.Point(188, 62)
        Me.cboReason.MaxDropDownLines = 8
        Me.cboReason.MaxListItems = Integer.MaxValue
        Me.cboReason.MultiSelect = False
        Me.cboReason.Name = "cboReason"
        Me.cboReason.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboReason.Separator = ";"
        Me.cboReason.Size = New System.Drawing.Size(190, 21)
        Me.cboReason.TabIndex = 12
        '
        'cboPreference
        '
        Me.cboPreference.AddSelectedItemTextToCombo = True
        Me.cboPreference.AutoKeySearch = True
        Me.cboPreference.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboPreference.BulkUpdate = False
        Me.cboPreference.CalledFromTasking = False
        Me.cboPreference.CheckList = False
        Me.cboPreference.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.SimpleCombo
        Me.cboPreference.GrandeItemList = False
        Me.cboPreference.Indented = False
        Me.cboPreference.Location = New System.Drawing.Point(8, 22)
        Me.cboPreference.MaxDropDownLines = 8
        Me.cboPreference.MaxListItems = Integer.MaxValue
        Me.cboPreference.MultiSelect = False
        Me.cboPreference.Name = "cboPreference"
        Me.cboPreference.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboPreference.Separator = ";"
        Me.cboPreference.Size = New System.Drawing.Size(148, 21)
        Me.cboPreference.TabIndex = 13
        '
        'cmdWhoWhen
        '
        Me.cmdWhoWhen.BorderWidth = 0
        Me.cmdWhoWhen.CellCount = 0
        Me.cmdWhoWhen.CellHeight = 0
        Me.cmdWhoWhen.CellIndex = 0
        Me.cmdWhoWhen.CellLeft = 0
        Me.cmdWhoWhen.CellTop = 0
        Me.cmdWhoWhen.CellWidth = 0
        Me.cmdWhoWhen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdWhoWhen.Image = CType(resources.GetObject("cmdWhoWhen.Image"), System.Drawing.Image)
        Me.cmdWhoWhen.IsComboButton = False
        Me.cmdWhoWhen.Location = New System.Drawing.Point(8, 91)
        Me.cmdWhoWhen.Name = "cmdWhoWhen"
        Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 27)
        Me.cmdWhoWhen.TabIndex = 14
        Me.cmdWhoWhen.ToolTipText = ""
        Me.cmdWhoWhen.Value = 0
        '
        'lblExpirationReason
        '
        Me.lblExpirationReason.AutoSize = True
        Me.lblExpirationReason.BackColor = System.Drawing.SystemColors.Control
        Me.lblExpirationReason.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExpirationReason.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblExpirationReason.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpirationReason.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExpirationReason.Location = New System.Drawing.Point(188, 48)
        Me.lblExpirationReason.Name = "lblExpirationReason"
        Me.lblExpirationReason.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExpirationReason.Size = New System.Drawing.Size(93, 13)
        Me.lblExpirationReason.TabIndex = 11
        Me.lblExpirationReason.Text = "Expiration Reason"
        '
        'imgImage
        '
        Me.imgImage.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgImage.Location = New System.Drawing.Point(388, 8)
        Me.imgImage.Name = "imgImage"
        Me.imgImage.Size = New System.Drawing.Size(32, 32)
        Me.imgImage.TabIndex = 15
        Me.imgImage.TabStop = False
        '
        'lblEffectiveDate
        '
        Me.lblEffectiveDate.AutoSize = True
        Me.lblEffectiveDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblEffectiveDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEffectiveDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEffectiveDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEffectiveDate.Location = New System.Drawing.Point(8, 48)
        Me.lblEffectiveDate.Name = "lblEffectiveDate"
        Me.lblEffectiveDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEffectiveDate.Size = New System.Drawing.Size(75, 13)
        Me.lblEffectiveDate.TabIndex = 3
        Me.lblEffectiveDate.Text = "Effective Date"
        '
        'lblExpirationDate
        '
        Me.lblExpirationDate.AutoSize = True
        Me.lblExpirationDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblExpirationDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExpirationDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblExpirationDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpirationDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExpirationDate.Location = New System.Drawing.Point(98, 48)
        Me.lblExpirationDate.Name = "lblExpirationDate"
        Me.lblExpirationDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExpirationDate.Size = New System.Drawing.Size(79, 13)
        Me.lblExpirationDate.TabIndex = 2
        Me.lblExpirationDate.Text = "Expiration Date"
        '
        'lblProvider
        '
        Me.lblProvider.AutoSize = True
        Me.lblProvider.BackColor = System.Drawing.SystemColors.Control
        Me.lblProvider.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProvider.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblProvider.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProvider.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProvider.Location = New System.Drawing.Point(162, 8)
        Me.lblProvider.Name = "lblProvider"
        Me.lblProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProvider.Size = New System.Drawing.Size(46, 13)
        Me.lblProvider.TabIndex = 1
        Me.lblProvider.Text = "Provider"
        '
        'lblPreferenceName
        '
        Me.lblPreferenceName.AutoSize = True
        Me.lblPreferenceName.BackColor = System.Drawing.SystemColors.Control
        Me.lblPreferenceName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPreferenceName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPreferenceName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreferenceName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPreferenceName.Location = New System.Drawing.Point(8, 8)
        Me.lblPreferenceName.Name = "lblPreferenceName"
        Me.lblPreferenceName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPreferenceName.Size = New System.Drawing.Size(90, 13)
        Me.lblPreferenceName.TabIndex = 0
        Me.lblPreferenceName.Text = "Preference Name"
        '
        'cmdProvLookup
        '
        Me.cmdProvLookup.BorderWidth = 0
        Me.cmdProvLookup.CellCount = 0
        Me.cmdProvLookup.CellHeight = 0
        Me.cmdProvLookup.CellIndex = 0
        Me.cmdProvLookup.CellLeft = 0
        Me.cmdProvLookup.CellTop = 0
        Me.cmdProvLookup.CellWidth = 0
        Me.cmdProvLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdProvLookup.Image = CType(resources.GetObject("cmdProvLookup.Image"), System.Drawing.Image)
        Me.cmdProvLookup.IsComboButton = False
        Me.cmdProvLookup.Location = New System.Drawing.Point(362, 22)
        Me.cmdProvLookup.Name = "cmdProvLookup"
        Me.cmdProvLookup.Size = New System.Drawing.Size(20, 20)
        Me.cmdProvLookup.TabIndex = 16
        Me.cmdProvLookup.ToolTipText = ""
        Me.cmdProvLookup.UseVisualStyleBackColor = True
        Me.cmdProvLookup.Value = 0
        '
        'frmAMPatProv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(430, 126)
        Me.Controls.Add(Me.cmdProvLookup)
        Me.Controls.Add(Me.cmdProvider)
        Me.Controls.Add(Me.lstSearch)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtExpDate)
        Me.Controls.Add(Me.txtEffDate)
        Me.Controls.Add(Me.txtProvider)
        Me.Controls.Add(Me.cboReason)
        Me.Controls.Add(Me.cboPreference)
        Me.Controls.Add(Me.cmdWhoWhen)
        Me.Controls.Add(Me.lblExpirationReason)
        Me.Controls.Add(Me.imgImage)
        Me.Controls.Add(Me.lblEffectiveDate)
        Me.Controls.Add(Me.lblExpirationDate)
        Me.Controls.Add(Me.lblProvider)
        Me.Controls.Add(Me.lblPreferenceName)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAMPatProv"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Patient Provider Maintenance"
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExpDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEffDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboReason, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPreference, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdProvLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
