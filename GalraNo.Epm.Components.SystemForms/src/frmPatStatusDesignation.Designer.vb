<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPatStatusDesignation
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cboPatStsDesignation = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblPatStsDesignationName = New System.Windows.Forms.Label
		Me.txtExpDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo
		Me.txtEffDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo
		Me.lblEffectiveDate = New System.Windows.Forms.Label
		Me.lblExpirationDate = New System.Windows.Forms.Label
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.lblPatDesignation = New System.Windows.Forms.Label
		CType(Me.cboPatStsDesignation, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtExpDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtEffDate, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cboPatStsDesignation
		'
		Me.cboPatStsDesignation.AddSelectedItemTextToCombo = True
		Me.cboPatStsDesignation.AutoKeySearch = True
		Me.cboPatStsDesignation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboPatStsDesignation.BulkUpdate = False
		Me.cboPatStsDesignation.CalledFromTasking = False
		Me.cboPatStsDesignation.CheckList = False
		Me.cboPatStsDesignation.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboPatStsDesignation.GrandeItemList = False
		Me.cboPatStsDesignation.Indented = False
		Me.cboPatStsDesignation.Location = New System.Drawing.Point(12, 27)
		Me.cboPatStsDesignation.MaxDropDownLines = 8
		Me.cboPatStsDesignation.MaxListItems = 2147483647
		Me.cboPatStsDesignation.MultiSelect = False
		Me.cboPatStsDesignation.Name = "cboPatStsDesignation"
		Me.cboPatStsDesignation.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboPatStsDesignation.Separator = ";"
		Me.cboPatStsDesignation.Size = New System.Drawing.Size(256, 21)
		Me.cboPatStsDesignation.TabIndex = 15
		'
		'lblPatStsDesignationName
		'
		Me.lblPatStsDesignationName.AutoSize = True
		Me.lblPatStsDesignationName.BackColor = System.Drawing.SystemColors.Control
		Me.lblPatStsDesignationName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPatStsDesignationName.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblPatStsDesignationName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPatStsDesignationName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatStsDesignationName.Location = New System.Drawing.Point(12, 13)
		Me.lblPatStsDesignationName.Name = "lblPatStsDesignationName"
		Me.lblPatStsDesignationName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPatStsDesignationName.Size = New System.Drawing.Size(132, 13)
		Me.lblPatStsDesignationName.TabIndex = 14
		Me.lblPatStsDesignationName.Text = "Patient Status Designation"
		'
		'txtExpDate
		'
		Me.txtExpDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(238, Byte), Integer))
		Me.txtExpDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtExpDate.Location = New System.Drawing.Point(372, 27)
		Me.txtExpDate.Margin = New System.Windows.Forms.Padding(0)
		Me.txtExpDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtExpDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtExpDate.Name = "txtExpDate"
		Me.txtExpDate.Size = New System.Drawing.Size(84, 21)
		Me.txtExpDate.TabIndex = 19
		'
		'txtEffDate
		'
		Me.txtEffDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(238, Byte), Integer))
		Me.txtEffDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtEffDate.Location = New System.Drawing.Point(282, 27)
		Me.txtEffDate.Margin = New System.Windows.Forms.Padding(0)
		Me.txtEffDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtEffDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtEffDate.Name = "txtEffDate"
		Me.txtEffDate.Size = New System.Drawing.Size(84, 21)
		Me.txtEffDate.TabIndex = 18
		'
		'lblEffectiveDate
		'
		Me.lblEffectiveDate.AutoSize = True
		Me.lblEffectiveDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblEffectiveDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEffectiveDate.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblEffectiveDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEffectiveDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEffectiveDate.Location = New System.Drawing.Point(282, 13)
		Me.lblEffectiveDate.Name = "lblEffectiveDate"
		Me.lblEffectiveDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEffectiveDate.Size = New System.Drawing.Size(75, 13)
		Me.lblEffectiveDate.TabIndex = 17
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
		Me.lblExpirationDate.Location = New System.Drawing.Point(372, 13)
		Me.lblExpirationDate.Name = "lblExpirationDate"
		Me.lblExpirationDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExpirationDate.Size = New System.Drawing.Size(79, 13)
		Me.lblExpirationDate.TabIndex = 16
		Me.lblExpirationDate.Text = "Expiration Date"
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(381, 63)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 21
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(301, 63)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 20
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'lblPatDesignation
		'
		Me.lblPatDesignation.AutoSize = True
		Me.lblPatDesignation.BackColor = System.Drawing.SystemColors.Control
		Me.lblPatDesignation.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPatDesignation.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblPatDesignation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPatDesignation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatDesignation.Location = New System.Drawing.Point(12, 13)
		Me.lblPatDesignation.Name = "lblPatDesignation"
		Me.lblPatDesignation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPatDesignation.Size = New System.Drawing.Size(132, 13)
		Me.lblPatDesignation.TabIndex = 14
		Me.lblPatDesignation.Text = "Patient Status Designation"
		'
		'frmPatStatusDesignation
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(461, 99)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.txtExpDate)
		Me.Controls.Add(Me.txtEffDate)
		Me.Controls.Add(Me.lblEffectiveDate)
		Me.Controls.Add(Me.lblExpirationDate)
		Me.Controls.Add(Me.cboPatStsDesignation)
		Me.Controls.Add(Me.lblPatStsDesignationName)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPatStatusDesignation"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Patient Status Designation"
		CType(Me.cboPatStsDesignation, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtExpDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtEffDate, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
	Public WithEvents cboPatStsDesignation As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents lblPatStsDesignationName As System.Windows.Forms.Label
	Public WithEvents txtExpDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents txtEffDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents lblEffectiveDate As System.Windows.Forms.Label
	Public WithEvents lblExpirationDate As System.Windows.Forms.Label
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblPatDesignation As System.Windows.Forms.Label
End Class
