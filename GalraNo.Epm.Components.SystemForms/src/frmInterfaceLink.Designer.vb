<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInterfaceLink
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
	Public WithEvents txtEffectiveDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents chkExportMedication As System.Windows.Forms.CheckBox
	Public WithEvents chkExportLabOrder As System.Windows.Forms.CheckBox
	Public WithEvents chkExportEncounter As System.Windows.Forms.CheckBox
	Public WithEvents chkExportNewPatient As System.Windows.Forms.CheckBox
	Public WithEvents chkExportDeleteCharge As System.Windows.Forms.CheckBox
	Public WithEvents chkExportCharge As System.Windows.Forms.CheckBox
	Public WithEvents chkExportUpdatePatient As System.Windows.Forms.CheckBox
	Public WithEvents fraExport As System.Windows.Forms.GroupBox
	Public WithEvents txtExternalEnterprise As System.Windows.Forms.TextBox
	Public WithEvents cboExtSystem As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdNext As System.Windows.Forms.Button
	Public WithEvents cmdWhoWhen As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents txtExternalID As System.Windows.Forms.TextBox
	Public WithEvents lblEffDate As System.Windows.Forms.Label
	Public WithEvents lblExternalEnterprise As System.Windows.Forms.Label
	Public WithEvents lblExtSystem As System.Windows.Forms.Label
	Public WithEvents imgPayer As System.Windows.Forms.PictureBox
	Public WithEvents lblExternalID As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.txtEffectiveDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo
		Me.fraExport = New System.Windows.Forms.GroupBox
		Me.chkExportMedication = New System.Windows.Forms.CheckBox
		Me.chkExportLabOrder = New System.Windows.Forms.CheckBox
		Me.chkExportEncounter = New System.Windows.Forms.CheckBox
		Me.chkExportNewPatient = New System.Windows.Forms.CheckBox
		Me.chkExportDeleteCharge = New System.Windows.Forms.CheckBox
		Me.chkExportCharge = New System.Windows.Forms.CheckBox
		Me.chkExportUpdatePatient = New System.Windows.Forms.CheckBox
		Me.txtExternalEnterprise = New System.Windows.Forms.TextBox
		Me.cboExtSystem = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdNext = New System.Windows.Forms.Button
		Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.txtExternalID = New System.Windows.Forms.TextBox
		Me.lblEffDate = New System.Windows.Forms.Label
		Me.lblExternalEnterprise = New System.Windows.Forms.Label
		Me.lblExtSystem = New System.Windows.Forms.Label
		Me.imgPayer = New System.Windows.Forms.PictureBox
		Me.lblExternalID = New System.Windows.Forms.Label
		CType(Me.txtEffectiveDate, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraExport.SuspendLayout()
		CType(Me.cboExtSystem, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgPayer, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'txtEffectiveDate
		'
		Me.txtEffectiveDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(238, Byte), Integer))
		Me.txtEffectiveDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtEffectiveDate.Location = New System.Drawing.Point(8, 139)
		Me.txtEffectiveDate.Name = "txtEffectiveDate"
		Me.txtEffectiveDate.Size = New System.Drawing.Size(85, 23)
		Me.txtEffectiveDate.TabIndex = 19
		'
		'fraExport
		'
		Me.fraExport.BackColor = System.Drawing.SystemColors.Control
		Me.fraExport.Controls.Add(Me.chkExportMedication)
		Me.fraExport.Controls.Add(Me.chkExportLabOrder)
		Me.fraExport.Controls.Add(Me.chkExportEncounter)
		Me.fraExport.Controls.Add(Me.chkExportNewPatient)
		Me.fraExport.Controls.Add(Me.chkExportDeleteCharge)
		Me.fraExport.Controls.Add(Me.chkExportCharge)
		Me.fraExport.Controls.Add(Me.chkExportUpdatePatient)
		Me.fraExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraExport.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraExport.Location = New System.Drawing.Point(8, 169)
		Me.fraExport.Name = "fraExport"
		Me.fraExport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraExport.Size = New System.Drawing.Size(229, 95)
		Me.fraExport.TabIndex = 10
		Me.fraExport.TabStop = False
		Me.fraExport.Text = "Export Options"
		'
		'chkExportMedication
		'
		Me.chkExportMedication.BackColor = System.Drawing.SystemColors.Control
		Me.chkExportMedication.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkExportMedication.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExportMedication.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExportMedication.Location = New System.Drawing.Point(12, 74)
		Me.chkExportMedication.Name = "chkExportMedication"
		Me.chkExportMedication.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkExportMedication.Size = New System.Drawing.Size(101, 18)
		Me.chkExportMedication.TabIndex = 17
		Me.chkExportMedication.Text = "Medications"
		Me.chkExportMedication.UseVisualStyleBackColor = False
		'
		'chkExportLabOrder
		'
		Me.chkExportLabOrder.BackColor = System.Drawing.SystemColors.Control
		Me.chkExportLabOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkExportLabOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExportLabOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExportLabOrder.Location = New System.Drawing.Point(124, 56)
		Me.chkExportLabOrder.Name = "chkExportLabOrder"
		Me.chkExportLabOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkExportLabOrder.Size = New System.Drawing.Size(101, 18)
		Me.chkExportLabOrder.TabIndex = 16
		Me.chkExportLabOrder.Text = "Lab Orders"
		Me.chkExportLabOrder.UseVisualStyleBackColor = False
		'
		'chkExportEncounter
		'
		Me.chkExportEncounter.BackColor = System.Drawing.SystemColors.Control
		Me.chkExportEncounter.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkExportEncounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExportEncounter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExportEncounter.Location = New System.Drawing.Point(12, 56)
		Me.chkExportEncounter.Name = "chkExportEncounter"
		Me.chkExportEncounter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkExportEncounter.Size = New System.Drawing.Size(101, 18)
		Me.chkExportEncounter.TabIndex = 15
		Me.chkExportEncounter.Text = "Encounters"
		Me.chkExportEncounter.UseVisualStyleBackColor = False
		'
		'chkExportNewPatient
		'
		Me.chkExportNewPatient.BackColor = System.Drawing.SystemColors.Control
		Me.chkExportNewPatient.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkExportNewPatient.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExportNewPatient.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExportNewPatient.Location = New System.Drawing.Point(12, 38)
		Me.chkExportNewPatient.Name = "chkExportNewPatient"
		Me.chkExportNewPatient.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkExportNewPatient.Size = New System.Drawing.Size(103, 18)
		Me.chkExportNewPatient.TabIndex = 14
		Me.chkExportNewPatient.Text = "New Patients"
		Me.chkExportNewPatient.UseVisualStyleBackColor = False
		'
		'chkExportDeleteCharge
		'
		Me.chkExportDeleteCharge.BackColor = System.Drawing.SystemColors.Control
		Me.chkExportDeleteCharge.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkExportDeleteCharge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExportDeleteCharge.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExportDeleteCharge.Location = New System.Drawing.Point(124, 20)
		Me.chkExportDeleteCharge.Name = "chkExportDeleteCharge"
		Me.chkExportDeleteCharge.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkExportDeleteCharge.Size = New System.Drawing.Size(101, 18)
		Me.chkExportDeleteCharge.TabIndex = 13
		Me.chkExportDeleteCharge.Text = "Deleted Charges"
		Me.chkExportDeleteCharge.UseVisualStyleBackColor = False
		'
		'chkExportCharge
		'
		Me.chkExportCharge.BackColor = System.Drawing.SystemColors.Control
		Me.chkExportCharge.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkExportCharge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExportCharge.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExportCharge.Location = New System.Drawing.Point(12, 20)
		Me.chkExportCharge.Name = "chkExportCharge"
		Me.chkExportCharge.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkExportCharge.Size = New System.Drawing.Size(103, 18)
		Me.chkExportCharge.TabIndex = 12
		Me.chkExportCharge.Text = "New Charges"
		Me.chkExportCharge.UseVisualStyleBackColor = False
		'
		'chkExportUpdatePatient
		'
		Me.chkExportUpdatePatient.BackColor = System.Drawing.SystemColors.Control
		Me.chkExportUpdatePatient.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkExportUpdatePatient.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExportUpdatePatient.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExportUpdatePatient.Location = New System.Drawing.Point(124, 38)
		Me.chkExportUpdatePatient.Name = "chkExportUpdatePatient"
		Me.chkExportUpdatePatient.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkExportUpdatePatient.Size = New System.Drawing.Size(103, 18)
		Me.chkExportUpdatePatient.TabIndex = 11
		Me.chkExportUpdatePatient.Text = "Updated Patients"
		Me.chkExportUpdatePatient.UseVisualStyleBackColor = False
		'
		'txtExternalEnterprise
		'
		Me.txtExternalEnterprise.AcceptsReturn = True
		Me.txtExternalEnterprise.BackColor = System.Drawing.SystemColors.Window
		Me.txtExternalEnterprise.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtExternalEnterprise.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtExternalEnterprise.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtExternalEnterprise.Location = New System.Drawing.Point(8, 61)
		Me.txtExternalEnterprise.MaxLength = 128
		Me.txtExternalEnterprise.Name = "txtExternalEnterprise"
		Me.txtExternalEnterprise.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtExternalEnterprise.Size = New System.Drawing.Size(187, 20)
		Me.txtExternalEnterprise.TabIndex = 8
		'
		'cboExtSystem
		'
		Me.cboExtSystem.AddSelectedItemTextToCombo = True
		Me.cboExtSystem.AutoKeySearch = True
		Me.cboExtSystem.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboExtSystem.BulkUpdate = False
		Me.cboExtSystem.CheckList = False
		Me.cboExtSystem.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropdownList
		Me.cboExtSystem.Indented = False
		Me.cboExtSystem.Location = New System.Drawing.Point(8, 101)
		Me.cboExtSystem.MaxDropDownLines = 8
		Me.cboExtSystem.MaxListItems = 2147483647
		Me.cboExtSystem.MultiSelect = False
		Me.cboExtSystem.Name = "cboExtSystem"
		Me.cboExtSystem.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboExtSystem.Separator = ";"
		Me.cboExtSystem.Size = New System.Drawing.Size(187, 21)
		Me.cboExtSystem.TabIndex = 6
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(194, 273)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(114, 273)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 3
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdNext
		'
		Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdNext.Location = New System.Drawing.Point(33, 273)
		Me.cmdNext.Name = "cmdNext"
		Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNext.Size = New System.Drawing.Size(75, 27)
		Me.cmdNext.TabIndex = 2
		Me.cmdNext.Text = "&Next"
		Me.cmdNext.UseVisualStyleBackColor = False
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
		Me.cmdWhoWhen.Image = Nothing
		Me.cmdWhoWhen.Location = New System.Drawing.Point(8, 273)
		Me.cmdWhoWhen.Name = "cmdWhoWhen"
		Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 27)
		Me.cmdWhoWhen.TabIndex = 5
		Me.cmdWhoWhen.ToolTipText = ""
		Me.cmdWhoWhen.Value = 0
		'
		'txtExternalID
		'
		Me.txtExternalID.AcceptsReturn = True
		Me.txtExternalID.BackColor = System.Drawing.SystemColors.Window
		Me.txtExternalID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtExternalID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtExternalID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtExternalID.Location = New System.Drawing.Point(8, 22)
		Me.txtExternalID.MaxLength = 0
		Me.txtExternalID.Name = "txtExternalID"
		Me.txtExternalID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtExternalID.Size = New System.Drawing.Size(187, 20)
		Me.txtExternalID.TabIndex = 1
		'
		'lblEffDate
		'
		Me.lblEffDate.BackColor = System.Drawing.Color.Transparent
		Me.lblEffDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEffDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEffDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEffDate.Location = New System.Drawing.Point(8, 125)
		Me.lblEffDate.Name = "lblEffDate"
		Me.lblEffDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEffDate.Size = New System.Drawing.Size(105, 13)
		Me.lblEffDate.TabIndex = 18
		Me.lblEffDate.Text = "Effective Date"
		'
		'lblExternalEnterprise
		'
		Me.lblExternalEnterprise.BackColor = System.Drawing.Color.Transparent
		Me.lblExternalEnterprise.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblExternalEnterprise.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblExternalEnterprise.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblExternalEnterprise.Location = New System.Drawing.Point(8, 47)
		Me.lblExternalEnterprise.Name = "lblExternalEnterprise"
		Me.lblExternalEnterprise.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExternalEnterprise.Size = New System.Drawing.Size(105, 13)
		Me.lblExternalEnterprise.TabIndex = 9
		Me.lblExternalEnterprise.Text = "External Enterprise ID"
		'
		'lblExtSystem
		'
		Me.lblExtSystem.BackColor = System.Drawing.Color.Transparent
		Me.lblExtSystem.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblExtSystem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblExtSystem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblExtSystem.Location = New System.Drawing.Point(8, 87)
		Me.lblExtSystem.Name = "lblExtSystem"
		Me.lblExtSystem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExtSystem.Size = New System.Drawing.Size(121, 13)
		Me.lblExtSystem.TabIndex = 7
		Me.lblExtSystem.Text = "External System"
		'
		'imgPayer
		'
		Me.imgPayer.BackColor = System.Drawing.Color.Transparent
		Me.imgPayer.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgPayer.Location = New System.Drawing.Point(236, 8)
		Me.imgPayer.Name = "imgPayer"
		Me.imgPayer.Size = New System.Drawing.Size(32, 32)
		Me.imgPayer.TabIndex = 20
		Me.imgPayer.TabStop = False
		'
		'lblExternalID
		'
		Me.lblExternalID.BackColor = System.Drawing.Color.Transparent
		Me.lblExternalID.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblExternalID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblExternalID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblExternalID.Location = New System.Drawing.Point(8, 8)
		Me.lblExternalID.Name = "lblExternalID"
		Me.lblExternalID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExternalID.Size = New System.Drawing.Size(105, 13)
		Me.lblExternalID.TabIndex = 0
		Me.lblExternalID.Text = "External ID"
		'
		'frmInterfaceLink
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(283, 314)
		Me.Controls.Add(Me.txtEffectiveDate)
		Me.Controls.Add(Me.fraExport)
		Me.Controls.Add(Me.txtExternalEnterprise)
		Me.Controls.Add(Me.cboExtSystem)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdNext)
		Me.Controls.Add(Me.cmdWhoWhen)
		Me.Controls.Add(Me.txtExternalID)
		Me.Controls.Add(Me.lblEffDate)
		Me.Controls.Add(Me.lblExternalEnterprise)
		Me.Controls.Add(Me.lblExtSystem)
		Me.Controls.Add(Me.imgPayer)
		Me.Controls.Add(Me.lblExternalID)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(3, 29)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmInterfaceLink"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "External Interface Maintenance"
		CType(Me.txtEffectiveDate, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraExport.ResumeLayout(False)
		CType(Me.cboExtSystem, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgPayer, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
