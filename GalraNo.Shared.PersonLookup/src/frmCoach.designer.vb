<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCoach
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
    Public WithEvents txtInput As System.Windows.Forms.TextBox
    Public WithEvents cmdEmployer As System.Windows.Forms.Button
    Public WithEvents cmdPerson As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents imgCoach As System.Windows.Forms.PictureBox
    Public WithEvents lblLabel As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.cmdEmployer = New System.Windows.Forms.Button()
        Me.cmdPerson = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.imgCoach = New System.Windows.Forms.PictureBox()
        Me.lblLabel = New System.Windows.Forms.Label()
        CType(Me.imgCoach, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(148, 50)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'txtInput
        '
        Me.txtInput.AcceptsReturn = True
        Me.txtInput.BackColor = System.Drawing.SystemColors.Window
        Me.txtInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInput.Location = New System.Drawing.Point(8, 22)
        Me.txtInput.MaxLength = 0
        Me.txtInput.Name = "txtInput"
        Me.txtInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInput.Size = New System.Drawing.Size(173, 20)
        Me.txtInput.TabIndex = 4
        '
        'cmdEmployer
        '
        Me.cmdEmployer.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEmployer.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEmployer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEmployer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEmployer.Location = New System.Drawing.Point(66, 50)
        Me.cmdEmployer.Name = "cmdEmployer"
        Me.cmdEmployer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEmployer.Size = New System.Drawing.Size(75, 27)
        Me.cmdEmployer.TabIndex = 3
        Me.cmdEmployer.Text = "Employer"
        Me.cmdEmployer.UseVisualStyleBackColor = False
        '
        'cmdPerson
        '
        Me.cmdPerson.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPerson.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPerson.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPerson.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPerson.Location = New System.Drawing.Point(148, 50)
        Me.cmdPerson.Name = "cmdPerson"
        Me.cmdPerson.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPerson.Size = New System.Drawing.Size(75, 27)
        Me.cmdPerson.TabIndex = 2
        Me.cmdPerson.Text = "Person"
        Me.cmdPerson.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(228, 50)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'imgCoach
        '
        Me.imgCoach.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCoach.Location = New System.Drawing.Point(264, 8)
        Me.imgCoach.Name = "imgCoach"
        Me.imgCoach.Size = New System.Drawing.Size(32, 32)
        Me.imgCoach.TabIndex = 6
        Me.imgCoach.TabStop = False
        '
        'lblLabel
        '
        Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.Location = New System.Drawing.Point(5, 8)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel.Size = New System.Drawing.Size(233, 13)
        Me.lblLabel.TabIndex = 0
        '
        'frmCoach
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(314, 84)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.cmdEmployer)
        Me.Controls.Add(Me.cmdPerson)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.imgCoach)
        Me.Controls.Add(Me.lblLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCoach"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.imgCoach, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
