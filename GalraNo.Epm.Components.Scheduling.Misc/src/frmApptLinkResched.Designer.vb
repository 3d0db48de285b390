<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmApptLinkResched
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            Me.Location = New System.Drawing.Point(-9999, -9999)
            Call GalraNo.[Shared].MemClean.Statics.Clean(GetType(MITAREXSchedulingMisc), Me)
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents lstLinked As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lstChained As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents lblEvent As System.Windows.Forms.Label
    Public WithEvents lblApptTime As System.Windows.Forms.Label
    Public WithEvents lblDate As System.Windows.Forms.Label
    Public WithEvents _lblGeneric_2 As System.Windows.Forms.Label
    Public WithEvents _lblGeneric_1 As System.Windows.Forms.Label
    Public WithEvents _lblGeneric_0 As System.Windows.Forms.Label
    Public WithEvents fraAppt As System.Windows.Forms.GroupBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblGeneric As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.lstLinked = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lstChained = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.fraAppt = New System.Windows.Forms.GroupBox()
        Me.lblEvent = New System.Windows.Forms.Label()
        Me.lblApptTime = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me._lblGeneric_2 = New System.Windows.Forms.Label()
        Me._lblGeneric_1 = New System.Windows.Forms.Label()
        Me._lblGeneric_0 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblGeneric = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        CType(Me.lstLinked, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstChained, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAppt.SuspendLayout()
        CType(Me.lblGeneric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstLinked
        '
        Me.lstLinked.AutoKeySearch = False
        Me.lstLinked.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstLinked.IgnoreSearchEvents = False
        Me.lstLinked.Location = New System.Drawing.Point(8, 200)
        Me.lstLinked.Name = "lstLinked"
        Me.lstLinked.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstLinked.Size = New System.Drawing.Size(319, 90)
        Me.lstLinked.TabIndex = 10
        Me.lstLinked.TabStop = False
        '
        'lstChained
        '
        Me.lstChained.AutoKeySearch = False
        Me.lstChained.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstChained.IgnoreSearchEvents = False
        Me.lstChained.Location = New System.Drawing.Point(8, 83)
        Me.lstChained.Name = "lstChained"
        Me.lstChained.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstChained.Size = New System.Drawing.Size(319, 90)
        Me.lstChained.TabIndex = 0
        Me.lstChained.TabStop = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(251, 301)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'fraAppt
        '
        Me.fraAppt.BackColor = System.Drawing.SystemColors.Control
        Me.fraAppt.Controls.Add(Me.lblEvent)
        Me.fraAppt.Controls.Add(Me.lblApptTime)
        Me.fraAppt.Controls.Add(Me.lblDate)
        Me.fraAppt.Controls.Add(Me._lblGeneric_2)
        Me.fraAppt.Controls.Add(Me._lblGeneric_1)
        Me.fraAppt.Controls.Add(Me._lblGeneric_0)
        Me.fraAppt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAppt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAppt.Location = New System.Drawing.Point(8, 8)
        Me.fraAppt.Name = "fraAppt"
        Me.fraAppt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAppt.Size = New System.Drawing.Size(317, 54)
        Me.fraAppt.TabIndex = 1
        Me.fraAppt.TabStop = False
        Me.fraAppt.Text = "Rescheduled Appointment Description"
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
        Me.lblEvent.Size = New System.Drawing.Size(225, 13)
        Me.lblEvent.TabIndex = 7
        Me.lblEvent.Text = "Event Name"
        '
        'lblApptTime
        '
        Me.lblApptTime.BackColor = System.Drawing.Color.Transparent
        Me.lblApptTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApptTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApptTime.ForeColor = System.Drawing.Color.Black
        Me.lblApptTime.Location = New System.Drawing.Point(168, 16)
        Me.lblApptTime.Name = "lblApptTime"
        Me.lblApptTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblApptTime.Size = New System.Drawing.Size(137, 13)
        Me.lblApptTime.TabIndex = 6
        Me.lblApptTime.Text = "09:00 P"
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
        Me.lblDate.Size = New System.Drawing.Size(65, 13)
        Me.lblDate.TabIndex = 5
        Me.lblDate.Text = "Start Date"
        '
        '_lblGeneric_2
        '
        Me._lblGeneric_2.BackColor = System.Drawing.Color.Transparent
        Me._lblGeneric_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGeneric_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGeneric_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblGeneric.SetIndex(Me._lblGeneric_2, CType(2, Short))
        Me._lblGeneric_2.Location = New System.Drawing.Point(8, 32)
        Me._lblGeneric_2.Name = "_lblGeneric_2"
        Me._lblGeneric_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblGeneric_2.Size = New System.Drawing.Size(31, 13)
        Me._lblGeneric_2.TabIndex = 4
        Me._lblGeneric_2.Text = "Event:"
        Me._lblGeneric_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblGeneric_1
        '
        Me._lblGeneric_1.BackColor = System.Drawing.Color.Transparent
        Me._lblGeneric_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGeneric_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGeneric_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblGeneric.SetIndex(Me._lblGeneric_1, CType(1, Short))
        Me._lblGeneric_1.Location = New System.Drawing.Point(128, 16)
        Me._lblGeneric_1.Name = "_lblGeneric_1"
        Me._lblGeneric_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblGeneric_1.Size = New System.Drawing.Size(31, 13)
        Me._lblGeneric_1.TabIndex = 3
        Me._lblGeneric_1.Text = "Time:"
        Me._lblGeneric_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblGeneric_0
        '
        Me._lblGeneric_0.BackColor = System.Drawing.Color.Transparent
        Me._lblGeneric_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGeneric_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGeneric_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblGeneric.SetIndex(Me._lblGeneric_0, CType(0, Short))
        Me._lblGeneric_0.Location = New System.Drawing.Point(10, 16)
        Me._lblGeneric_0.Name = "_lblGeneric_0"
        Me._lblGeneric_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblGeneric_0.Size = New System.Drawing.Size(31, 13)
        Me._lblGeneric_0.TabIndex = 2
        Me._lblGeneric_0.Text = "Date:"
        Me._lblGeneric_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 184)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(167, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Other Linked Appointments"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(167, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Linked Event Chain Appointments"
        '
        'frmApptLinkResched
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(332, 334)
        Me.Controls.Add(Me.lstLinked)
        Me.Controls.Add(Me.lstChained)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.fraAppt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(73, 196)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmApptLinkResched"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Linked Appointments"
        CType(Me.lstLinked, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstChained, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAppt.ResumeLayout(False)
        CType(Me.lblGeneric, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
