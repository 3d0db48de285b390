Partial Class frmUserPrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserPrefs))
        Me.fraViewer.Controls.Add(Me.Label8)
        Me.fraViewer.Controls.Add(Me.Label6)
        Me.fraViewer.Controls.Add(Me.Label7)
        Me.fraViewer.Controls.Add(Me.lbSignatureFontSize)
        Me.fraViewer.Controls.Add(Me.lbAnnotationFontSize)
        Me.fraViewer.Controls.Add(Me.lblSignatureColor)
        Me.fraViewer.Controls.Add(Me._lblAssColor_1)
        Me.fraViewer.Controls.Add(Me.lblSigColor)
        Me.fraViewer.Controls.Add(Me._lblAssColor_0)
        Me.fraViewer.Controls.Add(Me.Label5)
        Me.fraViewer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraViewer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraViewer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraViewer.Location = New System.Drawing.Point(373, 8)
        Me.fraViewer.Name = "fraViewer"
        Me.fraViewer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraViewer.Size = New System.Drawing.Size(203, 383)
        Me.fraViewer.TabIndex = 89
        Me.fraViewer.TabStop = False
        Me.fraViewer.Text = "Viewer Options"
        '
        'chkDisableAnnotationSave
        '
        Me.chkDisableAnnotationSave.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisableAnnotationSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisableAnnotationSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDisableAnnotationSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisableAnnotationSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisableAnnotationSave.Location = New System.Drawing.Point(8, 316)
        Me.chkDisableAnnotationSave.Name = "chkDisableAnnotationSave"
        Me.chkDisableAnnotationSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisableAnnotationSave.Size = New System.Drawing.Size(151, 13)
        Me.chkDisableAnnotationSave.TabIndex = 137
        Me.chkDisableAnnotationSave.Text = "Disable saving annotations"
        Me.chkDisableAnnotationSave.UseVisualStyleBackColor = False
        '
        'chkSingleClickSignature
        '
        Me.chkSingleClickSignature.BackColor = System.Drawing.SystemColors.Control
        Me.chkSingleClickSignature.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSingleClickSignature.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSingleClickSignature.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSingleClickSignature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSingleClickSignature.Location = New System.Drawing.Point(8, 297)
        Me.chkSingleClickSignature.Name = "chkSingleClickSignature"
        Me.chkSingleClickSignature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSingleClickSignature.Size = New System.Drawing.Size(151, 13)
        Me.chkSingleClickSignature.TabIndex = 136
        Me.chkSingleClickSignature.Text = "Single click signature"
        Me.chkSingleClickSignature.UseVisualStyleBackColor = False
        '
        'chkNewViewer
        '
        Me.chkNewViewer.BackColor = System.Drawing.SystemColors.Control
        Me.chkNewViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNewViewer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNewViewer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNewViewer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNewViewer.Location = New System.Drawing.Point(8, 279)
        Me.chkNewViewer.Name = "chkNewViewer"
        Me.chkNewViewer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNewViewer.Size = New System.Drawing.Size(159, 13)
        Me.chkNewViewer.TabIndex = 112
        Me.chkNewViewer.Text = "Open images in new viewer"
        Me.chkNewViewer.UseVisualStyleBackColor = False
        '
        'chkSignatureWarning
        '
        Me.chkSignatureWarning.BackColor = System.Drawing.SystemColors.Control
        Me.chkSignatureWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSignatureWarning.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSignatureWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSignatureWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSignatureWarning.Location = New System.Drawing.Point(8, 261)
        Me.chkSignatureWarning.Name = "chkSignatureWarning"
        Me.chkSignatureWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSignatureWarning.Size = New System.Drawing.Size(192, 13)
        Me.chkSignatureWarning.TabIndex = 90
        Me.chkSignatureWarning.Text = "Disable signature warning"
        Me.chkSignatureWarning.UseVisualStyleBackColor = False
        '
        'cboFitTo
        '
        Me.cboFitTo.AddSelectedItemTextToCombo = True
        Me.cboFitTo.AutoKeySearch = True
        Me.cboFitTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboFitTo.BulkUpdate = False
        Me.cboFitTo.CalledFromTasking = False
        Me.cboFitTo.CheckList = False
        Me.cboFitTo.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.CBX_DropDownList
        Me.cboFitTo.GrandeItemList = False
        Me.cboFitTo.Indented = False
        Me.cboFitTo.Location = New System.Drawing.Point(8, 31)
        Me.cboFitTo.MaxDropDownLines = 8
        Me.cboFitTo.MaxListItems = 2147483647
        Me.cboFitTo.MultiSelect = False
        Me.cboFitTo.Name = "cboFitTo"
        Me.cboFitTo.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboFitTo.Separator = ";"
        Me.cboFitTo.Size = New System.Drawing.Size(190, 21)
        Me.cboFitTo.TabIndex = 91
        '
        'cmdSignatureFont
        '
        Me.cmdSignatureFont.BorderWidth = 0
        Me.cmdSignatureFont.CellCount = 0
        Me.cmdSignatureFont.CellHeight = 0
        Me.cmdSignatureFont.CellIndex = 0
        Me.cmdSignatureFont.CellLeft = 0
        Me.cmdSignatureFont.CellTop = 0
        Me.cmdSignatureFont.CellWidth = 0
        Me.cmdSignatureFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSignatureFont.Image = CType(resources.GetObject("cmdSignatureFont.Image"), System.Drawing.Image)
        Me.cmdSignatureFont.IsComboButton = False
        Me.cmdSignatureFont.Location = New System.Drawing.Point(177, 72)
        Me.cmdSignatureFont.Name = "cmdSignatureFont"
        Me.cmdSignatureFont.ShortcutKeyEnable = False
        Me.cmdSignatureFont.Size = New System.Drawing.Size(18, 17)
        Me.cmdSignatureFont.TabIndex = 93
        Me.cmdSignatureFont.ToolTipText = ""
        Me.cmdSignatureFont.Value = 0
        '
        'cmdFont
        '
        Me.cmdFont.BorderWidth = 0
        Me.cmdFont.CellCount = 0
        Me.cmdFont.CellHeight = 0
        Me.cmdFont.CellIndex = 0
        Me.cmdFont.CellLeft = 0
        Me.cmdFont.CellTop = 0
        Me.cmdFont.CellWidth = 0
        Me.cmdFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdFont.Image = CType(resources.GetObject("cmdFont.Image"), System.Drawing.Image)
        Me.cmdFont.IsComboButton = False
        Me.cmdFont.Location = New System.Drawing.Point(80, 73)
        Me.cmdFont.Name = "cmdFont"
        Me.cmdFont.ShortcutKeyEnable = False
        Me.cmdFont.Size = New System.Drawing.Size(18, 17)
        Me.cmdFont.TabIndex = 93
        Me.cmdFont.ToolTipText = ""
        Me.cmdFont.Value = 0
        '
        'txtSingatureFont
        '
        Me.txtSingatureFont.AcceptsReturn = True
        Me.txtSingatureFont.AllowCharacterTableCharacters = False
        Me.txtSingatureFont.AllowSpaces = False
        Me.txtSingatureFont.AnyCharacter = False
        Me.txtSingatureFont.CapitalizeFirsCharacterofWords = True
        Me.txtSingatureFont.HidePromptOnLeave = True
        Me.txtSingatureFont.Location = New System.Drawing.Point(105, 71)
        Me.txtSingatureFont.LowerCaseathruz = False
        Me.txtSingatureFont.Name = "txtSingatureFont"
        Me.txtSingatureFont.Numeric0thru9 = False
        Me.txtSingatureFont.ScrollBars = CType(0, Short)
        Me.txtSingatureFont.Size = New System.Drawing.Size(92, 20)
        Me.txtSingatureFont.TabIndex = 94
        Me.txtSingatureFont.UpperCaseAthruZ = False
        '
        'txtFont
        '
        Me.txtFont.AcceptsReturn = True
        Me.txtFont.AllowCharacterTableCharacters = False
        Me.txtFont.AllowSpaces = False
        Me.txtFont.AnyCharacter = False
        Me.txtFont.CapitalizeFirsCharacterofWords = True
        Me.txtFont.HidePromptOnLeave = True
        Me.txtFont.Location = New System.Drawing.Point(8, 71)
        Me.txtFont.LowerCaseathruz = False
        Me.txtFont.Name = "txtFont"
        Me.txtFont.Numeric0thru9 = False
        Me.txtFont.ScrollBars = CType(0, Short)
        Me.txtFont.Size = New System.Drawing.Size(92, 20)
        Me.txtFont.TabIndex = 94
        Me.txtFont.UpperCaseAthruZ = False
        '
        'cmdSignatureColor
        '
        Me.cmdSignatureColor.BorderWidth = 0
        Me.cmdSignatureColor.CellCount = 0
        Me.cmdSignatureColor.CellHeight = 0
        Me.cmdSignatureColor.CellIndex = 0
        Me.cmdSignatureColor.CellLeft = 0
        Me.cmdSignatureColor.CellTop = 0
        Me.cmdSignatureColor.CellWidth = 0
        Me.cmdSignatureColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSignatureColor.Image = CType(resources.GetObject("cmdSignatureColor.Image"), System.Drawing.Image)
        Me.cmdSignatureColor.IsComboButton = False
        Me.cmdSignatureColor.Location = New System.Drawing.Point(177, 113)
        Me.cmdSignatureColor.Name = "cmdSignatureColor"
        Me.cmdSignatureColor.ShortcutKeyEnable = False
        Me.cmdSignatureColor.Size = New System.Drawing.Size(18, 17)
        Me.cmdSignatureColor.TabIndex = 96
        Me.cmdSignatureColor.ToolTipText = ""
        Me.cmdSignatureColor.Value = 0
        '
        'cmdColor
        '
        Me.cmdColor.BorderWidth = 0
        Me.cmdColor.CellCount = 0
        Me.cmdColor.CellHeight = 0
        Me.cmdColor.CellIndex = 0
        Me.cmdColor.CellLeft = 0
        Me.cmdColor.CellTop = 0
        Me.cmdColor.CellWidth = 0
        Me.cmdColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdColor.Image = CType(resources.GetObject("cmdColor.Image"), System.Drawing.Image)
        Me.cmdColor.IsComboButton = False
        Me.cmdColor.Location = New System.Drawing.Point(80, 113)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.ShortcutKeyEnable = False
        Me.cmdColor.Size = New System.Drawing.Size(18, 17)
        Me.cmdColor.TabIndex = 96
        Me.cmdColor.ToolTipText = ""
        Me.cmdColor.Value = 0
        '
        'txtSignatureColor
        '
        Me.txtSignatureColor.AcceptsReturn = True
        Me.txtSignatureColor.AllowCharacterTableCharacters = False
        Me.txtSignatureColor.AllowSpaces = False
        Me.txtSignatureColor.AnyCharacter = False
        Me.txtSignatureColor.CapitalizeFirsCharacterofWords = True
        Me.txtSignatureColor.HidePromptOnLeave = True
        Me.txtSignatureColor.Location = New System.Drawing.Point(105, 111)
        Me.txtSignatureColor.LowerCaseathruz = False
        Me.txtSignatureColor.Name = "txtSignatureColor"
        Me.txtSignatureColor.Numeric0thru9 = False
        Me.txtSignatureColor.ScrollBars = CType(0, Short)
        Me.txtSignatureColor.Size = New System.Drawing.Size(92, 20)
        Me.txtSignatureColor.TabIndex = 97
        Me.txtSignatureColor.UpperCaseAthruZ = False
        '
        'txtColor
        '
        Me.txtColor.AcceptsReturn = True
        Me.txtColor.AllowCharacterTableCharacters = False
        Me.txtColor.AllowSpaces = False
        Me.txtColor.AnyCharacter = False
        Me.txtColor.CapitalizeFirsCharacterofWords = True
        Me.txtColor.HidePromptOnLeave = True
        Me.txtColor.Location = New System.Drawing.Point(8, 111)
        Me.txtColor.LowerCaseathruz = False
        Me.txtColor.Name = "txtColor"
        Me.txtColor.Numeric0thru9 = False
        Me.txtColor.ScrollBars = CType(0, Short)
        Me.txtColor.Size = New System.Drawing.Size(92, 20)
        Me.txtColor.TabIndex = 97
        Me.txtColor.UpperCaseAthruZ = False
        '
        'spnSignatureSize
        '
        Me.spnSignatureSize.Location = New System.Drawing.Point(105, 152)
        Me.spnSignatureSize.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.spnSignatureSize.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.spnSignatureSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnSignatureSize.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnSignatureSize.Name = "spnSignatureSize"
        Me.spnSignatureSize.Size = New System.Drawing.Size(53, 20)
        Me.spnSignatureSize.TabIndex = 99
        Me.spnSignatureSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'spnFontSize
        '
        Me.spnFontSize.Location = New System.Drawing.Point(8, 152)
        Me.spnFontSize.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.spnFontSize.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.spnFontSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnFontSize.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnFontSize.Name = "spnFontSize"
        Me.spnFontSize.Size = New System.Drawing.Size(53, 20)
        Me.spnFontSize.TabIndex = 99
        Me.spnFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'cboDefaultAnnotation1
        '
        Me.cboDefaultAnnotation1.AddSelectedItemTextToCombo = True
        Me.cboDefaultAnnotation1.AutoKeySearch = True
        Me.cboDefaultAnnotation1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboDefaultAnnotation1.BulkUpdate = False
        Me.cboDefaultAnnotation1.CalledFromTasking = False
        Me.cboDefaultAnnotation1.CheckList = False
        Me.cboDefaultAnnotation1.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.CBX_DropDownList
        Me.cboDefaultAnnotation1.GrandeItemList = False
        Me.cboDefaultAnnotation1.Indented = False
        Me.cboDefaultAnnotation1.Location = New System.Drawing.Point(8, 195)
        Me.cboDefaultAnnotation1.MaxDropDownLines = 8
        Me.cboDefaultAnnotation1.MaxListItems = 2147483647
        Me.cboDefaultAnnotation1.MultiSelect = False
        Me.cboDefaultAnnotation1.Name = "cboDefaultAnnotation1"
        Me.cboDefaultAnnotation1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboDefaultAnnotation1.Separator = ";"
        Me.cboDefaultAnnotation1.Size = New System.Drawing.Size(190, 21)
        Me.cboDefaultAnnotation1.TabIndex = 101
        '
        'cboDefaultTemplate
        '
        Me.cboDefaultTemplate.AddSelectedItemTextToCombo = True
        Me.cboDefaultTemplate.AutoKeySearch = True
        Me.cboDefaultTemplate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboDefaultTemplate.BulkUpdate = False
        Me.cboDefaultTemplate.CalledFromTasking = False
        Me.cboDefaultTemplate.CheckList = False
        Me.cboDefaultTemplate.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.CBX_DropDownList
        Me.cboDefaultTemplate.GrandeItemList = False
        Me.cboDefaultTemplate.Indented = False
        Me.cboDefaultTemplate.Location = New System.Drawing.Point(8, 351)
        Me.cboDefaultTemplate.MaxDropDownLines = 8
        Me.cboDefaultTemplate.MaxListItems = 2147483647
        Me.cboDefaultTemplate.MultiSelect = False
        Me.cboDefaultTemplate.Name = "cboDefaultTemplate"
        Me.cboDefaultTemplate.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboDefaultTemplate.Separator = ";"
        Me.cboDefaultTemplate.Size = New System.Drawing.Size(190, 21)
        Me.cboDefaultTemplate.TabIndex = 116
        '
        'cboDefaultAnnotation2
        '
        Me.cboDefaultAnnotation2.AddSelectedItemTextToCombo = True
        Me.cboDefaultAnnotation2.AutoKeySearch = True
        Me.cboDefaultAnnotation2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboDefaultAnnotation2.BulkUpdate = False
        Me.cboDefaultAnnotation2.CalledFromTasking = False
        Me.cboDefaultAnnotation2.CheckList = False
        Me.cboDefaultAnnotation2.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.CBX_DropDownList
        Me.cboDefaultAnnotation2.GrandeItemList = False
        Me.cboDefaultAnnotation2.Indented = False
        Me.cboDefaultAnnotation2.Location = New System.Drawing.Point(8, 235)
        Me.cboDefaultAnnotation2.MaxDropDownLines = 8
        Me.cboDefaultAnnotation2.MaxListItems = 2147483647
        Me.cboDefaultAnnotation2.MultiSelect = False
        Me.cboDefaultAnnotation2.Name = "cboDefaultAnnotation2"
        Me.cboDefaultAnnotation2.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboDefaultAnnotation2.Separator = ";"
        Me.cboDefaultAnnotation2.Size = New System.Drawing.Size(190, 21)
        Me.cboDefaultAnnotation2.TabIndex = 134
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label8.Location = New System.Drawing.Point(8, 221)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(129, 13)
        Me.Label8.TabIndex = 135
        Me.Label8.Text = "Toolbar Annotation Item 2"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label6.Location = New System.Drawing.Point(8, 336)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(114, 13)
        Me.Label6.TabIndex = 117
        Me.Label6.Text = "Default EHR Template"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label7.Location = New System.Drawing.Point(8, 181)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(129, 13)
        Me.Label7.TabIndex = 102
        Me.Label7.Text = "Toolbar Annotation Item 1"
        '
        'lbSignatureFontSize
        '
        Me.lbSignatureFontSize.AutoSize = True
        Me.lbSignatureFontSize.BackColor = System.Drawing.SystemColors.Control
        Me.lbSignatureFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbSignatureFontSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbSignatureFontSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSignatureFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbSignatureFontSize.Location = New System.Drawing.Point(105, 136)
        Me.lbSignatureFontSize.Name = "lbSignatureFontSize"
        Me.lbSignatureFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbSignatureFontSize.Size = New System.Drawing.Size(75, 13)
        Me.lbSignatureFontSize.TabIndex = 100
        Me.lbSignatureFontSize.Text = "Signature Size"
        '
        'lbAnnotationFontSize
        '
        Me.lbAnnotationFontSize.AutoSize = True
        Me.lbAnnotationFontSize.BackColor = System.Drawing.SystemColors.Control
        Me.lbAnnotationFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbAnnotationFontSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbAnnotationFontSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAnnotationFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbAnnotationFontSize.Location = New System.Drawing.Point(8, 136)
        Me.lbAnnotationFontSize.Name = "lbAnnotationFontSize"
        Me.lbAnnotationFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbAnnotationFontSize.Size = New System.Drawing.Size(51, 13)
        Me.lbAnnotationFontSize.TabIndex = 100
        Me.lbAnnotationFontSize.Text = "Font Size"
        '
        'lblSignatureColor
        '
        Me.lblSignatureColor.AutoSize = True
        Me.lblSignatureColor.BackColor = System.Drawing.SystemColors.Control
        Me.lblSignatureColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSignatureColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSignatureColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSignatureColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSignatureColor.Location = New System.Drawing.Point(105, 97)
        Me.lblSignatureColor.Name = "lblSignatureColor"
        Me.lblSignatureColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSignatureColor.Size = New System.Drawing.Size(79, 13)
        Me.lblSignatureColor.TabIndex = 98
        Me.lblSignatureColor.Text = "Signature Color"
        '
        '_lblAssColor_1
        '
        Me._lblAssColor_1.AutoSize = True
        Me._lblAssColor_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblAssColor_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblAssColor_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblAssColor_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblAssColor_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblAssColor.SetIndex(Me._lblAssColor_1, CType(1, Short))
        Me._lblAssColor_1.Location = New System.Drawing.Point(8, 97)
        Me._lblAssColor_1.Name = "_lblAssColor_1"
        Me._lblAssColor_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblAssColor_1.Size = New System.Drawing.Size(85, 13)
        Me._lblAssColor_1.TabIndex = 98
        Me._lblAssColor_1.Text = "Annotation Color"
        '
        'lblSigColor
        '
        Me.lblSigColor.AutoSize = True
        Me.lblSigColor.BackColor = System.Drawing.SystemColors.Control
        Me.lblSigColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSigColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSigColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSigColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSigColor.Location = New System.Drawing.Point(105, 57)
        Me.lblSigColor.Name = "lblSigColor"
        Me.lblSigColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSigColor.Size = New System.Drawing.Size(76, 13)
        Me.lblSigColor.TabIndex = 95
        Me.lblSigColor.Text = "Signature Font"
        '
        '_lblAssColor_0
        '
        Me._lblAssColor_0.AutoSize = True
        Me._lblAssColor_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblAssColor_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblAssColor_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblAssColor_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblAssColor_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblAssColor.SetIndex(Me._lblAssColor_0, CType(0, Short))
        Me._lblAssColor_0.Location = New System.Drawing.Point(8, 57)
        Me._lblAssColor_0.Name = "_lblAssColor_0"
        Me._lblAssColor_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblAssColor_0.Size = New System.Drawing.Size(82, 13)
        Me._lblAssColor_0.TabIndex = 95
        Me._lblAssColor_0.Text = "Annotation Font"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Location = New System.Drawing.Point(8, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(105, 13)
        Me.Label5.TabIndex = 92
        Me.Label5.Text = "Default Fit To Option"
        '
        'fraFiling
        '
        Me.fraFiling.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiling.Controls.Add(Me.cboDefaultRendering)
        Me.fraFiling.Controls.Add(Me.lbbDefaultRendering)
        Me.fraFiling.Controls.Add(Me.chkDisableAutoSecure)
        Me.fraFiling.Controls.Add(Me.chkPadMRNBarcode)
        Me.fraFiling.Controls.Add(Me.chkSinglePatientBC)
        Me.fraFiling.Controls.Add(Me.chkDocTypeClearing)
        Me.fraFiling.Controls.Add(Me.chkAutoPost)
        Me.fraFiling.Controls.Add(Me.chkPreventSync)
        Me.fraFiling.Controls.Add(Me.chkCacheUDData)
        Me.fraFiling.Controls.Add(Me.chkCachePatientData)
        Me.fraFiling.Controls.Add(Me.chkBarcode)
        Me.fraFiling.Controls.Add(Me.chkPreview)
        Me.fraFiling.Controls.Add(Me.cboQuickIndex)
        Me.fraFiling.Controls.Add(Me.cboDefaultDocType)
        Me.fraFiling.Controls.Add(Me.lblDefaultDoctype)
        Me.fraFiling.Controls.Add(Me.Label3)
        Me.fraFiling.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraFiling.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiling.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiling.Location = New System.Drawing.Point(8, 8)
        Me.fraFiling.Name = "fraFiling"
        Me.fraFiling.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFiling.Size = New System.Drawing.Size(179, 319)
        Me.fraFiling.TabIndex = 84
        Me.fraFiling.TabStop = False
        Me.fraFiling.Text = "Filing Options"
        '
        'cboDefaultRendering
        '
        Me.cboDefaultRendering.AddSelectedItemTextToCombo = True
        Me.cboDefaultRendering.AutoKeySearch = True
        Me.cboDefaultRendering.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboDefaultRendering.BulkUpdate = False
        Me.cboDefaultRendering.CalledFromTasking = False
        Me.cboDefaultRendering.CheckList = False
        Me.cboDefaultRendering.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.CBX_DropDownList
        Me.cboDefaultRendering.GrandeItemList = False
        Me.cboDefaultRendering.Indented = False
        Me.cboDefaultRendering.Location = New System.Drawing.Point(8, 111)
        Me.cboDefaultRendering.MaxDropDownLines = 8
        Me.cboDefaultRendering.MaxListItems = 2147483647
        Me.cboDefaultRendering.MultiSelect = False
        Me.cboDefaultRendering.Name = "cboDefaultRendering"
        Me.cboDefaultRendering.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboDefaultRendering.Separator = ";"
        Me.cboDefaultRendering.Size = New System.Drawing.Size(158, 21)
        Me.cboDefaultRendering.TabIndex = 144
        '
        'lbbDefaultRendering
        '
        Me.lbbDefaultRendering.AutoSize = True
        Me.lbbDefaultRendering.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbbDefaultRendering.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbbDefaultRendering.Location = New System.Drawing.Point(8, 97)
        Me.lbbDefaultRendering.Name = "lbbDefaultRendering"
        Me.lbbDefaultRendering.Size = New System.Drawing.Size(135, 13)
        Me.lbbDefaultRendering.TabIndex = 143
        Me.lbbDefaultRendering.Text = "Default Rendering Provider"
        '
        'chkDisableAutoSecure
        '
        Me.chkDisableAutoSecure.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisableAutoSecure.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisableAutoSecure.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDisableAutoSecure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisableAutoSecure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisableAutoSecure.Location = New System.Drawing.Point(8, 299)
        Me.chkDisableAutoSecure.Name = "chkDisableAutoSecure"
        Me.chkDisableAutoSecure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisableAutoSecure.Size = New System.Drawing.Size(159, 13)
        Me.chkDisableAutoSecure.TabIndex = 142
        Me.chkDisableAutoSecure.Text = "Disable auto batch secure"
        Me.chkDisableAutoSecure.UseVisualStyleBackColor = False
        '
        'chkPadMRNBarcode
        '
        Me.chkPadMRNBarcode.BackColor = System.Drawing.SystemColors.Control
        Me.chkPadMRNBarcode.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPadMRNBarcode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPadMRNBarcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPadMRNBarcode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPadMRNBarcode.Location = New System.Drawing.Point(8, 173)
        Me.chkPadMRNBarcode.Name = "chkPadMRNBarcode"
        Me.chkPadMRNBarcode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPadMRNBarcode.Size = New System.Drawing.Size(160, 13)
        Me.chkPadMRNBarcode.TabIndex = 141
        Me.chkPadMRNBarcode.Text = "Pad MRN Barcode"
        Me.chkPadMRNBarcode.UseVisualStyleBackColor = False
        '
        'chkSinglePatientBC
        '
        Me.chkSinglePatientBC.AccessibleDescription = ""
        Me.chkSinglePatientBC.BackColor = System.Drawing.SystemColors.Control
        Me.chkSinglePatientBC.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSinglePatientBC.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSinglePatientBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSinglePatientBC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSinglePatientBC.Location = New System.Drawing.Point(8, 155)
        Me.chkSinglePatientBC.Name = "chkSinglePatientBC"
        Me.chkSinglePatientBC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSinglePatientBC.Size = New System.Drawing.Size(160, 13)
        Me.chkSinglePatientBC.TabIndex = 140
        Me.chkSinglePatientBC.Text = "Single patient barcoding"
        Me.chkSinglePatientBC.UseVisualStyleBackColor = False
        '
        'chkDocTypeClearing
        '
        Me.chkDocTypeClearing.BackColor = System.Drawing.SystemColors.Control
        Me.chkDocTypeClearing.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDocTypeClearing.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDocTypeClearing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDocTypeClearing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDocTypeClearing.Location = New System.Drawing.Point(8, 281)
        Me.chkDocTypeClearing.Name = "chkDocTypeClearing"
        Me.chkDocTypeClearing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDocTypeClearing.Size = New System.Drawing.Size(159, 13)
        Me.chkDocTypeClearing.TabIndex = 139
        Me.chkDocTypeClearing.Text = "Do not clear document type"
        Me.chkDocTypeClearing.UseVisualStyleBackColor = False
        '
        'chkAutoPost
        '
        Me.chkAutoPost.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoPost.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoPost.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutoPost.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoPost.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoPost.Location = New System.Drawing.Point(8, 263)
        Me.chkAutoPost.Name = "chkAutoPost"
        Me.chkAutoPost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoPost.Size = New System.Drawing.Size(159, 13)
        Me.chkAutoPost.TabIndex = 118
        Me.chkAutoPost.Text = "Auto post during scan && file"
        Me.chkAutoPost.UseVisualStyleBackColor = False
        '
        'chkPreventSync
        '
        Me.chkPreventSync.BackColor = System.Drawing.SystemColors.Control
        Me.chkPreventSync.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPreventSync.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPreventSync.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPreventSync.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPreventSync.Location = New System.Drawing.Point(8, 245)
        Me.chkPreventSync.Name = "chkPreventSync"
        Me.chkPreventSync.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPreventSync.Size = New System.Drawing.Size(159, 13)
        Me.chkPreventSync.TabIndex = 115
        Me.chkPreventSync.Text = "Suspend application sync"
        Me.chkPreventSync.UseVisualStyleBackColor = False
        '
        'chkCacheUDData
        '
        Me.chkCacheUDData.BackColor = System.Drawing.SystemColors.Control
        Me.chkCacheUDData.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCacheUDData.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCacheUDData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCacheUDData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCacheUDData.Location = New System.Drawing.Point(8, 227)
        Me.chkCacheUDData.Name = "chkCacheUDData"
        Me.chkCacheUDData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCacheUDData.Size = New System.Drawing.Size(159, 13)
        Me.chkCacheUDData.TabIndex = 111
        Me.chkCacheUDData.Text = "Cache user defined data"
        Me.chkCacheUDData.UseVisualStyleBackColor = False
        '
        'chkCachePatientData
        '
        Me.chkCachePatientData.BackColor = System.Drawing.SystemColors.Control
        Me.chkCachePatientData.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCachePatientData.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCachePatientData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCachePatientData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCachePatientData.Location = New System.Drawing.Point(8, 209)
        Me.chkCachePatientData.Name = "chkCachePatientData"
        Me.chkCachePatientData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCachePatientData.Size = New System.Drawing.Size(159, 13)
        Me.chkCachePatientData.TabIndex = 110
        Me.chkCachePatientData.Text = "Cache patient data"
        Me.chkCachePatientData.UseVisualStyleBackColor = False
        '
        'chkBarcode
        '
        Me.chkBarcode.BackColor = System.Drawing.SystemColors.Control
        Me.chkBarcode.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBarcode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBarcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBarcode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBarcode.Location = New System.Drawing.Point(8, 137)
        Me.chkBarcode.Name = "chkBarcode"
        Me.chkBarcode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBarcode.Size = New System.Drawing.Size(160, 13)
        Me.chkBarcode.TabIndex = 86
        Me.chkBarcode.Text = "Enable barcode recognition"
        Me.chkBarcode.UseVisualStyleBackColor = False
        '
        'chkPreview
        '
        Me.chkPreview.BackColor = System.Drawing.SystemColors.Control
        Me.chkPreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPreview.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPreview.Location = New System.Drawing.Point(8, 191)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPreview.Size = New System.Drawing.Size(159, 13)
        Me.chkPreview.TabIndex = 85
        Me.chkPreview.Text = "Preview images during scan"
        Me.chkPreview.UseVisualStyleBackColor = False
        '
        'cboQuickIndex
        '
        Me.cboQuickIndex.AddSelectedItemTextToCombo = True
        Me.cboQuickIndex.AutoKeySearch = True
        Me.cboQuickIndex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboQuickIndex.BulkUpdate = False
        Me.cboQuickIndex.CalledFromTasking = False
        Me.cboQuickIndex.CheckList = False
        Me.cboQuickIndex.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.CBX_DropDownList
        Me.cboQuickIndex.GrandeItemList = False
        Me.cboQuickIndex.Indented = False
        Me.cboQuickIndex.Location = New System.Drawing.Point(8, 31)
        Me.cboQuickIndex.MaxDropDownLines = 8
        Me.cboQuickIndex.MaxListItems = 2147483647
        Me.cboQuickIndex.MultiSelect = False
        Me.cboQuickIndex.Name = "cboQuickIndex"
        Me.cboQuickIndex.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboQuickIndex.Separator = ";"
        Me.cboQuickIndex.Size = New System.Drawing.Size(158, 21)
        Me.cboQuickIndex.TabIndex = 87
        '
        'cboDefaultDocType
        '
        Me.cboDefaultDocType.AddSelectedItemTextToCombo = True
        Me.cboDefaultDocType.AutoKeySearch = True
        Me.cboDefaultDocType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboDefaultDocType.BulkUpdate = False
        Me.cboDefaultDocType.CalledFromTasking = False
        Me.cboDefaultDocType.CheckList = False
        Me.cboDefaultDocType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.CBX_DropDownList
        Me.cboDefaultDocType.GrandeItemList = False
        Me.cboDefaultDocType.Indented = False
        Me.cboDefaultDocType.Location = New System.Drawing.Point(8, 71)
        Me.cboDefaultDocType.MaxDropDownLines = 8
        Me.cboDefaultDocType.MaxListItems = 2147483647
        Me.cboDefaultDocType.MultiSelect = False
        Me.cboDefaultDocType.Name = "cboDefaultDocType"
        Me.cboDefaultDocType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboDefaultDocType.Separator = ";"
        Me.cboDefaultDocType.Size = New System.Drawing.Size(158, 21)
        Me.cboDefaultDocType.TabIndex = 113
        '
        'lblDefaultDoctype
        '
        Me.lblDefaultDoctype.AutoSize = True
        Me.lblDefaultDoctype.BackColor = System.Drawing.SystemColors.Control
        Me.lblDefaultDoctype.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefaultDoctype.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDefaultDoctype.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultDoctype.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDefaultDoctype.Location = New System.Drawing.Point(8, 57)
        Me.lblDefaultDoctype.Name = "lblDefaultDoctype"
        Me.lblDefaultDoctype.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDefaultDoctype.Size = New System.Drawing.Size(120, 13)
        Me.lblDefaultDoctype.TabIndex = 114
        Me.lblDefaultDoctype.Text = "Default Document Type"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Location = New System.Drawing.Point(8, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(156, 13)
        Me.Label3.TabIndex = 88
        Me.Label3.Text = "Default Quick File Configuration"
        '
        'fraTasking
        '
        Me.fraTasking.BackColor = System.Drawing.SystemColors.Control
        Me.fraTasking.Controls.Add(Me.chkDefaultToday)
        Me.fraTasking.Controls.Add(Me.cboUser)
        Me.fraTasking.Controls.Add(Me.cboTaskCategory)
        Me.fraTasking.Controls.Add(Me.Label4)
        Me.fraTasking.Controls.Add(Me.Label2)
        Me.fraTasking.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraTasking.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTasking.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTasking.Location = New System.Drawing.Point(192, 8)
        Me.fraTasking.Name = "fraTasking"
        Me.fraTasking.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTasking.Size = New System.Drawing.Size(176, 120)
        Me.fraTasking.TabIndex = 78
        Me.fraTasking.TabStop = False
        Me.fraTasking.Text = "Tasking Options"
        '
        'chkDefaultToday
        '
        Me.chkDefaultToday.BackColor = System.Drawing.SystemColors.Control
        Me.chkDefaultToday.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDefaultToday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDefaultToday.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaultToday.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDefaultToday.Location = New System.Drawing.Point(8, 97)
        Me.chkDefaultToday.Name = "chkDefaultToday"
        Me.chkDefaultToday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDefaultToday.Size = New System.Drawing.Size(165, 13)
        Me.chkDefaultToday.TabIndex = 81
        Me.chkDefaultToday.Text = "Use today's date for due date"
        Me.chkDefaultToday.UseVisualStyleBackColor = False
        '
        'cboUser
        '
        Me.cboUser.AddSelectedItemTextToCombo = True
        Me.cboUser.AutoKeySearch = True
        Me.cboUser.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboUser.BulkUpdate = False
        Me.cboUser.CalledFromTasking = False
        Me.cboUser.CheckList = False
        Me.cboUser.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.CBX_DropDownList
        Me.cboUser.GrandeItemList = False
        Me.cboUser.Indented = False
        Me.cboUser.Location = New System.Drawing.Point(8, 31)
        Me.cboUser.MaxDropDownLines = 8
        Me.cboUser.MaxListItems = 2147483647
        Me.cboUser.MultiSelect = False
        Me.cboUser.Name = "cboUser"
        Me.cboUser.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboUser.Separator = ";"
        Me.cboUser.Size = New System.Drawing.Size(158, 21)
        Me.cboUser.TabIndex = 79
        '
        'cboTaskCategory
        '
        Me.cboTaskCategory.AddSelectedItemTextToCombo = True
        Me.cboTaskCategory.AutoKeySearch = True
        Me.cboTaskCategory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboTaskCategory.BulkUpdate = False
        Me.cboTaskCategory.CalledFromTasking = False
        Me.cboTaskCategory.CheckList = False
        Me.cboTaskCategory.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.CBX_DropDownList
        Me.cboTaskCategory.GrandeItemList = False
        Me.cboTaskCategory.Indented = False
        Me.cboTaskCategory.Location = New System.Drawing.Point(8, 71)
        Me.cboTaskCategory.MaxDropDownLines = 8
        Me.cboTaskCategory.MaxListItems = 2147483647
        Me.cboTaskCategory.MultiSelect = False
        Me.cboTaskCategory.Name = "cboTaskCategory"
        Me.cboTaskCategory.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboTaskCategory.Separator = ";"
        Me.cboTaskCategory.Size = New System.Drawing.Size(158, 21)
        Me.cboTaskCategory.TabIndex = 82
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(8, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(160, 13)
        Me.Label4.TabIndex = 83
        Me.Label4.Text = "Default Categories For Workflow"
    End Sub
#End Region
End Class
