<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdvancedSearch
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		mcPayerSearch = New GalraNo.Epm.Components.Search.Search.MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
		txtBeginning = New GalraNo.Epm.Components.UI.MITAREXDateComboArray
		txtBeginning.SetIndex(_txtBeginning_0, 0)
		txtField = New Microsoft.VisualBasic.Compatibility.VB6.MaskedTextBoxArray(components)
		txtField.SetIndex(_txtField_0, 0)
		txtThru = New GalraNo.Epm.Components.UI.MITAREXDateComboArray
		txtThru.SetIndex(_txtThru_0, 0)
		cboDate = New GalraNo.Epm.Components.UI.MITAREXComboExArray
		cboDate.SetIndex(_cboDate_0, 0)
		cboPickList = New GalraNo.Epm.Components.UI.MITAREXComboExArray
		cboPickList.SetIndex(_cboPickList_0, 0)
		'Add any initialization after the InitializeComponent() call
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
	Public WithEvents lstPayer As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents tmrSearch As System.Windows.Forms.Timer
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdPayer As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents txtPayer As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _cboDate_0 As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents _txtField_0 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _txtThru_0 As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents _txtBeginning_0 As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents _cboPickList_0 As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents _lblEndDate_0 As System.Windows.Forms.Label
	Public WithEvents _lblBeginDate_0 As System.Windows.Forms.Label
	Public WithEvents _lblField_0 As System.Windows.Forms.Label
	Public WithEvents scrollSearch As System.Windows.Forms.Panel
	Public WithEvents imgAdvanced As System.Windows.Forms.PictureBox
	Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
	Public WithEvents cboDate As GalraNo.Epm.Components.UI.MITAREXComboExArray
	Public WithEvents cboPickList As GalraNo.Epm.Components.UI.MITAREXComboExArray
	Public WithEvents lblBeginDate As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblEndDate As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblField As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblHelpText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents pnlHelpNote As Microsoft.VisualBasic.Compatibility.VB6.PanelArray
	Public WithEvents txtBeginning As GalraNo.Epm.Components.UI.MITAREXDateComboArray
	Public WithEvents txtField As Microsoft.VisualBasic.Compatibility.VB6.MaskedTextBoxArray
	Public WithEvents txtThru As GalraNo.Epm.Components.UI.MITAREXDateComboArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdvancedSearch))
        Me.lstPayer = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.scrollSearch = New System.Windows.Forms.Panel()
        Me.cmdPayer = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtPayer = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._cboDate_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._txtField_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtThru_0 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._txtBeginning_0 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._cboPickList_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._lblEndDate_0 = New System.Windows.Forms.Label()
        Me._lblBeginDate_0 = New System.Windows.Forms.Label()
        Me._lblField_0 = New System.Windows.Forms.Label()
        Me.imgAdvanced = New System.Windows.Forms.PictureBox()
        Me._lblLabel_0 = New System.Windows.Forms.Label()
        Me.lblBeginDate = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblEndDate = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblField = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblHelpText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.pnlHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.PanelArray(Me.components)
        Me.ctlHelp = New GalraNo.Epm.Components.UI.TALBETRAHelp()
        CType(Me.lstPayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scrollSearch.SuspendLayout()
        CType(Me.cmdPayer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPayer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboDate_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtField_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtThru_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBeginning_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboPickList_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgAdvanced, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBeginDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblField, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstPayer
        '
        Me.lstPayer.AutoKeySearch = False
        Me.lstPayer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstPayer.IgnoreSearchEvents = False
        Me.lstPayer.IsSizing = False
        Me.lstPayer.Location = New System.Drawing.Point(328, 472)
        Me.lstPayer.Name = "lstPayer"
        Me.lstPayer.RowColTextStyle = CType(0, GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.lstPayer.Size = New System.Drawing.Size(45, 25)
        Me.lstPayer.TabIndex = 16
        Me.lstPayer.UseManualScrolls = False
        Me.lstPayer.Visible = False
        '
        'tmrSearch
        '
        Me.tmrSearch.Interval = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(471, 472)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(392, 472)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'scrollSearch
        '
        Me.scrollSearch.AutoScroll = True
        Me.scrollSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.scrollSearch.Controls.Add(Me.cmdPayer)
        Me.scrollSearch.Controls.Add(Me.txtPayer)
        Me.scrollSearch.Controls.Add(Me._cboDate_0)
        Me.scrollSearch.Controls.Add(Me._txtField_0)
        Me.scrollSearch.Controls.Add(Me._txtThru_0)
        Me.scrollSearch.Controls.Add(Me._txtBeginning_0)
        Me.scrollSearch.Controls.Add(Me._cboPickList_0)
        Me.scrollSearch.Controls.Add(Me._lblEndDate_0)
        Me.scrollSearch.Controls.Add(Me._lblBeginDate_0)
        Me.scrollSearch.Controls.Add(Me._lblField_0)
        Me.scrollSearch.Location = New System.Drawing.Point(8, 22)
        Me.scrollSearch.Name = "scrollSearch"
        Me.scrollSearch.Size = New System.Drawing.Size(500, 387)
        Me.scrollSearch.TabIndex = 2
        '
        'cmdPayer
        '
        Me.cmdPayer.Image = CType(resources.GetObject("cmdPayer.Image"), System.Drawing.Image)
        Me.cmdPayer.Location = New System.Drawing.Point(241, 153)
        Me.cmdPayer.Name = "cmdPayer"
        Me.cmdPayer.Size = New System.Drawing.Size(16, 17)
        Me.cmdPayer.TabIndex = 18
        Me.cmdPayer.ToolTipText = ""
        Me.cmdPayer.Visible = False
        '
        'txtPayer
        '
        Me.txtPayer.AllowCharacterTableCharacters = False
        Me.txtPayer.AllowSpaces = False
        Me.txtPayer.AnyCharacter = False
        Me.txtPayer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtPayer.CapitalizeFirsCharacterofWords = True
        Me.txtPayer.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPayer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPayer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPayer.HidePromptOnLeave = True
        Me.txtPayer.Location = New System.Drawing.Point(8, 152)
        Me.txtPayer.LowerCaseathruz = False
        Me.txtPayer.Name = "txtPayer"
        Me.txtPayer.Numeric0thru9 = False
        Me.txtPayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPayer.Size = New System.Drawing.Size(251, 20)
        Me.txtPayer.TabIndex = 17
        Me.txtPayer.UpperCaseAthruZ = False
        Me.txtPayer.Visible = False
        '
        '_cboDate_0
        '
        Me._cboDate_0.AddSelectedItemTextToCombo = True
        Me._cboDate_0.AutoKeySearch = True
        Me._cboDate_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboDate_0.BulkUpdate = False
        Me._cboDate_0.CheckList = False
        Me._cboDate_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboDate_0.Indented = False
        Me._cboDate_0.Location = New System.Drawing.Point(120, 86)
        Me._cboDate_0.MaxDropDownLines = 8
        Me._cboDate_0.MaxListItems = 2147483647
        Me._cboDate_0.MultiSelect = False
        Me._cboDate_0.Name = "_cboDate_0"
        Me._cboDate_0.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboDate_0.Separator = ";"
        Me._cboDate_0.Size = New System.Drawing.Size(73, 21)
        Me._cboDate_0.TabIndex = 3
        Me._cboDate_0.Visible = False
        '
        '_txtField_0
        '
        Me._txtField_0.AllowCharacterTableCharacters = False
        Me._txtField_0.AllowPromptAsInput = False
        Me._txtField_0.AllowSpaces = False
        Me._txtField_0.AnyCharacter = False
        Me._txtField_0.CapitalizeFirsCharacterofWords = True
        Me._txtField_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtField_0.HidePromptOnLeave = True
        Me._txtField_0.Location = New System.Drawing.Point(120, 24)
        Me._txtField_0.LowerCaseathruz = False
        Me._txtField_0.Name = "_txtField_0"
        Me._txtField_0.Numeric0thru9 = False
        Me._txtField_0.Size = New System.Drawing.Size(99, 20)
        Me._txtField_0.TabIndex = 4
        Me._txtField_0.UpperCaseAthruZ = False
        Me._txtField_0.Visible = False
        '
        '_txtThru_0
        '
        Me._txtThru_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._txtThru_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._txtThru_0.Location = New System.Drawing.Point(309, 86)
        Me._txtThru_0.Name = "_txtThru_0"
        Me._txtThru_0.Size = New System.Drawing.Size(87, 21)
        Me._txtThru_0.TabIndex = 7
        Me._txtThru_0.Visible = False
        '
        '_txtBeginning_0
        '
        Me._txtBeginning_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._txtBeginning_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._txtBeginning_0.Location = New System.Drawing.Point(216, 86)
        Me._txtBeginning_0.Name = "_txtBeginning_0"
        Me._txtBeginning_0.Size = New System.Drawing.Size(87, 21)
        Me._txtBeginning_0.TabIndex = 8
        Me._txtBeginning_0.Visible = False
        '
        '_cboPickList_0
        '
        Me._cboPickList_0.AddSelectedItemTextToCombo = True
        Me._cboPickList_0.AutoKeySearch = True
        Me._cboPickList_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboPickList_0.BulkUpdate = False
        Me._cboPickList_0.CheckList = False
        Me._cboPickList_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboPickList_0.Indented = False
        Me._cboPickList_0.Location = New System.Drawing.Point(120, 56)
        Me._cboPickList_0.MaxDropDownLines = 8
        Me._cboPickList_0.MaxListItems = 2147483647
        Me._cboPickList_0.MultiSelect = False
        Me._cboPickList_0.Name = "_cboPickList_0"
        Me._cboPickList_0.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboPickList_0.Separator = ";"
        Me._cboPickList_0.Size = New System.Drawing.Size(73, 21)
        Me._cboPickList_0.TabIndex = 15
        Me._cboPickList_0.Visible = False
        '
        '_lblEndDate_0
        '
        Me._lblEndDate_0.AutoSize = True
        Me._lblEndDate_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblEndDate_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblEndDate_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblEndDate_0.ForeColor = System.Drawing.Color.Black
        Me.lblEndDate.SetIndex(Me._lblEndDate_0, CType(0, Short))
        Me._lblEndDate_0.Location = New System.Drawing.Point(309, 72)
        Me._lblEndDate_0.Name = "_lblEndDate_0"
        Me._lblEndDate_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblEndDate_0.Size = New System.Drawing.Size(29, 13)
        Me._lblEndDate_0.TabIndex = 10
        Me._lblEndDate_0.Text = "Thru"
        Me._lblEndDate_0.Visible = False
        '
        '_lblBeginDate_0
        '
        Me._lblBeginDate_0.AutoSize = True
        Me._lblBeginDate_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblBeginDate_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblBeginDate_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblBeginDate_0.ForeColor = System.Drawing.Color.Black
        Me.lblBeginDate.SetIndex(Me._lblBeginDate_0, CType(0, Short))
        Me._lblBeginDate_0.Location = New System.Drawing.Point(216, 72)
        Me._lblBeginDate_0.Name = "_lblBeginDate_0"
        Me._lblBeginDate_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblBeginDate_0.Size = New System.Drawing.Size(54, 13)
        Me._lblBeginDate_0.TabIndex = 9
        Me._lblBeginDate_0.Text = "Beginning"
        Me._lblBeginDate_0.Visible = False
        '
        '_lblField_0
        '
        Me._lblField_0.BackColor = System.Drawing.Color.Transparent
        Me._lblField_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblField_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblField_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblField.SetIndex(Me._lblField_0, CType(0, Short))
        Me._lblField_0.Location = New System.Drawing.Point(8, 24)
        Me._lblField_0.Name = "_lblField_0"
        Me._lblField_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblField_0.Size = New System.Drawing.Size(100, 13)
        Me._lblField_0.TabIndex = 5
        Me._lblField_0.Text = "Label for Field Value"
        Me._lblField_0.Visible = False
        '
        'imgAdvanced
        '
        Me.imgAdvanced.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgAdvanced.Location = New System.Drawing.Point(514, 8)
        Me.imgAdvanced.Name = "imgAdvanced"
        Me.imgAdvanced.Size = New System.Drawing.Size(32, 32)
        Me.imgAdvanced.TabIndex = 17
        Me.imgAdvanced.TabStop = False
        '
        '_lblLabel_0
        '
        Me._lblLabel_0.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_0, CType(0, Short))
        Me._lblLabel_0.Location = New System.Drawing.Point(8, 8)
        Me._lblLabel_0.Name = "_lblLabel_0"
        Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_0.Size = New System.Drawing.Size(85, 13)
        Me._lblLabel_0.TabIndex = 6
        Me._lblLabel_0.Text = "Search Criteria"
        '
        'ctlHelp
        '
        Me.ctlHelp.HelpText = ""
        Me.ctlHelp.Location = New System.Drawing.Point(8, 416)
        Me.ctlHelp.Mode = 0
        Me.ctlHelp.Name = "ctlHelp"
        Me.ctlHelp.Size = New System.Drawing.Size(500, 52)
        Me.ctlHelp.TabIndex = 18
        Me.ctlHelp.TitleText = ""
        '
        'frmAdvancedSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(558, 515)
        Me.Controls.Add(Me.ctlHelp)
        Me.Controls.Add(Me.lstPayer)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.scrollSearch)
        Me.Controls.Add(Me.imgAdvanced)
        Me.Controls.Add(Me._lblLabel_0)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdvancedSearch"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Advanced Search Criteria"
        CType(Me.lstPayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scrollSearch.ResumeLayout(False)
        Me.scrollSearch.PerformLayout()
        CType(Me.cmdPayer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPayer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboDate_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtField_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtThru_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBeginning_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboPickList_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgAdvanced, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBeginDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblField, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents ctlHelp As GalraNo.Epm.Components.UI.TALBETRAHelp
#End Region 
End Class
