<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAMCodeRange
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdLookupFromIcd As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents txtCodeFromIcd As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cmdLookupThruIcd As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents txtCodeThruIcd As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cboRendering As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents txtNoOfUnits As GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx
    Public WithEvents txtUnitsLeft As GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx
    Public WithEvents lblUnitsLeft As System.Windows.Forms.Label
    Public WithEvents lblRendering As System.Windows.Forms.Label
    Public WithEvents lblNbrUnits As System.Windows.Forms.Label
    Public WithEvents imgCode As System.Windows.Forms.PictureBox
	Public WithEvents lblThruIcd As System.Windows.Forms.Label
    Public WithEvents lblFromIcd As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAMCodeRange))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdLookupFromIcd = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtCodeFromIcd = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cmdLookupThruIcd = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtCodeThruIcd = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cboRendering = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.txtNoOfUnits = New GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx()
        Me.txtUnitsLeft = New GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx()
        Me.lblUnitsLeft = New System.Windows.Forms.Label()
        Me.lblRendering = New System.Windows.Forms.Label()
        Me.lblNbrUnits = New System.Windows.Forms.Label()
        Me.imgCode = New System.Windows.Forms.PictureBox()
        Me.lblThruIcd = New System.Windows.Forms.Label()
        Me.lblFromIcd = New System.Windows.Forms.Label()
        CType(Me.cmdLookupFromIcd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodeFromIcd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLookupThruIcd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodeThruIcd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRendering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNoOfUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUnitsLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(164, 100)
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
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(83, 100)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdLookupFromIcd
        '
        Me.cmdLookupFromIcd.BorderWidth = 0
        Me.cmdLookupFromIcd.CellCount = 0
        Me.cmdLookupFromIcd.CellHeight = 0
        Me.cmdLookupFromIcd.CellIndex = 0
        Me.cmdLookupFromIcd.CellLeft = 0
        Me.cmdLookupFromIcd.CellTop = 0
        Me.cmdLookupFromIcd.CellWidth = 0
        Me.cmdLookupFromIcd.Image = CType(resources.GetObject("cmdLookupFromIcd.Image"), System.Drawing.Image)
        Me.cmdLookupFromIcd.Location = New System.Drawing.Point(56, 26)
        Me.cmdLookupFromIcd.Name = "cmdLookupFromIcd"
        Me.cmdLookupFromIcd.Size = New System.Drawing.Size(15, 18)
        Me.cmdLookupFromIcd.TabIndex = 2
        Me.cmdLookupFromIcd.ToolTipText = ""
        Me.cmdLookupFromIcd.Value = 0
        '
        'txtCodeFromIcd
        '
        Me.txtCodeFromIcd.AcceptsReturn = True
        Me.txtCodeFromIcd.AllowCharacterTableCharacters = False
        Me.txtCodeFromIcd.AllowSpaces = False
        Me.txtCodeFromIcd.AnyCharacter = False
        Me.txtCodeFromIcd.CapitalizeFirsCharacterofWords = True
        Me.txtCodeFromIcd.HidePromptOnLeave = True
        Me.txtCodeFromIcd.Location = New System.Drawing.Point(8, 24)
        Me.txtCodeFromIcd.LowerCaseathruz = False
        Me.txtCodeFromIcd.Name = "txtCodeFromIcd"
        Me.txtCodeFromIcd.Numeric0thru9 = False
        Me.txtCodeFromIcd.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtCodeFromIcd.Size = New System.Drawing.Size(65, 20)
        Me.txtCodeFromIcd.TabIndex = 3
        Me.txtCodeFromIcd.UpperCaseAthruZ = False
        '
        'cmdLookupThruIcd
        '
        Me.cmdLookupThruIcd.BorderWidth = 0
        Me.cmdLookupThruIcd.CellCount = 0
        Me.cmdLookupThruIcd.CellHeight = 0
        Me.cmdLookupThruIcd.CellIndex = 0
        Me.cmdLookupThruIcd.CellLeft = 0
        Me.cmdLookupThruIcd.CellTop = 0
        Me.cmdLookupThruIcd.CellWidth = 0
        Me.cmdLookupThruIcd.Image = CType(resources.GetObject("cmdLookupThruIcd.Image"), System.Drawing.Image)
        Me.cmdLookupThruIcd.Location = New System.Drawing.Point(127, 26)
        Me.cmdLookupThruIcd.Name = "cmdLookupThruIcd"
        Me.cmdLookupThruIcd.Size = New System.Drawing.Size(15, 18)
        Me.cmdLookupThruIcd.TabIndex = 5
        Me.cmdLookupThruIcd.ToolTipText = ""
        Me.cmdLookupThruIcd.Value = 0
        '
        'txtCodeThruIcd
        '
        Me.txtCodeThruIcd.AcceptsReturn = True
        Me.txtCodeThruIcd.AllowCharacterTableCharacters = False
        Me.txtCodeThruIcd.AllowSpaces = False
        Me.txtCodeThruIcd.AnyCharacter = False
        Me.txtCodeThruIcd.CapitalizeFirsCharacterofWords = True
        Me.txtCodeThruIcd.HidePromptOnLeave = True
        Me.txtCodeThruIcd.Location = New System.Drawing.Point(79, 24)
        Me.txtCodeThruIcd.LowerCaseathruz = False
        Me.txtCodeThruIcd.Name = "txtCodeThruIcd"
        Me.txtCodeThruIcd.Numeric0thru9 = False
        Me.txtCodeThruIcd.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtCodeThruIcd.Size = New System.Drawing.Size(65, 20)
        Me.txtCodeThruIcd.TabIndex = 6
        Me.txtCodeThruIcd.UpperCaseAthruZ = False
        '
        'cboRendering
        '
        Me.cboRendering.AddSelectedItemTextToCombo = True
        Me.cboRendering.AutoKeySearch = True
        Me.cboRendering.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboRendering.BulkUpdate = False
        Me.cboRendering.CheckList = False
        Me.cboRendering.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboRendering.Indented = False
        Me.cboRendering.Location = New System.Drawing.Point(63, 64)
        Me.cboRendering.MaxDropDownLines = 8
        Me.cboRendering.MaxListItems = 2147483647
        Me.cboRendering.MultiSelect = False
        Me.cboRendering.Name = "cboRendering"
        Me.cboRendering.Separator = ";"
        Me.cboRendering.Size = New System.Drawing.Size(122, 21)
        Me.cboRendering.TabIndex = 7
        '
        'txtNoOfUnits
        '
        Me.txtNoOfUnits.FmtIntDigits = 0
        Me.txtNoOfUnits.Location = New System.Drawing.Point(8, 64)
        Me.txtNoOfUnits.MaxValue = 0.0R
        Me.txtNoOfUnits.MinValue = 0.0R
        Me.txtNoOfUnits.Name = "txtNoOfUnits"
        Me.txtNoOfUnits.RawData = ""
        Me.txtNoOfUnits.Size = New System.Drawing.Size(49, 20)
        Me.txtNoOfUnits.TabIndex = 11
        Me.txtNoOfUnits.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUnitsLeft
        '
        Me.txtUnitsLeft.Enabled = False
        Me.txtUnitsLeft.FmtIntDigits = 0
        Me.txtUnitsLeft.Location = New System.Drawing.Point(191, 64)
        Me.txtUnitsLeft.MaxValue = 0.0R
        Me.txtUnitsLeft.MinValue = 0.0R
        Me.txtUnitsLeft.Name = "txtUnitsLeft"
        Me.txtUnitsLeft.RawData = ""
        Me.txtUnitsLeft.Size = New System.Drawing.Size(49, 20)
        Me.txtUnitsLeft.TabIndex = 12
        Me.txtUnitsLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUnitsLeft
        '
        Me.lblUnitsLeft.AutoSize = True
        Me.lblUnitsLeft.BackColor = System.Drawing.Color.Transparent
        Me.lblUnitsLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUnitsLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnitsLeft.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblUnitsLeft.Location = New System.Drawing.Point(191, 50)
        Me.lblUnitsLeft.Name = "lblUnitsLeft"
        Me.lblUnitsLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUnitsLeft.Size = New System.Drawing.Size(52, 13)
        Me.lblUnitsLeft.TabIndex = 13
        Me.lblUnitsLeft.Text = "Units Left"
        '
        'lblRendering
        '
        Me.lblRendering.AutoSize = True
        Me.lblRendering.BackColor = System.Drawing.Color.Transparent
        Me.lblRendering.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRendering.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRendering.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblRendering.Location = New System.Drawing.Point(63, 50)
        Me.lblRendering.Name = "lblRendering"
        Me.lblRendering.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRendering.Size = New System.Drawing.Size(56, 13)
        Me.lblRendering.TabIndex = 10
        Me.lblRendering.Text = "Rendering"
        '
        'lblNbrUnits
        '
        Me.lblNbrUnits.AutoSize = True
        Me.lblNbrUnits.BackColor = System.Drawing.Color.Transparent
        Me.lblNbrUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNbrUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNbrUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblNbrUnits.Location = New System.Drawing.Point(8, 50)
        Me.lblNbrUnits.Name = "lblNbrUnits"
        Me.lblNbrUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNbrUnits.Size = New System.Drawing.Size(51, 13)
        Me.lblNbrUnits.TabIndex = 9
        Me.lblNbrUnits.Text = "Nbr Units"
        '
        'imgCode
        '
        Me.imgCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCode.Location = New System.Drawing.Point(208, 8)
        Me.imgCode.Name = "imgCode"
        Me.imgCode.Size = New System.Drawing.Size(32, 32)
        Me.imgCode.TabIndex = 14
        Me.imgCode.TabStop = False
        '
        'lblThruIcd
        '
        Me.lblThruIcd.AutoSize = True
        Me.lblThruIcd.BackColor = System.Drawing.Color.Transparent
        Me.lblThruIcd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblThruIcd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblThruIcd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblThruIcd.Location = New System.Drawing.Point(79, 8)
        Me.lblThruIcd.Name = "lblThruIcd"
        Me.lblThruIcd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblThruIcd.Size = New System.Drawing.Size(56, 13)
        Me.lblThruIcd.TabIndex = 8
        Me.lblThruIcd.Text = "Thru ICD9"
        '
        'lblFromIcd
        '
        Me.lblFromIcd.AutoSize = True
        Me.lblFromIcd.BackColor = System.Drawing.Color.Transparent
        Me.lblFromIcd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFromIcd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromIcd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFromIcd.Location = New System.Drawing.Point(8, 8)
        Me.lblFromIcd.Name = "lblFromIcd"
        Me.lblFromIcd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFromIcd.Size = New System.Drawing.Size(50, 13)
        Me.lblFromIcd.TabIndex = 4
        Me.lblFromIcd.Text = "ICD9CM "
        '
        'frmAMCodeRange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(247, 135)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdLookupFromIcd)
        Me.Controls.Add(Me.txtCodeFromIcd)
        Me.Controls.Add(Me.cmdLookupThruIcd)
        Me.Controls.Add(Me.txtCodeThruIcd)
        Me.Controls.Add(Me.cboRendering)
        Me.Controls.Add(Me.txtNoOfUnits)
        Me.Controls.Add(Me.txtUnitsLeft)
        Me.Controls.Add(Me.lblUnitsLeft)
        Me.Controls.Add(Me.lblRendering)
        Me.Controls.Add(Me.lblNbrUnits)
        Me.Controls.Add(Me.imgCode)
        Me.Controls.Add(Me.lblThruIcd)
        Me.Controls.Add(Me.lblFromIcd)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(314, 326)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAMCodeRange"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Modify Code Range"
        CType(Me.cmdLookupFromIcd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodeFromIcd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLookupThruIcd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodeThruIcd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRendering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNoOfUnits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUnitsLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
