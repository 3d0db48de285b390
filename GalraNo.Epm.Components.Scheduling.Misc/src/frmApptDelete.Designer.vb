<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmApptDelete
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            Me.Location = New Point(-9999, -9999)
            GalraNo.Shared.MemClean.Statics.Clean(GetType(MITAREXSchedulingMisc), Me)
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lstGrouped As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents lstResource As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents lstChains As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents lstRecurring As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents _chkDelete_3 As System.Windows.Forms.CheckBox
	Public WithEvents _chkDelete_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkDelete_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkDelete_0 As System.Windows.Forms.CheckBox
	Public WithEvents fraDelete As System.Windows.Forms.GroupBox
	Public WithEvents _lblGeneric_0 As System.Windows.Forms.Label
	Public WithEvents _lblGeneric_1 As System.Windows.Forms.Label
	Public WithEvents _lblGeneric_2 As System.Windows.Forms.Label
	Public WithEvents lblDate As System.Windows.Forms.Label
	Public WithEvents lblApptTime As System.Windows.Forms.Label
	Public WithEvents lblEvent As System.Windows.Forms.Label
	Public WithEvents fraAppt As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lblGroup As System.Windows.Forms.Label
	Public WithEvents _lblGeneric_5 As System.Windows.Forms.Label
	Public WithEvents _lblGeneric_4 As System.Windows.Forms.Label
	Public WithEvents _lblGeneric_3 As System.Windows.Forms.Label
	Public WithEvents chkDelete As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents lblGeneric As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmApptDelete))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstGrouped = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.lstResource = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.lstChains = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.lstRecurring = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.fraDelete = New System.Windows.Forms.GroupBox
        Me._chkDelete_3 = New System.Windows.Forms.CheckBox
        Me._chkDelete_2 = New System.Windows.Forms.CheckBox
        Me._chkDelete_1 = New System.Windows.Forms.CheckBox
        Me._chkDelete_0 = New System.Windows.Forms.CheckBox
        Me.fraAppt = New System.Windows.Forms.GroupBox
        Me._lblGeneric_0 = New System.Windows.Forms.Label
        Me._lblGeneric_1 = New System.Windows.Forms.Label
        Me._lblGeneric_2 = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblApptTime = New System.Windows.Forms.Label
        Me.lblEvent = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblGroup = New System.Windows.Forms.Label
        Me._lblGeneric_5 = New System.Windows.Forms.Label
        Me._lblGeneric_4 = New System.Windows.Forms.Label
        Me._lblGeneric_3 = New System.Windows.Forms.Label
        Me.chkDelete = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        Me.lblGeneric = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        CType(Me.lstGrouped, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstChains, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstRecurring, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDelete.SuspendLayout()
        Me.fraAppt.SuspendLayout()
        CType(Me.chkDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblGeneric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstGrouped
        '
        Me.lstGrouped.AutoKeySearch = False
        Me.lstGrouped.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstGrouped.IgnoreSearchEvents = False
        Me.lstGrouped.Location = New System.Drawing.Point(8, 187)
        Me.lstGrouped.Name = "lstGrouped"
        Me.lstGrouped.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstGrouped.Size = New System.Drawing.Size(319, 56)
        Me.lstGrouped.TabIndex = 18
        Me.lstGrouped.TabStop = False
        '
        'lstResource
        '
        Me.lstResource.AutoKeySearch = False
        Me.lstResource.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstResource.IgnoreSearchEvents = False
        Me.lstResource.Location = New System.Drawing.Point(167, 22)
        Me.lstResource.Name = "lstResource"
        Me.lstResource.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstResource.Size = New System.Drawing.Size(159, 56)
        Me.lstResource.TabIndex = 19
        Me.lstResource.TabStop = False
        '
        'lstChains
        '
        Me.lstChains.AutoKeySearch = False
        Me.lstChains.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstChains.IgnoreSearchEvents = False
        Me.lstChains.Location = New System.Drawing.Point(167, 103)
        Me.lstChains.Name = "lstChains"
        Me.lstChains.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstChains.Size = New System.Drawing.Size(159, 56)
        Me.lstChains.TabIndex = 20
        Me.lstChains.TabStop = False
        '
        'lstRecurring
        '
        Me.lstRecurring.AutoKeySearch = False
        Me.lstRecurring.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstRecurring.IgnoreSearchEvents = False
        Me.lstRecurring.Location = New System.Drawing.Point(8, 103)
        Me.lstRecurring.Name = "lstRecurring"
        Me.lstRecurring.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstRecurring.Size = New System.Drawing.Size(153, 56)
        Me.lstRecurring.TabIndex = 21
        Me.lstRecurring.TabStop = False
        '
        'fraDelete
        '
        Me.fraDelete.BackColor = System.Drawing.SystemColors.Control
        Me.fraDelete.Controls.Add(Me._chkDelete_3)
        Me.fraDelete.Controls.Add(Me._chkDelete_2)
        Me.fraDelete.Controls.Add(Me._chkDelete_1)
        Me.fraDelete.Controls.Add(Me._chkDelete_0)
        Me.fraDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDelete.Location = New System.Drawing.Point(8, 247)
        Me.fraDelete.Name = "fraDelete"
        Me.fraDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDelete.Size = New System.Drawing.Size(319, 90)
        Me.fraDelete.TabIndex = 13
        Me.fraDelete.TabStop = False
        Me.fraDelete.Text = "Delete Options"
        '
        '_chkDelete_3
        '
        Me._chkDelete_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkDelete_3.Checked = True
        Me._chkDelete_3.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkDelete_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDelete_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkDelete_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDelete_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDelete.SetIndex(Me._chkDelete_3, CType(3, Short))
        Me._chkDelete_3.Location = New System.Drawing.Point(8, 64)
        Me._chkDelete_3.Name = "_chkDelete_3"
        Me._chkDelete_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDelete_3.Size = New System.Drawing.Size(185, 17)
        Me._chkDelete_3.TabIndex = 17
        Me._chkDelete_3.Text = "Delete All Linked Appointments"
        Me._chkDelete_3.UseVisualStyleBackColor = False
        '
        '_chkDelete_2
        '
        Me._chkDelete_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkDelete_2.Checked = True
        Me._chkDelete_2.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkDelete_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDelete_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkDelete_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDelete_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDelete.SetIndex(Me._chkDelete_2, CType(2, Short))
        Me._chkDelete_2.Location = New System.Drawing.Point(8, 49)
        Me._chkDelete_2.Name = "_chkDelete_2"
        Me._chkDelete_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDelete_2.Size = New System.Drawing.Size(174, 13)
        Me._chkDelete_2.TabIndex = 2
        Me._chkDelete_2.Text = "Delete All Event Chain Members"
        Me._chkDelete_2.UseVisualStyleBackColor = False
        '
        '_chkDelete_1
        '
        Me._chkDelete_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkDelete_1.Checked = True
        Me._chkDelete_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkDelete_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDelete_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkDelete_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDelete_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDelete.SetIndex(Me._chkDelete_1, CType(1, Short))
        Me._chkDelete_1.Location = New System.Drawing.Point(8, 33)
        Me._chkDelete_1.Name = "_chkDelete_1"
        Me._chkDelete_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDelete_1.Size = New System.Drawing.Size(163, 13)
        Me._chkDelete_1.TabIndex = 1
        Me._chkDelete_1.Text = "Delete All Recurring Instances"
        Me._chkDelete_1.UseVisualStyleBackColor = False
        '
        '_chkDelete_0
        '
        Me._chkDelete_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkDelete_0.Checked = True
        Me._chkDelete_0.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkDelete_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDelete_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkDelete_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDelete_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDelete.SetIndex(Me._chkDelete_0, CType(0, Short))
        Me._chkDelete_0.Location = New System.Drawing.Point(8, 17)
        Me._chkDelete_0.Name = "_chkDelete_0"
        Me._chkDelete_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDelete_0.Size = New System.Drawing.Size(259, 13)
        Me._chkDelete_0.TabIndex = 0
        Me._chkDelete_0.Text = "Delete All Resources Attached to this Appointment"
        Me._chkDelete_0.UseVisualStyleBackColor = False
        '
        'fraAppt
        '
        Me.fraAppt.BackColor = System.Drawing.SystemColors.Control
        Me.fraAppt.Controls.Add(Me._lblGeneric_0)
        Me.fraAppt.Controls.Add(Me._lblGeneric_1)
        Me.fraAppt.Controls.Add(Me._lblGeneric_2)
        Me.fraAppt.Controls.Add(Me.lblDate)
        Me.fraAppt.Controls.Add(Me.lblApptTime)
        Me.fraAppt.Controls.Add(Me.lblEvent)
        Me.fraAppt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAppt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAppt.Location = New System.Drawing.Point(8, 8)
        Me.fraAppt.Name = "fraAppt"
        Me.fraAppt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAppt.Size = New System.Drawing.Size(153, 70)
        Me.fraAppt.TabIndex = 6
        Me.fraAppt.TabStop = False
        Me.fraAppt.Text = "Appointment Description"
        '
        '_lblGeneric_0
        '
        Me._lblGeneric_0.BackColor = System.Drawing.Color.Transparent
        Me._lblGeneric_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGeneric_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGeneric_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblGeneric.SetIndex(Me._lblGeneric_0, CType(0, Short))
        Me._lblGeneric_0.Location = New System.Drawing.Point(10, 17)
        Me._lblGeneric_0.Name = "_lblGeneric_0"
        Me._lblGeneric_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblGeneric_0.Size = New System.Drawing.Size(31, 13)
        Me._lblGeneric_0.TabIndex = 12
        Me._lblGeneric_0.Text = "Date:"
        Me._lblGeneric_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblGeneric_1
        '
        Me._lblGeneric_1.BackColor = System.Drawing.Color.Transparent
        Me._lblGeneric_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGeneric_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGeneric_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblGeneric.SetIndex(Me._lblGeneric_1, CType(1, Short))
        Me._lblGeneric_1.Location = New System.Drawing.Point(10, 33)
        Me._lblGeneric_1.Name = "_lblGeneric_1"
        Me._lblGeneric_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblGeneric_1.Size = New System.Drawing.Size(31, 13)
        Me._lblGeneric_1.TabIndex = 11
        Me._lblGeneric_1.Text = "Time:"
        Me._lblGeneric_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblGeneric_2
        '
        Me._lblGeneric_2.BackColor = System.Drawing.Color.Transparent
        Me._lblGeneric_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGeneric_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGeneric_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblGeneric.SetIndex(Me._lblGeneric_2, CType(2, Short))
        Me._lblGeneric_2.Location = New System.Drawing.Point(10, 50)
        Me._lblGeneric_2.Name = "_lblGeneric_2"
        Me._lblGeneric_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblGeneric_2.Size = New System.Drawing.Size(31, 13)
        Me._lblGeneric_2.TabIndex = 10
        Me._lblGeneric_2.Text = "Event:"
        Me._lblGeneric_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDate
        '
        Me.lblDate.BackColor = System.Drawing.Color.Transparent
        Me.lblDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.ForeColor = System.Drawing.Color.Black
        Me.lblDate.Location = New System.Drawing.Point(42, 17)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDate.Size = New System.Drawing.Size(105, 13)
        Me.lblDate.TabIndex = 9
        Me.lblDate.Text = "Start Date"
        '
        'lblApptTime
        '
        Me.lblApptTime.BackColor = System.Drawing.Color.Transparent
        Me.lblApptTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApptTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApptTime.ForeColor = System.Drawing.Color.Black
        Me.lblApptTime.Location = New System.Drawing.Point(42, 33)
        Me.lblApptTime.Name = "lblApptTime"
        Me.lblApptTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblApptTime.Size = New System.Drawing.Size(105, 13)
        Me.lblApptTime.TabIndex = 8
        Me.lblApptTime.Text = "09:00 P"
        '
        'lblEvent
        '
        Me.lblEvent.BackColor = System.Drawing.Color.Transparent
        Me.lblEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvent.ForeColor = System.Drawing.Color.Black
        Me.lblEvent.Location = New System.Drawing.Point(42, 50)
        Me.lblEvent.Name = "lblEvent"
        Me.lblEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEvent.Size = New System.Drawing.Size(105, 13)
        Me.lblEvent.TabIndex = 7
        Me.lblEvent.Text = "Event Name"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(170, 346)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(251, 346)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroup.Location = New System.Drawing.Point(8, 172)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroup.Size = New System.Drawing.Size(106, 13)
        Me.lblGroup.TabIndex = 16
        Me.lblGroup.Text = "Linked Appointments"
        '
        '_lblGeneric_5
        '
        Me._lblGeneric_5.AutoSize = True
        Me._lblGeneric_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblGeneric_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGeneric_5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblGeneric_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGeneric_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblGeneric.SetIndex(Me._lblGeneric_5, CType(5, Short))
        Me._lblGeneric_5.Location = New System.Drawing.Point(8, 89)
        Me._lblGeneric_5.Name = "_lblGeneric_5"
        Me._lblGeneric_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblGeneric_5.Size = New System.Drawing.Size(109, 13)
        Me._lblGeneric_5.TabIndex = 5
        Me._lblGeneric_5.Text = "Recurring Appt Dates"
        '
        '_lblGeneric_4
        '
        Me._lblGeneric_4.AutoSize = True
        Me._lblGeneric_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblGeneric_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGeneric_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblGeneric_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGeneric_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblGeneric.SetIndex(Me._lblGeneric_4, CType(4, Short))
        Me._lblGeneric_4.Location = New System.Drawing.Point(167, 89)
        Me._lblGeneric_4.Name = "_lblGeneric_4"
        Me._lblGeneric_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblGeneric_4.Size = New System.Drawing.Size(111, 13)
        Me._lblGeneric_4.TabIndex = 4
        Me._lblGeneric_4.Text = "Event Chain Members"
        '
        '_lblGeneric_3
        '
        Me._lblGeneric_3.AutoSize = True
        Me._lblGeneric_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblGeneric_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGeneric_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblGeneric_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGeneric_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblGeneric.SetIndex(Me._lblGeneric_3, CType(3, Short))
        Me._lblGeneric_3.Location = New System.Drawing.Point(167, 8)
        Me._lblGeneric_3.Name = "_lblGeneric_3"
        Me._lblGeneric_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblGeneric_3.Size = New System.Drawing.Size(58, 13)
        Me._lblGeneric_3.TabIndex = 3
        Me._lblGeneric_3.Text = "Resources"
        '
        'frmApptDelete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(334, 379)
        Me.Controls.Add(Me.lstGrouped)
        Me.Controls.Add(Me.lstResource)
        Me.Controls.Add(Me.lstChains)
        Me.Controls.Add(Me.lstRecurring)
        Me.Controls.Add(Me.fraDelete)
        Me.Controls.Add(Me.fraAppt)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me._lblGeneric_5)
        Me.Controls.Add(Me._lblGeneric_4)
        Me.Controls.Add(Me._lblGeneric_3)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(171, 237)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmApptDelete"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Delete Appointment"
        CType(Me.lstGrouped, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstChains, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstRecurring, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDelete.ResumeLayout(False)
        Me.fraAppt.ResumeLayout(False)
        CType(Me.chkDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblGeneric, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
