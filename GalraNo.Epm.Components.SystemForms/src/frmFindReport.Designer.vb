<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmFindReport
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
    Public WithEvents lblFindWhat As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.chkMatchCase = New System.Windows.Forms.CheckBox
        Me.cmdFind = New System.Windows.Forms.Button
        Me.lblFindWhat = New System.Windows.Forms.Label
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.cmdPrevious = New System.Windows.Forms.Button
        Me.lblItemFound = New System.Windows.Forms.Label
        Me.lblSearchCount = New System.Windows.Forms.Label
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdStop = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(231, 35)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'chkMatchCase
        '
        Me.chkMatchCase.BackColor = System.Drawing.SystemColors.Control
        Me.chkMatchCase.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMatchCase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMatchCase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMatchCase.Location = New System.Drawing.Point(69, 72)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMatchCase.Size = New System.Drawing.Size(85, 16)
        Me.chkMatchCase.TabIndex = 1
        Me.chkMatchCase.Text = "Match case"
        Me.chkMatchCase.UseVisualStyleBackColor = False
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFind.Enabled = False
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFind.Location = New System.Drawing.Point(315, 5)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFind.Size = New System.Drawing.Size(75, 27)
        Me.cmdFind.TabIndex = 2
        Me.cmdFind.Text = "&Find"
        Me.cmdFind.UseVisualStyleBackColor = False
        '
        'lblFindWhat
        '
        Me.lblFindWhat.AutoSize = True
        Me.lblFindWhat.BackColor = System.Drawing.Color.Transparent
        Me.lblFindWhat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFindWhat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFindWhat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFindWhat.Location = New System.Drawing.Point(8, 12)
        Me.lblFindWhat.Name = "lblFindWhat"
        Me.lblFindWhat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFindWhat.Size = New System.Drawing.Size(56, 13)
        Me.lblFindWhat.TabIndex = 0
        Me.lblFindWhat.Text = "Find what:"
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(68, 8)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(237, 20)
        Me.txtFind.TabIndex = 0
        '
        'cmdPrevious
        '
        Me.cmdPrevious.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrevious.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevious.Enabled = False
        Me.cmdPrevious.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrevious.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrevious.Location = New System.Drawing.Point(150, 35)
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevious.Size = New System.Drawing.Size(75, 27)
        Me.cmdPrevious.TabIndex = 6
        Me.cmdPrevious.Text = "&Previous"
        Me.cmdPrevious.UseVisualStyleBackColor = False
        '
        'lblItemFound
        '
        Me.lblItemFound.AutoSize = True
        Me.lblItemFound.Location = New System.Drawing.Point(192, 72)
        Me.lblItemFound.Name = "lblItemFound"
        Me.lblItemFound.Size = New System.Drawing.Size(125, 13)
        Me.lblItemFound.TabIndex = 7
        Me.lblItemFound.Text = "Number of item(s) found :"
        '
        'lblSearchCount
        '
        Me.lblSearchCount.AutoSize = True
        Me.lblSearchCount.Location = New System.Drawing.Point(319, 73)
        Me.lblSearchCount.Name = "lblSearchCount"
        Me.lblSearchCount.Size = New System.Drawing.Size(13, 13)
        Me.lblSearchCount.TabIndex = 8
        Me.lblSearchCount.Text = "0"
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.Enabled = False
        Me.cmdNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(68, 35)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(75, 27)
        Me.cmdNext.TabIndex = 5
        Me.cmdNext.Text = "&Next"
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStop.Enabled = False
        Me.cmdStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStop.Location = New System.Drawing.Point(315, 35)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStop.Size = New System.Drawing.Size(75, 27)
        Me.cmdStop.TabIndex = 4
        Me.cmdStop.Text = "&Stop"
        Me.cmdStop.UseVisualStyleBackColor = False
        '
        'frmFindReport
        '
        Me.AcceptButton = Me.cmdFind
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(397, 96)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.lblSearchCount)
        Me.Controls.Add(Me.lblItemFound)
        Me.Controls.Add(Me.cmdPrevious)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.chkMatchCase)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.lblFindWhat)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(220, 238)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFindReport"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Find"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Public WithEvents cmdPrevious As System.Windows.Forms.Button
    Friend WithEvents lblItemFound As System.Windows.Forms.Label
    Friend WithEvents lblSearchCount As System.Windows.Forms.Label
    Public WithEvents cmdNext As System.Windows.Forms.Button
    Public WithEvents cmdStop As System.Windows.Forms.Button
#End Region
End Class
