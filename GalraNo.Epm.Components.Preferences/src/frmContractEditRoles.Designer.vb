<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContractEditRoles
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents pnlButtons As System.Windows.Forms.Panel
	Public WithEvents imgCoach As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.pnlButtons = New System.Windows.Forms.Panel
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.imgCoach = New System.Windows.Forms.PictureBox
		Me.txtText = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.lblDescription = New System.Windows.Forms.Label
		Me.cboCombo = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.pnlButtons.SuspendLayout()
		CType(Me.imgCoach, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtText, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboCombo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.pnlButtons.Controls.Add(Me.cmdOK)
		Me.pnlButtons.Controls.Add(Me.cmdCancel)
		Me.pnlButtons.Location = New System.Drawing.Point(77, 49)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(156, 27)
		Me.pnlButtons.TabIndex = 1
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(0, 0)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 3
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(80, 0)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.imgCoach.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgCoach.Location = New System.Drawing.Point(8, 8)
		Me.imgCoach.Name = "imgCoach"
		Me.imgCoach.Size = New System.Drawing.Size(32, 32)
		Me.imgCoach.TabIndex = 2
		Me.imgCoach.TabStop = False
		Me.txtText.HidePromptOnLeave = True
		Me.txtText.Location = New System.Drawing.Point(50, 22)
		Me.txtText.Name = "txtText"
		Me.txtText.Size = New System.Drawing.Size(217, 20)
		Me.txtText.TabIndex = 3
		Me.txtText.Visible = False
		Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDescription.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescription.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblDescription.Location = New System.Drawing.Point(48, 8)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDescription.Size = New System.Drawing.Size(219, 13)
		Me.lblDescription.TabIndex = 7
		Me.lblDescription.Text = "Show this Contract Edit to"
		Me.cboCombo.AutoKeySearch = True
		Me.cboCombo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboCombo.BulkUpdate = False
		Me.cboCombo.CheckList = True
		Me.cboCombo.Indented = False
		Me.cboCombo.Location = New System.Drawing.Point(48, 22)
		Me.cboCombo.MaxDropDownLines = 8
		Me.cboCombo.MaxListItems = 2147483647
		Me.cboCombo.MultiSelect = True
		Me.cboCombo.Name = "cboCombo"
		Me.cboCombo.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboCombo.Separator = ""
		Me.cboCombo.Size = New System.Drawing.Size(219, 21)
		Me.cboCombo.TabIndex = 17
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(299, 82)
		Me.Controls.Add(Me.cboCombo)
		Me.Controls.Add(Me.pnlButtons)
		Me.Controls.Add(Me.imgCoach)
		Me.Controls.Add(Me.lblDescription)
		Me.Controls.Add(Me.txtText)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(305, 223)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmContractEditRoles"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Contract Edit Groups"
		Me.pnlButtons.ResumeLayout(False)
		CType(Me.imgCoach, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtText, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboCombo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents txtText As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents lblDescription As System.Windows.Forms.Label
	Public WithEvents cboCombo As GalraNo.Epm.Components.UI.MITAREXComboEx
#End Region 
End Class
