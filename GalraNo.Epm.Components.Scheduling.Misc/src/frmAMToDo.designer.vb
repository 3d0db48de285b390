Imports GalraNo.Epm.Components.images
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAMToDo
#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
            Try
                Me.Location = New System.Drawing.Point(-9999, -9999)
                GalraNo.Shared.MemClean.Statics.Clean(GetType(Epm.Components.Scheduling.Misc.MITAREXSchedulingMisc), Me)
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
	Public WithEvents chkCompleted As System.Windows.Forms.CheckBox
	Public WithEvents _optPriority_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optPriority_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optPriority_0 As System.Windows.Forms.RadioButton
	Public WithEvents fraPriority As System.Windows.Forms.GroupBox
	Public WithEvents txtDetails As System.Windows.Forms.TextBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtSubject As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents lblDate As System.Windows.Forms.Label
	Public WithEvents lblDetails As System.Windows.Forms.Label
	Public WithEvents lblSubject As System.Windows.Forms.Label
	Public WithEvents optPriority As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.chkCompleted = New System.Windows.Forms.CheckBox()
        Me.fraPriority = New System.Windows.Forms.GroupBox()
        Me._optPriority_2 = New System.Windows.Forms.RadioButton()
        Me._optPriority_1 = New System.Windows.Forms.RadioButton()
        Me._optPriority_0 = New System.Windows.Forms.RadioButton()
        Me.txtDetails = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtSubject = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.optPriority = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.fraPriority.SuspendLayout()
        CType(Me.txtSubject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkCompleted
        '
        Me.chkCompleted.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkCompleted.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompleted.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompleted.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCompleted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompleted.Location = New System.Drawing.Point(200, 133)
        Me.chkCompleted.Name = "chkCompleted"
        Me.chkCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompleted.Size = New System.Drawing.Size(92, 20)
        Me.chkCompleted.TabIndex = 5
        Me.chkCompleted.Text = "Completed"
        Me.chkCompleted.UseVisualStyleBackColor = False
        '
        'fraPriority
        '
        Me.fraPriority.BackColor = System.Drawing.SystemColors.Control
        Me.fraPriority.Controls.Add(Me._optPriority_2)
        Me.fraPriority.Controls.Add(Me._optPriority_1)
        Me.fraPriority.Controls.Add(Me._optPriority_0)
        Me.fraPriority.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPriority.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPriority.Location = New System.Drawing.Point(200, 48)
        Me.fraPriority.Name = "fraPriority"
        Me.fraPriority.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPriority.Size = New System.Drawing.Size(96, 79)
        Me.fraPriority.TabIndex = 8
        Me.fraPriority.TabStop = False
        Me.fraPriority.Text = "Priority"
        '
        '_optPriority_2
        '
        Me._optPriority_2.BackColor = System.Drawing.SystemColors.Control
        Me._optPriority_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPriority_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optPriority_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPriority_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPriority.SetIndex(Me._optPriority_2, CType(2, Short))
        Me._optPriority_2.Location = New System.Drawing.Point(10, 53)
        Me._optPriority_2.Name = "_optPriority_2"
        Me._optPriority_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPriority_2.Size = New System.Drawing.Size(67, 20)
        Me._optPriority_2.TabIndex = 4
        Me._optPriority_2.TabStop = True
        Me._optPriority_2.Text = "High"
        Me._optPriority_2.UseVisualStyleBackColor = False
        '
        '_optPriority_1
        '
        Me._optPriority_1.BackColor = System.Drawing.SystemColors.Control
        Me._optPriority_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPriority_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optPriority_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPriority_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPriority.SetIndex(Me._optPriority_1, CType(1, Short))
        Me._optPriority_1.Location = New System.Drawing.Point(10, 35)
        Me._optPriority_1.Name = "_optPriority_1"
        Me._optPriority_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPriority_1.Size = New System.Drawing.Size(67, 20)
        Me._optPriority_1.TabIndex = 3
        Me._optPriority_1.TabStop = True
        Me._optPriority_1.Text = "Medium"
        Me._optPriority_1.UseVisualStyleBackColor = False
        '
        '_optPriority_0
        '
        Me._optPriority_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPriority_0.Checked = True
        Me._optPriority_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPriority_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optPriority_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPriority_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPriority.SetIndex(Me._optPriority_0, CType(0, Short))
        Me._optPriority_0.Location = New System.Drawing.Point(10, 17)
        Me._optPriority_0.Name = "_optPriority_0"
        Me._optPriority_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPriority_0.Size = New System.Drawing.Size(67, 19)
        Me._optPriority_0.TabIndex = 2
        Me._optPriority_0.TabStop = True
        Me._optPriority_0.Text = "Low"
        Me._optPriority_0.UseVisualStyleBackColor = False
        '
        'txtDetails
        '
        Me.txtDetails.AcceptsReturn = True
        Me.txtDetails.BackColor = System.Drawing.SystemColors.Window
        Me.txtDetails.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDetails.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDetails.Location = New System.Drawing.Point(8, 62)
        Me.txtDetails.MaxLength = 200
        Me.txtDetails.Multiline = True
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDetails.Size = New System.Drawing.Size(186, 155)
        Me.txtDetails.TabIndex = 1
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(141, 226)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(220, 226)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtSubject
        '
        Me.txtSubject.HidePromptOnLeave = True
        Me.txtSubject.Location = New System.Drawing.Point(8, 22)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(186, 20)
        Me.txtSubject.TabIndex = 0
        '
        'txtDate
        '
        Me.txtDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDate.Location = New System.Drawing.Point(200, 22)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(96, 21)
        Me.txtDate.TabIndex = 12
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.ForeColor = System.Drawing.Color.Black
        Me.lblDate.Location = New System.Drawing.Point(200, 8)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDate.Size = New System.Drawing.Size(53, 13)
        Me.lblDate.TabIndex = 9
        Me.lblDate.Text = "Due Date"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.BackColor = System.Drawing.SystemColors.Control
        Me.lblDetails.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDetails.Location = New System.Drawing.Point(8, 48)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDetails.Size = New System.Drawing.Size(35, 13)
        Me.lblDetails.TabIndex = 7
        Me.lblDetails.Text = "Notes"
        '
        'lblSubject
        '
        Me.lblSubject.AutoSize = True
        Me.lblSubject.BackColor = System.Drawing.SystemColors.Control
        Me.lblSubject.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSubject.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubject.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSubject.Location = New System.Drawing.Point(8, 8)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSubject.Size = New System.Drawing.Size(43, 13)
        Me.lblSubject.TabIndex = 6
        Me.lblSubject.Text = "Subject"
        '
        'frmAMToDo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(303, 260)
        Me.Controls.Add(Me.chkCompleted)
        Me.Controls.Add(Me.fraPriority)
        Me.Controls.Add(Me.txtDetails)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtSubject)
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblDetails)
        Me.Controls.Add(Me.lblSubject)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(257, 118)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAMToDo"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "To Do Item"
        Me.fraPriority.ResumeLayout(False)
        CType(Me.txtSubject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optPriority, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
