<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZipCode
	Inherits System.Windows.Forms.Form
	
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
	
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents chkHide As System.Windows.Forms.CheckBox
	Public WithEvents lblAreaCode As System.Windows.Forms.Label
	Public WithEvents imgHide As System.Windows.Forms.PictureBox
	Public WithEvents lblZipCode As System.Windows.Forms.Label
	Public WithEvents lblCountry As System.Windows.Forms.Label
	Public WithEvents lblState As System.Windows.Forms.Label
	Public WithEvents lblCounty As System.Windows.Forms.Label
	Public WithEvents lblCity As System.Windows.Forms.Label
	Public WithEvents imgDiag As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.chkHide = New System.Windows.Forms.CheckBox()
        Me.lblAreaCode = New System.Windows.Forms.Label()
        Me.imgHide = New System.Windows.Forms.PictureBox()
        Me.lblZipCode = New System.Windows.Forms.Label()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.lblState = New System.Windows.Forms.Label()
        Me.lblCounty = New System.Windows.Forms.Label()
        Me.lblCity = New System.Windows.Forms.Label()
        Me.imgDiag = New System.Windows.Forms.PictureBox()
        Me.txtCity = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtZipCode = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtAreaCode = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cboState = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboCounty = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboCountry = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        CType(Me.imgHide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDiag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAreaCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCounty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(231, 131)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(151, 131)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'chkHide
        '
        Me.chkHide.BackColor = System.Drawing.SystemColors.Control
        Me.chkHide.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHide.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHide.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHide.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHide.Location = New System.Drawing.Point(261, 110)
        Me.chkHide.Name = "chkHide"
        Me.chkHide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHide.Size = New System.Drawing.Size(42, 16)
        Me.chkHide.TabIndex = 12
        Me.chkHide.Text = "Hide"
        Me.chkHide.UseVisualStyleBackColor = False
        '
        'lblAreaCode
        '
        Me.lblAreaCode.AutoSize = True
        Me.lblAreaCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblAreaCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAreaCode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAreaCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAreaCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblAreaCode.Location = New System.Drawing.Point(8, 88)
        Me.lblAreaCode.Name = "lblAreaCode"
        Me.lblAreaCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAreaCode.Size = New System.Drawing.Size(94, 13)
        Me.lblAreaCode.TabIndex = 10
        Me.lblAreaCode.Text = "Default Area Code"
        '
        'imgHide
        '
        Me.imgHide.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgHide.Location = New System.Drawing.Point(238, 110)
        Me.imgHide.Name = "imgHide"
        Me.imgHide.Size = New System.Drawing.Size(32, 32)
        Me.imgHide.TabIndex = 15
        Me.imgHide.TabStop = False
        '
        'lblZipCode
        '
        Me.lblZipCode.AutoSize = True
        Me.lblZipCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblZipCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblZipCode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblZipCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZipCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblZipCode.Location = New System.Drawing.Point(8, 48)
        Me.lblZipCode.Name = "lblZipCode"
        Me.lblZipCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZipCode.Size = New System.Drawing.Size(22, 13)
        Me.lblZipCode.TabIndex = 4
        Me.lblZipCode.Text = "Zip"
        '
        'lblCountry
        '
        Me.lblCountry.AutoSize = True
        Me.lblCountry.BackColor = System.Drawing.SystemColors.Control
        Me.lblCountry.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCountry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountry.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCountry.Location = New System.Drawing.Point(202, 48)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCountry.Size = New System.Drawing.Size(43, 13)
        Me.lblCountry.TabIndex = 8
        Me.lblCountry.Text = "Country"
        '
        'lblState
        '
        Me.lblState.AutoSize = True
        Me.lblState.BackColor = System.Drawing.SystemColors.Control
        Me.lblState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblState.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblState.Location = New System.Drawing.Point(149, 8)
        Me.lblState.Name = "lblState"
        Me.lblState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblState.Size = New System.Drawing.Size(32, 13)
        Me.lblState.TabIndex = 2
        Me.lblState.Text = "State"
        '
        'lblCounty
        '
        Me.lblCounty.AutoSize = True
        Me.lblCounty.BackColor = System.Drawing.SystemColors.Control
        Me.lblCounty.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCounty.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCounty.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCounty.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCounty.Location = New System.Drawing.Point(101, 48)
        Me.lblCounty.Name = "lblCounty"
        Me.lblCounty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCounty.Size = New System.Drawing.Size(40, 13)
        Me.lblCounty.TabIndex = 6
        Me.lblCounty.Text = "County"
        '
        'lblCity
        '
        Me.lblCity.AutoSize = True
        Me.lblCity.BackColor = System.Drawing.SystemColors.Control
        Me.lblCity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCity.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCity.Location = New System.Drawing.Point(8, 8)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCity.Size = New System.Drawing.Size(24, 13)
        Me.lblCity.TabIndex = 0
        Me.lblCity.Text = "City"
        '
        'imgDiag
        '
        Me.imgDiag.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgDiag.Location = New System.Drawing.Point(273, 8)
        Me.imgDiag.Name = "imgDiag"
        Me.imgDiag.Size = New System.Drawing.Size(32, 32)
        Me.imgDiag.TabIndex = 16
        Me.imgDiag.TabStop = False
        '
        'txtCity
        '
        Me.txtCity.HidePromptOnLeave = True
        Me.txtCity.Location = New System.Drawing.Point(8, 22)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(132, 20)
        Me.txtCity.TabIndex = 1
        '
        'txtZipCode
        '
        Me.txtZipCode.HidePromptOnLeave = True
        Me.txtZipCode.Location = New System.Drawing.Point(8, 62)
        Me.txtZipCode.Name = "txtZipCode"
        Me.txtZipCode.Size = New System.Drawing.Size(84, 20)
        Me.txtZipCode.TabIndex = 5
        Me.txtZipCode.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txtAreaCode
        '
        Me.txtAreaCode.HidePromptOnLeave = True
        Me.txtAreaCode.Location = New System.Drawing.Point(8, 103)
        Me.txtAreaCode.Name = "txtAreaCode"
        Me.txtAreaCode.Size = New System.Drawing.Size(32, 20)
        Me.txtAreaCode.TabIndex = 11
        '
        'cboState
        '
        Me.cboState.AddSelectedItemTextToCombo = True
        Me.cboState.AutoKeySearch = True
        Me.cboState.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboState.BulkUpdate = False
        Me.cboState.CheckList = False
        Me.cboState.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboState.Indented = False
        Me.cboState.Location = New System.Drawing.Point(149, 22)
        Me.cboState.MaxDropDownLines = 8
        Me.cboState.MaxListItems = 2147483647
        Me.cboState.MultiSelect = False
        Me.cboState.Name = "cboState"
        Me.cboState.Separator = ""
        Me.cboState.Size = New System.Drawing.Size(119, 21)
        Me.cboState.TabIndex = 3
        '
        'cboCounty
        '
        Me.cboCounty.AddSelectedItemTextToCombo = True
        Me.cboCounty.AutoKeySearch = True
        Me.cboCounty.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboCounty.BulkUpdate = False
        Me.cboCounty.CheckList = False
        Me.cboCounty.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboCounty.Indented = False
        Me.cboCounty.Location = New System.Drawing.Point(101, 62)
        Me.cboCounty.MaxDropDownLines = 8
        Me.cboCounty.MaxListItems = 2147483647
        Me.cboCounty.MultiSelect = False
        Me.cboCounty.Name = "cboCounty"
        Me.cboCounty.Separator = ""
        Me.cboCounty.Size = New System.Drawing.Size(96, 21)
        Me.cboCounty.TabIndex = 7
        '
        'cboCountry
        '
        Me.cboCountry.AddSelectedItemTextToCombo = True
        Me.cboCountry.AutoKeySearch = True
        Me.cboCountry.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboCountry.BulkUpdate = False
        Me.cboCountry.CheckList = False
        Me.cboCountry.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboCountry.Indented = False
        Me.cboCountry.Location = New System.Drawing.Point(202, 62)
        Me.cboCountry.MaxDropDownLines = 8
        Me.cboCountry.MaxListItems = 2147483647
        Me.cboCountry.MultiSelect = False
        Me.cboCountry.Name = "cboCountry"
        Me.cboCountry.Separator = ""
        Me.cboCountry.Size = New System.Drawing.Size(101, 21)
        Me.cboCountry.TabIndex = 9
        '
        'frmZipCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(313, 166)
        Me.Controls.Add(Me.cboCountry)
        Me.Controls.Add(Me.cboCounty)
        Me.Controls.Add(Me.cboState)
        Me.Controls.Add(Me.txtAreaCode)
        Me.Controls.Add(Me.txtZipCode)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkHide)
        Me.Controls.Add(Me.lblAreaCode)
        Me.Controls.Add(Me.imgHide)
        Me.Controls.Add(Me.lblZipCode)
        Me.Controls.Add(Me.lblCountry)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.lblCounty)
        Me.Controls.Add(Me.lblCity)
        Me.Controls.Add(Me.imgDiag)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(269, 189)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmZipCode"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Zip Code Information"
        CType(Me.imgHide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDiag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAreaCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCounty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
    Friend WithEvents txtCity As UI.MITAREXMaskedTextBoxEx
    Friend WithEvents txtZipCode As UI.MITAREXMaskedTextBoxEx
    Friend WithEvents txtAreaCode As UI.MITAREXMaskedTextBoxEx
    Friend WithEvents cboState As UI.MITAREXComboEx
    Friend WithEvents cboCounty As UI.MITAREXComboEx
    Friend WithEvents cboCountry As UI.MITAREXComboEx
End Class
