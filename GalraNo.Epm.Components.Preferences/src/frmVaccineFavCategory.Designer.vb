<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVaccineFavCategory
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents imgIcon As System.Windows.Forms.PictureBox
	Public WithEvents lblHelpText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.imgIcon = New System.Windows.Forms.PictureBox
		Me.lblHelpText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.lblVacFavCategory = New System.Windows.Forms.Label
		Me.txtVacCategoryName = New GalraNo.Epm.Components.UI.TextBox
		CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtVacCategoryName, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(242, 66)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 15
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(161, 66)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 14
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.imgIcon.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgIcon.Location = New System.Drawing.Point(282, 12)
		Me.imgIcon.Name = "imgIcon"
		Me.imgIcon.Size = New System.Drawing.Size(32, 32)
		Me.imgIcon.TabIndex = 16
		Me.imgIcon.TabStop = False
		Me.lblVacFavCategory.AutoSize = True
		Me.lblVacFavCategory.BackColor = System.Drawing.SystemColors.Control
		Me.lblVacFavCategory.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVacFavCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVacFavCategory.ForeColor = System.Drawing.Color.Black
		Me.lblVacFavCategory.Location = New System.Drawing.Point(12, 9)
		Me.lblVacFavCategory.Name = "lblVacFavCategory"
		Me.lblVacFavCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVacFavCategory.Size = New System.Drawing.Size(80, 13)
		Me.lblVacFavCategory.TabIndex = 17
		Me.lblVacFavCategory.Text = "Category Name"
		Me.txtVacCategoryName.AcceptsReturn = True
		Me.txtVacCategoryName.BackColor = System.Drawing.SystemColors.Window
		Me.txtVacCategoryName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtVacCategoryName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtVacCategoryName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtVacCategoryName.Location = New System.Drawing.Point(12, 27)
		Me.txtVacCategoryName.MaxLength = 25
		Me.txtVacCategoryName.Name = "txtVacCategoryName"
		Me.txtVacCategoryName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtVacCategoryName.Size = New System.Drawing.Size(244, 20)
		Me.txtVacCategoryName.TabIndex = 52
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(326, 103)
		Me.Controls.Add(Me.txtVacCategoryName)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lblVacFavCategory)
		Me.Controls.Add(Me.imgIcon)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(4, 30)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmVaccineFavCategory"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Add Vaccine Category"
		CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtVacCategoryName, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
    Public WithEvents lblVacFavCategory As System.Windows.Forms.Label
    Public WithEvents txtVacCategoryName As GalraNo.Epm.Components.UI.TextBox
#End Region
End Class
