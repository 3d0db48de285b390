Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Shared.MemClean

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmApptConfirm
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose([Disposing] As Boolean)
        Try
            Me.Location = New Point(-9999, -9999)
            Statics.Clean(GetType(MITAREXSchedulingMisc), Me)
            If [Disposing] Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose([Disposing])
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents lstGrouped As MITAREXListBox
    Public WithEvents chkConfirmLinked As System.Windows.Forms.CheckBox
    Public WithEvents fraDelete As System.Windows.Forms.GroupBox
    Public WithEvents lblDateLabel As System.Windows.Forms.Label
    Public WithEvents lbleTimeLabel As System.Windows.Forms.Label
    Public WithEvents lblEventLabel As System.Windows.Forms.Label
    Public WithEvents lblDate As System.Windows.Forms.Label
    Public WithEvents lblApptTime As System.Windows.Forms.Label
    Public WithEvents lblEvent As System.Windows.Forms.Label
    Public WithEvents fraAppt As System.Windows.Forms.GroupBox
    Public WithEvents lblInvisible0 As System.Windows.Forms.Label
    Public WithEvents lblInvisible1 As System.Windows.Forms.Label
    Public WithEvents lblInvisible2 As System.Windows.Forms.Label
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents lblLinkedAppointments As System.Windows.Forms.Label
    Public WithEvents lstNotGrouped As MITAREXListBox
    Public WithEvents lblUnLinkedAppointments As System.Windows.Forms.Label
    Public WithEvents chkConfirmUnlinked As System.Windows.Forms.CheckBox
    Public WithEvents imgForm As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstGrouped = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.fraDelete = New System.Windows.Forms.GroupBox()
        Me.chkConfirmUnlinked = New System.Windows.Forms.CheckBox()
        Me.chkConfirmLinked = New System.Windows.Forms.CheckBox()
        Me.fraAppt = New System.Windows.Forms.GroupBox()
        Me.lblDateLabel = New System.Windows.Forms.Label()
        Me.lbleTimeLabel = New System.Windows.Forms.Label()
        Me.lblEventLabel = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblApptTime = New System.Windows.Forms.Label()
        Me.lblEvent = New System.Windows.Forms.Label()
        Me.lblInvisible0 = New System.Windows.Forms.Label()
        Me.lblInvisible1 = New System.Windows.Forms.Label()
        Me.lblInvisible2 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblLinkedAppointments = New System.Windows.Forms.Label()
        Me.lstNotGrouped = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lblUnLinkedAppointments = New System.Windows.Forms.Label()
        Me.imgForm = New System.Windows.Forms.PictureBox()
        CType(Me.lstGrouped, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDelete.SuspendLayout()
        Me.fraAppt.SuspendLayout()
        CType(Me.lstNotGrouped, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstGrouped
        '
        Me.lstGrouped.AutoKeySearch = False
        Me.lstGrouped.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstGrouped.CellEditLimit = 0
        Me.lstGrouped.HotTracking = False
        Me.lstGrouped.IgnoreSearchEvents = False
        Me.lstGrouped.IsSizing = False
        Me.lstGrouped.Location = New System.Drawing.Point(8, 91)
        Me.lstGrouped.Name = "lstGrouped"
        Me.lstGrouped.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
        Me.lstGrouped.ScrollTips = False
        Me.lstGrouped.Size = New System.Drawing.Size(521, 99)
        Me.lstGrouped.TabIndex = 15
        Me.lstGrouped.TabStop = False
        Me.lstGrouped.UseManualScrolls = False
        '
        'fraDelete
        '
        Me.fraDelete.BackColor = System.Drawing.SystemColors.Control
        Me.fraDelete.Controls.Add(Me.chkConfirmUnlinked)
        Me.fraDelete.Controls.Add(Me.chkConfirmLinked)
        Me.fraDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDelete.Location = New System.Drawing.Point(8, 321)
        Me.fraDelete.Name = "fraDelete"
        Me.fraDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDelete.Size = New System.Drawing.Size(521, 60)
        Me.fraDelete.TabIndex = 7
        Me.fraDelete.TabStop = False
        Me.fraDelete.Text = "Confirm Options"
        '
        'chkConfirmUnlinked
        '
        Me.chkConfirmUnlinked.BackColor = System.Drawing.SystemColors.Control
        Me.chkConfirmUnlinked.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConfirmUnlinked.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkConfirmUnlinked.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConfirmUnlinked.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConfirmUnlinked.Location = New System.Drawing.Point(8, 34)
        Me.chkConfirmUnlinked.Name = "chkConfirmUnlinked"
        Me.chkConfirmUnlinked.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConfirmUnlinked.Size = New System.Drawing.Size(195, 17)
        Me.chkConfirmUnlinked.TabIndex = 15
        Me.chkConfirmUnlinked.Text = "Confirm All Unlinked Appointments"
        Me.chkConfirmUnlinked.UseVisualStyleBackColor = False
        '
        'chkConfirmLinked
        '
        Me.chkConfirmLinked.BackColor = System.Drawing.SystemColors.Control
        Me.chkConfirmLinked.Checked = True
        Me.chkConfirmLinked.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConfirmLinked.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConfirmLinked.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkConfirmLinked.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConfirmLinked.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConfirmLinked.Location = New System.Drawing.Point(8, 16)
        Me.chkConfirmLinked.Name = "chkConfirmLinked"
        Me.chkConfirmLinked.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConfirmLinked.Size = New System.Drawing.Size(195, 17)
        Me.chkConfirmLinked.TabIndex = 14
        Me.chkConfirmLinked.Text = "Confirm All Linked Appointments"
        Me.chkConfirmLinked.UseVisualStyleBackColor = False
        '
        'fraAppt
        '
        Me.fraAppt.BackColor = System.Drawing.SystemColors.Control
        Me.fraAppt.Controls.Add(Me.lblDateLabel)
        Me.fraAppt.Controls.Add(Me.lbleTimeLabel)
        Me.fraAppt.Controls.Add(Me.lblEventLabel)
        Me.fraAppt.Controls.Add(Me.lblDate)
        Me.fraAppt.Controls.Add(Me.lblApptTime)
        Me.fraAppt.Controls.Add(Me.lblEvent)
        Me.fraAppt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAppt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAppt.Location = New System.Drawing.Point(8, 8)
        Me.fraAppt.Name = "fraAppt"
        Me.fraAppt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAppt.Size = New System.Drawing.Size(474, 54)
        Me.fraAppt.TabIndex = 0
        Me.fraAppt.TabStop = False
        Me.fraAppt.Text = "Appointment Description"
        '
        'lblDateLabel
        '
        Me.lblDateLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblDateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDateLabel.Location = New System.Drawing.Point(7, 16)
        Me.lblDateLabel.Name = "lblDateLabel"
        Me.lblDateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateLabel.Size = New System.Drawing.Size(38, 13)
        Me.lblDateLabel.TabIndex = 6
        Me.lblDateLabel.Text = "Date:"
        Me.lblDateLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbleTimeLabel
        '
        Me.lbleTimeLabel.BackColor = System.Drawing.Color.Transparent
        Me.lbleTimeLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbleTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbleTimeLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbleTimeLabel.Location = New System.Drawing.Point(160, 16)
        Me.lbleTimeLabel.Name = "lbleTimeLabel"
        Me.lbleTimeLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbleTimeLabel.Size = New System.Drawing.Size(34, 13)
        Me.lbleTimeLabel.TabIndex = 5
        Me.lbleTimeLabel.Text = "Time:"
        Me.lbleTimeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEventLabel
        '
        Me.lblEventLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblEventLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEventLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEventLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEventLabel.Location = New System.Drawing.Point(8, 32)
        Me.lblEventLabel.Name = "lblEventLabel"
        Me.lblEventLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEventLabel.Size = New System.Drawing.Size(37, 13)
        Me.lblEventLabel.TabIndex = 4
        Me.lblEventLabel.Text = "Event:"
        Me.lblEventLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDate
        '
        Me.lblDate.BackColor = System.Drawing.Color.Transparent
        Me.lblDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.ForeColor = System.Drawing.Color.Black
        Me.lblDate.Location = New System.Drawing.Point(48, 16)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDate.Size = New System.Drawing.Size(105, 13)
        Me.lblDate.TabIndex = 3
        Me.lblDate.Text = "Start Date"
        '
        'lblApptTime
        '
        Me.lblApptTime.BackColor = System.Drawing.Color.Transparent
        Me.lblApptTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApptTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApptTime.ForeColor = System.Drawing.Color.Black
        Me.lblApptTime.Location = New System.Drawing.Point(200, 16)
        Me.lblApptTime.Name = "lblApptTime"
        Me.lblApptTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblApptTime.Size = New System.Drawing.Size(105, 13)
        Me.lblApptTime.TabIndex = 2
        Me.lblApptTime.Text = "09:00 P"
        '
        'lblEvent
        '
        Me.lblEvent.BackColor = System.Drawing.Color.Transparent
        Me.lblEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvent.ForeColor = System.Drawing.Color.Black
        Me.lblEvent.Location = New System.Drawing.Point(48, 32)
        Me.lblEvent.Name = "lblEvent"
        Me.lblEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEvent.Size = New System.Drawing.Size(105, 13)
        Me.lblEvent.TabIndex = 1
        Me.lblEvent.Text = "Event Name"
        '
        'lblInvisible0
        '
        Me.lblInvisible0.Location = New System.Drawing.Point(166, 22)
        Me.lblInvisible0.Name = "lblInvisible0"
        Me.lblInvisible0.Size = New System.Drawing.Size(147, 56)
        Me.lblInvisible0.TabIndex = 8
        '
        'lblInvisible1
        '
        Me.lblInvisible1.Location = New System.Drawing.Point(0, 0)
        Me.lblInvisible1.Name = "lblInvisible1"
        Me.lblInvisible1.Size = New System.Drawing.Size(150, 68)
        Me.lblInvisible1.TabIndex = 9
        '
        'lblInvisible2
        '
        Me.lblInvisible2.Location = New System.Drawing.Point(0, 0)
        Me.lblInvisible2.Name = "lblInvisible2"
        Me.lblInvisible2.Size = New System.Drawing.Size(150, 68)
        Me.lblInvisible2.TabIndex = 10
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(372, 390)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(453, 390)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lblLinkedAppointments
        '
        Me.lblLinkedAppointments.BackColor = System.Drawing.SystemColors.Control
        Me.lblLinkedAppointments.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLinkedAppointments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblLinkedAppointments.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkedAppointments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLinkedAppointments.Location = New System.Drawing.Point(8, 76)
        Me.lblLinkedAppointments.Name = "lblLinkedAppointments"
        Me.lblLinkedAppointments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLinkedAppointments.Size = New System.Drawing.Size(121, 13)
        Me.lblLinkedAppointments.TabIndex = 13
        Me.lblLinkedAppointments.Text = "Linked Appointments"
        '
        'lstNotGrouped
        '
        Me.lstNotGrouped.AutoKeySearch = False
        Me.lstNotGrouped.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstNotGrouped.CellEditLimit = 0
        Me.lstNotGrouped.HotTracking = False
        Me.lstNotGrouped.IgnoreSearchEvents = False
        Me.lstNotGrouped.IsSizing = False
        Me.lstNotGrouped.Location = New System.Drawing.Point(8, 214)
        Me.lstNotGrouped.Name = "lstNotGrouped"
        Me.lstNotGrouped.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
        Me.lstNotGrouped.ScrollTips = False
        Me.lstNotGrouped.Size = New System.Drawing.Size(521, 99)
        Me.lstNotGrouped.TabIndex = 17
        Me.lstNotGrouped.TabStop = False
        Me.lstNotGrouped.UseManualScrolls = False
        '
        'lblUnLinkedAppointments
        '
        Me.lblUnLinkedAppointments.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnLinkedAppointments.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUnLinkedAppointments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblUnLinkedAppointments.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnLinkedAppointments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnLinkedAppointments.Location = New System.Drawing.Point(8, 199)
        Me.lblUnLinkedAppointments.Name = "lblUnLinkedAppointments"
        Me.lblUnLinkedAppointments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUnLinkedAppointments.Size = New System.Drawing.Size(318, 13)
        Me.lblUnLinkedAppointments.TabIndex = 16
        Me.lblUnLinkedAppointments.Text = "Unlinked Appointments"
        '
        'imgForm
        '
        Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgForm.Location = New System.Drawing.Point(498, 8)
        Me.imgForm.Name = "imgForm"
        Me.imgForm.Size = New System.Drawing.Size(32, 32)
        Me.imgForm.TabIndex = 19
        Me.imgForm.TabStop = False
        '
        'frmApptConfirm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(536, 423)
        Me.Controls.Add(Me.imgForm)
        Me.Controls.Add(Me.lstNotGrouped)
        Me.Controls.Add(Me.lblUnLinkedAppointments)
        Me.Controls.Add(Me.lstGrouped)
        Me.Controls.Add(Me.fraDelete)
        Me.Controls.Add(Me.fraAppt)
        Me.Controls.Add(Me.lblInvisible0)
        Me.Controls.Add(Me.lblInvisible1)
        Me.Controls.Add(Me.lblInvisible2)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblLinkedAppointments)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(171, 237)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmApptConfirm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Confirm Appointment"
        CType(Me.lstGrouped, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDelete.ResumeLayout(False)
        Me.fraAppt.ResumeLayout(False)
        CType(Me.lstNotGrouped, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
