<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmFindSpread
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
	Public WithEvents chkMatchCase As System.Windows.Forms.CheckBox
	Public WithEvents cmdFind As System.Windows.Forms.Button
	Public WithEvents lblFind As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.chkMatchCase = New System.Windows.Forms.CheckBox
        Me.cmdFind = New System.Windows.Forms.Button
        Me.lblFind = New System.Windows.Forms.Label
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(261, 40)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'chkMatchCase
        '
        Me.chkMatchCase.BackColor = System.Drawing.SystemColors.Control
        Me.chkMatchCase.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMatchCase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMatchCase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMatchCase.Location = New System.Drawing.Point(8, 54)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMatchCase.Size = New System.Drawing.Size(111, 16)
        Me.chkMatchCase.TabIndex = 3
        Me.chkMatchCase.Text = "Match case"
        Me.chkMatchCase.UseVisualStyleBackColor = False
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFind.Location = New System.Drawing.Point(261, 8)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFind.Size = New System.Drawing.Size(75, 27)
        Me.cmdFind.TabIndex = 2
        Me.cmdFind.Text = "&Find Next"
        Me.cmdFind.UseVisualStyleBackColor = False
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.BackColor = System.Drawing.Color.Transparent
        Me.lblFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFind.Location = New System.Drawing.Point(5, 9)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFind.Size = New System.Drawing.Size(56, 13)
        Me.lblFind.TabIndex = 0
        Me.lblFind.Text = "Find what:"
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(63, 8)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(190, 20)
        Me.txtFind.TabIndex = 5
        '
        'frmFindSpread
        '
        Me.AcceptButton = Me.cmdFind
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(350, 75)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.chkMatchCase)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.lblFind)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(220, 238)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFindSpread"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Find"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
End Class
