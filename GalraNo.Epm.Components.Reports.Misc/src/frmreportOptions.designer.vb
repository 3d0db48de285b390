<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportOptions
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
	Public WithEvents chkDoubleSpace As System.Windows.Forms.CheckBox
	Public WithEvents chkLineWrapping As System.Windows.Forms.CheckBox
	Public WithEvents chkReportCenter As System.Windows.Forms.CheckBox
	Public WithEvents optOrientPortrait As System.Windows.Forms.RadioButton
	Public WithEvents optOrientLandscape As System.Windows.Forms.RadioButton
	Public WithEvents fraOrientation As System.Windows.Forms.GroupBox
	Public WithEvents chkNumbersExceptZero As System.Windows.Forms.CheckBox
	Public WithEvents chkNumbersWithoutCents As System.Windows.Forms.CheckBox
	Public WithEvents fraNumbers As System.Windows.Forms.GroupBox
	Public WithEvents optNegativeWithATrailingSign As System.Windows.Forms.RadioButton
	Public WithEvents optNegativeInParentheses As System.Windows.Forms.RadioButton
	Public WithEvents optNegativeNormally As System.Windows.Forms.RadioButton
	Public WithEvents fraNegative As System.Windows.Forms.GroupBox
	Public WithEvents imgForm As System.Windows.Forms.PictureBox
	Public WithEvents chkKBMReminders As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.fraOrientation = New System.Windows.Forms.GroupBox
		Me.chkLineWrapping = New System.Windows.Forms.CheckBox
		Me.chkReportCenter = New System.Windows.Forms.CheckBox
		Me.optOrientPortrait = New System.Windows.Forms.RadioButton
		Me.optOrientLandscape = New System.Windows.Forms.RadioButton
		Me.chkDoubleSpace = New System.Windows.Forms.CheckBox
		Me.fraNumbers = New System.Windows.Forms.GroupBox
		Me.chkNumbersExceptZero = New System.Windows.Forms.CheckBox
		Me.chkNumbersWithoutCents = New System.Windows.Forms.CheckBox
		Me.fraNegative = New System.Windows.Forms.GroupBox
		Me.optNegativeWithATrailingSign = New System.Windows.Forms.RadioButton
		Me.optNegativeInParentheses = New System.Windows.Forms.RadioButton
		Me.optNegativeNormally = New System.Windows.Forms.RadioButton
		Me.imgForm = New System.Windows.Forms.PictureBox
		Me.chkKBMReminders = New System.Windows.Forms.CheckBox
		Me.fraOrientation.SuspendLayout()
		Me.fraNumbers.SuspendLayout()
		Me.fraNegative.SuspendLayout()
		CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(294, 160)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 12
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(214, 160)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 11
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'fraOrientation
		'
		Me.fraOrientation.BackColor = System.Drawing.SystemColors.Control
		Me.fraOrientation.Controls.Add(Me.chkLineWrapping)
		Me.fraOrientation.Controls.Add(Me.chkReportCenter)
		Me.fraOrientation.Controls.Add(Me.optOrientPortrait)
		Me.fraOrientation.Controls.Add(Me.optOrientLandscape)
		Me.fraOrientation.Controls.Add(Me.chkDoubleSpace)
		Me.fraOrientation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraOrientation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraOrientation.Location = New System.Drawing.Point(189, 41)
		Me.fraOrientation.Name = "fraOrientation"
		Me.fraOrientation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraOrientation.Size = New System.Drawing.Size(180, 110)
		Me.fraOrientation.TabIndex = 10
		Me.fraOrientation.TabStop = False
		Me.fraOrientation.Text = "Print Options"
		'
		'chkLineWrapping
		'
		Me.chkLineWrapping.BackColor = System.Drawing.SystemColors.Control
		Me.chkLineWrapping.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkLineWrapping.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkLineWrapping.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkLineWrapping.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkLineWrapping.Location = New System.Drawing.Point(10, 71)
		Me.chkLineWrapping.Name = "chkLineWrapping"
		Me.chkLineWrapping.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkLineWrapping.Size = New System.Drawing.Size(164, 18)
		Me.chkLineWrapping.TabIndex = 13
		Me.chkLineWrapping.Text = "Column Text Wrapping"
		Me.chkLineWrapping.UseVisualStyleBackColor = False
		'
		'chkReportCenter
		'
		Me.chkReportCenter.BackColor = System.Drawing.SystemColors.Control
		Me.chkReportCenter.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReportCenter.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkReportCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReportCenter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReportCenter.Location = New System.Drawing.Point(10, 53)
		Me.chkReportCenter.Name = "chkReportCenter"
		Me.chkReportCenter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReportCenter.Size = New System.Drawing.Size(164, 18)
		Me.chkReportCenter.TabIndex = 7
		Me.chkReportCenter.Text = "Center Report on Page"
		Me.chkReportCenter.UseVisualStyleBackColor = False
		'
		'optOrientPortrait
		'
		Me.optOrientPortrait.BackColor = System.Drawing.SystemColors.Control
		Me.optOrientPortrait.Cursor = System.Windows.Forms.Cursors.Default
		Me.optOrientPortrait.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optOrientPortrait.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optOrientPortrait.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOrientPortrait.Location = New System.Drawing.Point(10, 35)
		Me.optOrientPortrait.Name = "optOrientPortrait"
		Me.optOrientPortrait.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optOrientPortrait.Size = New System.Drawing.Size(74, 18)
		Me.optOrientPortrait.TabIndex = 6
		Me.optOrientPortrait.TabStop = True
		Me.optOrientPortrait.Text = "Portrait"
		Me.optOrientPortrait.UseVisualStyleBackColor = False
		'
		'optOrientLandscape
		'
		Me.optOrientLandscape.BackColor = System.Drawing.SystemColors.Control
		Me.optOrientLandscape.Cursor = System.Windows.Forms.Cursors.Default
		Me.optOrientLandscape.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optOrientLandscape.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optOrientLandscape.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOrientLandscape.Location = New System.Drawing.Point(10, 17)
		Me.optOrientLandscape.Name = "optOrientLandscape"
		Me.optOrientLandscape.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optOrientLandscape.Size = New System.Drawing.Size(88, 18)
		Me.optOrientLandscape.TabIndex = 5
		Me.optOrientLandscape.TabStop = True
		Me.optOrientLandscape.Text = "Landscape"
		Me.optOrientLandscape.UseVisualStyleBackColor = False
		'
		'chkDoubleSpace
		'
		Me.chkDoubleSpace.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoubleSpace.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoubleSpace.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkDoubleSpace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoubleSpace.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDoubleSpace.Location = New System.Drawing.Point(10, 89)
		Me.chkDoubleSpace.Name = "chkDoubleSpace"
		Me.chkDoubleSpace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDoubleSpace.Size = New System.Drawing.Size(164, 18)
		Me.chkDoubleSpace.TabIndex = 14
		Me.chkDoubleSpace.Text = "Double Space Detail Lines"
		Me.chkDoubleSpace.UseVisualStyleBackColor = False
		'
		'fraNumbers
		'
		Me.fraNumbers.BackColor = System.Drawing.SystemColors.Control
		Me.fraNumbers.Controls.Add(Me.chkNumbersExceptZero)
		Me.fraNumbers.Controls.Add(Me.chkNumbersWithoutCents)
		Me.fraNumbers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraNumbers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraNumbers.Location = New System.Drawing.Point(8, 88)
		Me.fraNumbers.Name = "fraNumbers"
		Me.fraNumbers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraNumbers.Size = New System.Drawing.Size(175, 63)
		Me.fraNumbers.TabIndex = 9
		Me.fraNumbers.TabStop = False
		Me.fraNumbers.Text = "Show All Numbers"
		'
		'chkNumbersExceptZero
		'
		Me.chkNumbersExceptZero.BackColor = System.Drawing.SystemColors.Control
		Me.chkNumbersExceptZero.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkNumbersExceptZero.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkNumbersExceptZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkNumbersExceptZero.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkNumbersExceptZero.Location = New System.Drawing.Point(10, 35)
		Me.chkNumbersExceptZero.Name = "chkNumbersExceptZero"
		Me.chkNumbersExceptZero.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkNumbersExceptZero.Size = New System.Drawing.Size(124, 18)
		Me.chkNumbersExceptZero.TabIndex = 4
		Me.chkNumbersExceptZero.Text = "Except Zero Amounts"
		Me.chkNumbersExceptZero.UseVisualStyleBackColor = False
		'
		'chkNumbersWithoutCents
		'
		Me.chkNumbersWithoutCents.BackColor = System.Drawing.SystemColors.Control
		Me.chkNumbersWithoutCents.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkNumbersWithoutCents.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkNumbersWithoutCents.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkNumbersWithoutCents.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkNumbersWithoutCents.Location = New System.Drawing.Point(10, 17)
		Me.chkNumbersWithoutCents.Name = "chkNumbersWithoutCents"
		Me.chkNumbersWithoutCents.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkNumbersWithoutCents.Size = New System.Drawing.Size(124, 18)
		Me.chkNumbersWithoutCents.TabIndex = 3
		Me.chkNumbersWithoutCents.Text = "Without Cents"
		Me.chkNumbersWithoutCents.UseVisualStyleBackColor = False
		'
		'fraNegative
		'
		Me.fraNegative.BackColor = System.Drawing.SystemColors.Control
		Me.fraNegative.Controls.Add(Me.optNegativeWithATrailingSign)
		Me.fraNegative.Controls.Add(Me.optNegativeInParentheses)
		Me.fraNegative.Controls.Add(Me.optNegativeNormally)
		Me.fraNegative.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraNegative.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraNegative.Location = New System.Drawing.Point(8, 8)
		Me.fraNegative.Name = "fraNegative"
		Me.fraNegative.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraNegative.Size = New System.Drawing.Size(175, 75)
		Me.fraNegative.TabIndex = 8
		Me.fraNegative.TabStop = False
		Me.fraNegative.Text = "Show Negative Numbers"
		'
		'optNegativeWithATrailingSign
		'
		Me.optNegativeWithATrailingSign.BackColor = System.Drawing.SystemColors.Control
		Me.optNegativeWithATrailingSign.Cursor = System.Windows.Forms.Cursors.Default
		Me.optNegativeWithATrailingSign.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optNegativeWithATrailingSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optNegativeWithATrailingSign.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optNegativeWithATrailingSign.Location = New System.Drawing.Point(10, 53)
		Me.optNegativeWithATrailingSign.Name = "optNegativeWithATrailingSign"
		Me.optNegativeWithATrailingSign.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optNegativeWithATrailingSign.Size = New System.Drawing.Size(159, 18)
		Me.optNegativeWithATrailingSign.TabIndex = 2
		Me.optNegativeWithATrailingSign.TabStop = True
		Me.optNegativeWithATrailingSign.Text = "With a Trailing Sign 250.00-"
		Me.optNegativeWithATrailingSign.UseVisualStyleBackColor = False
		'
		'optNegativeInParentheses
		'
		Me.optNegativeInParentheses.BackColor = System.Drawing.SystemColors.Control
		Me.optNegativeInParentheses.Cursor = System.Windows.Forms.Cursors.Default
		Me.optNegativeInParentheses.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optNegativeInParentheses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optNegativeInParentheses.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optNegativeInParentheses.Location = New System.Drawing.Point(10, 35)
		Me.optNegativeInParentheses.Name = "optNegativeInParentheses"
		Me.optNegativeInParentheses.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optNegativeInParentheses.Size = New System.Drawing.Size(159, 18)
		Me.optNegativeInParentheses.TabIndex = 1
		Me.optNegativeInParentheses.TabStop = True
		Me.optNegativeInParentheses.Text = "In Parentheses (250.00)"
		Me.optNegativeInParentheses.UseVisualStyleBackColor = False
		'
		'optNegativeNormally
		'
		Me.optNegativeNormally.BackColor = System.Drawing.SystemColors.Control
		Me.optNegativeNormally.Cursor = System.Windows.Forms.Cursors.Default
		Me.optNegativeNormally.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optNegativeNormally.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optNegativeNormally.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optNegativeNormally.Location = New System.Drawing.Point(10, 17)
		Me.optNegativeNormally.Name = "optNegativeNormally"
		Me.optNegativeNormally.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optNegativeNormally.Size = New System.Drawing.Size(98, 18)
		Me.optNegativeNormally.TabIndex = 0
		Me.optNegativeNormally.TabStop = True
		Me.optNegativeNormally.Text = "Normally 250.00"
		Me.optNegativeNormally.UseVisualStyleBackColor = False
		'
		'imgForm
		'
		Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgForm.Location = New System.Drawing.Point(314, 8)
		Me.imgForm.Name = "imgForm"
		Me.imgForm.Size = New System.Drawing.Size(52, 32)
		Me.imgForm.TabIndex = 13
		Me.imgForm.TabStop = False
		'
		'chkKBMReminders
		'
		Me.chkKBMReminders.BackColor = System.Drawing.SystemColors.Control
		Me.chkKBMReminders.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkKBMReminders.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkKBMReminders.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkKBMReminders.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkKBMReminders.Location = New System.Drawing.Point(18, 160)
		Me.chkKBMReminders.Name = "chkKBMReminders"
		Me.chkKBMReminders.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkKBMReminders.Size = New System.Drawing.Size(165, 27)
		Me.chkKBMReminders.TabIndex = 14
		Me.chkKBMReminders.Text = "Update KBM Reminders on Export"
		Me.chkKBMReminders.UseVisualStyleBackColor = False
		'
		'frmReportOptions
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(380, 197)
		Me.Controls.Add(Me.chkKBMReminders)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.fraOrientation)
		Me.Controls.Add(Me.fraNumbers)
		Me.Controls.Add(Me.fraNegative)
		Me.Controls.Add(Me.imgForm)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(571, 93)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmReportOptions"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Report Options"
		Me.fraOrientation.ResumeLayout(False)
		Me.fraNumbers.ResumeLayout(False)
		Me.fraNegative.ResumeLayout(False)
		CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
