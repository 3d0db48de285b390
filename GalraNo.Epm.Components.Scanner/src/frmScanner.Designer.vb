<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmScanner
#Region "Windows Form Designer generated code "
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents hsbRight As System.Windows.Forms.HScrollBar
    Public WithEvents _optScroll_2 As System.Windows.Forms.RadioButton
    Public WithEvents _optScroll_3 As System.Windows.Forms.RadioButton
    Public WithEvents _cmdRotateClock_1 As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdRotateCounter_1 As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _fraScan_1 As System.Windows.Forms.GroupBox
    Public WithEvents _optScroll_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optScroll_0 As System.Windows.Forms.RadioButton
    Public WithEvents hsbLeft As System.Windows.Forms.HScrollBar
    Public WithEvents _cmdRotateClock_0 As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdRotateCounter_0 As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _fraScan_0 As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents _cmdStartScan As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdStartScan_1 As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _lblImage_0 As System.Windows.Forms.Label
    Public WithEvents _lblImage_1 As System.Windows.Forms.Label
    Public WithEvents _lblImage_2 As System.Windows.Forms.Label
    Public WithEvents txtDescription As System.Windows.Forms.TextBox
    Public WithEvents cmdRotateClock As Epm.Components.UI.MITAREXFpBtnArray
    Public WithEvents cmdRotateCounter As Epm.Components.UI.MITAREXFpBtnArray
    Public WithEvents fraScan As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
    Public WithEvents hsbSettings As Microsoft.VisualBasic.Compatibility.VB6.HScrollBarArray
    Public WithEvents lblImage As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents optScroll As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScanner))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._fraScan_1 = New System.Windows.Forms.GroupBox
        Me._optScroll_2 = New System.Windows.Forms.RadioButton
        Me._optScroll_3 = New System.Windows.Forms.RadioButton
        Me._cmdRotateClock_1 = New Epm.Components.UI.MITAREXFpBtn
        Me._cmdRotateCounter_1 = New Epm.Components.UI.MITAREXFpBtn
        Me.hsbRight = New System.Windows.Forms.HScrollBar
        Me._fraScan_0 = New System.Windows.Forms.GroupBox
        Me._optScroll_1 = New System.Windows.Forms.RadioButton
        Me._optScroll_0 = New System.Windows.Forms.RadioButton
        Me.hsbLeft = New System.Windows.Forms.HScrollBar
        Me._cmdRotateClock_0 = New Epm.Components.UI.MITAREXFpBtn
        Me._cmdRotateCounter_0 = New Epm.Components.UI.MITAREXFpBtn
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me._cmdStartScan = New Epm.Components.UI.MITAREXFpBtn
        Me._cmdStartScan_1 = New Epm.Components.UI.MITAREXFpBtn
        Me._lblImage_0 = New System.Windows.Forms.Label
        Me._lblImage_1 = New System.Windows.Forms.Label
        Me._lblImage_2 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.fraScan = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.hsbSettings = New Microsoft.VisualBasic.Compatibility.VB6.HScrollBarArray(Me.components)
        Me.lblImage = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.optScroll = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.igScan1 = New ImageGear.Windows.Forms.ImGearPageView
        Me.igScan2 = New ImageGear.Windows.Forms.ImGearPageView
        Me._fraScan_1.SuspendLayout()
        CType(Me._cmdRotateClock_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdRotateCounter_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._fraScan_0.SuspendLayout()
        CType(Me._cmdRotateClock_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdRotateCounter_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdStartScan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdStartScan_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fraScan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hsbSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optScroll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_fraScan_1
        '
        Me._fraScan_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraScan_1.Controls.Add(Me._optScroll_2)
        Me._fraScan_1.Controls.Add(Me._optScroll_3)
        Me._fraScan_1.Controls.Add(Me._cmdRotateClock_1)
        Me._fraScan_1.Controls.Add(Me._cmdRotateCounter_1)
        Me._fraScan_1.Controls.Add(Me.hsbRight)
        Me._fraScan_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._fraScan_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraScan_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraScan_1.Location = New System.Drawing.Point(400, 229)
        Me._fraScan_1.Name = "_fraScan_1"
        Me._fraScan_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraScan_1.Size = New System.Drawing.Size(329, 52)
        Me._fraScan_1.TabIndex = 14
        Me._fraScan_1.TabStop = False
        '
        '_optScroll_2
        '
        Me._optScroll_2.BackColor = System.Drawing.SystemColors.Control
        Me._optScroll_2.Checked = True
        Me._optScroll_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optScroll_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optScroll_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optScroll_2.Location = New System.Drawing.Point(10, 11)
        Me._optScroll_2.Name = "_optScroll_2"
        Me._optScroll_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optScroll_2.Size = New System.Drawing.Size(86, 17)
        Me._optScroll_2.TabIndex = 16
        Me._optScroll_2.TabStop = True
        Me._optScroll_2.Text = "Brightness"
        Me._optScroll_2.UseVisualStyleBackColor = False
        '
        '_optScroll_3
        '
        Me._optScroll_3.BackColor = System.Drawing.SystemColors.Control
        Me._optScroll_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optScroll_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optScroll_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optScroll_3.Location = New System.Drawing.Point(10, 27)
        Me._optScroll_3.Name = "_optScroll_3"
        Me._optScroll_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optScroll_3.Size = New System.Drawing.Size(76, 17)
        Me._optScroll_3.TabIndex = 15
        Me._optScroll_3.TabStop = True
        Me._optScroll_3.Text = "Contrast"
        Me._optScroll_3.UseVisualStyleBackColor = False
        '
        '_cmdRotateClock_1
        '
        Me._cmdRotateClock_1.BorderWidth = 0
        Me._cmdRotateClock_1.CellCount = 0
        Me._cmdRotateClock_1.CellHeight = 0
        Me._cmdRotateClock_1.CellIndex = 0
        Me._cmdRotateClock_1.CellLeft = 0
        Me._cmdRotateClock_1.CellTop = 0
        Me._cmdRotateClock_1.CellWidth = 0
        Me._cmdRotateClock_1.Image = CType(resources.GetObject("_cmdRotateClock_1.Image"), System.Drawing.Image)
        Me._cmdRotateClock_1.Location = New System.Drawing.Point(264, 14)
        Me._cmdRotateClock_1.Name = "_cmdRotateClock_1"
        Me._cmdRotateClock_1.Size = New System.Drawing.Size(27, 27)
        Me._cmdRotateClock_1.TabIndex = 17
        Me._cmdRotateClock_1.ToolTipText = ""
        Me._cmdRotateClock_1.Value = 0
        '
        '_cmdRotateCounter_1
        '
        Me._cmdRotateCounter_1.BorderWidth = 0
        Me._cmdRotateCounter_1.CellCount = 0
        Me._cmdRotateCounter_1.CellHeight = 0
        Me._cmdRotateCounter_1.CellIndex = 0
        Me._cmdRotateCounter_1.CellLeft = 0
        Me._cmdRotateCounter_1.CellTop = 0
        Me._cmdRotateCounter_1.CellWidth = 0
        Me._cmdRotateCounter_1.Image = CType(resources.GetObject("_cmdRotateCounter_1.Image"), System.Drawing.Image)
        Me._cmdRotateCounter_1.Location = New System.Drawing.Point(291, 14)
        Me._cmdRotateCounter_1.Name = "_cmdRotateCounter_1"
        Me._cmdRotateCounter_1.Size = New System.Drawing.Size(27, 27)
        Me._cmdRotateCounter_1.TabIndex = 18
        Me._cmdRotateCounter_1.ToolTipText = ""
        Me._cmdRotateCounter_1.Value = 0
        '
        'hsbRight
        '
        Me.hsbRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.hsbRight.Location = New System.Drawing.Point(99, 19)
        Me.hsbRight.Name = "hsbRight"
        Me.hsbRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.hsbRight.Size = New System.Drawing.Size(130, 17)
        Me.hsbRight.TabIndex = 19
        '
        '_fraScan_0
        '
        Me._fraScan_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraScan_0.Controls.Add(Me._optScroll_1)
        Me._fraScan_0.Controls.Add(Me._optScroll_0)
        Me._fraScan_0.Controls.Add(Me.hsbLeft)
        Me._fraScan_0.Controls.Add(Me._cmdRotateClock_0)
        Me._fraScan_0.Controls.Add(Me._cmdRotateCounter_0)
        Me._fraScan_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._fraScan_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraScan_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraScan_0.Location = New System.Drawing.Point(33, 229)
        Me._fraScan_0.Name = "_fraScan_0"
        Me._fraScan_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraScan_0.Size = New System.Drawing.Size(329, 49)
        Me._fraScan_0.TabIndex = 6
        Me._fraScan_0.TabStop = False
        '
        '_optScroll_1
        '
        Me._optScroll_1.BackColor = System.Drawing.SystemColors.Control
        Me._optScroll_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optScroll_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optScroll_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optScroll_1.Location = New System.Drawing.Point(10, 27)
        Me._optScroll_1.Name = "_optScroll_1"
        Me._optScroll_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optScroll_1.Size = New System.Drawing.Size(65, 17)
        Me._optScroll_1.TabIndex = 9
        Me._optScroll_1.TabStop = True
        Me._optScroll_1.Text = "Contrast"
        Me._optScroll_1.UseVisualStyleBackColor = False
        '
        '_optScroll_0
        '
        Me._optScroll_0.BackColor = System.Drawing.SystemColors.Control
        Me._optScroll_0.Checked = True
        Me._optScroll_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optScroll_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optScroll_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optScroll_0.Location = New System.Drawing.Point(10, 11)
        Me._optScroll_0.Name = "_optScroll_0"
        Me._optScroll_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optScroll_0.Size = New System.Drawing.Size(86, 17)
        Me._optScroll_0.TabIndex = 8
        Me._optScroll_0.TabStop = True
        Me._optScroll_0.Text = "Brightness"
        Me._optScroll_0.UseVisualStyleBackColor = False
        '
        'hsbLeft
        '
        Me.hsbLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.hsbLeft.Location = New System.Drawing.Point(100, 19)
        Me.hsbLeft.Name = "hsbLeft"
        Me.hsbLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.hsbLeft.Size = New System.Drawing.Size(130, 17)
        Me.hsbLeft.TabIndex = 7
        '
        '_cmdRotateClock_0
        '
        Me._cmdRotateClock_0.BorderWidth = 0
        Me._cmdRotateClock_0.CellCount = 0
        Me._cmdRotateClock_0.CellHeight = 0
        Me._cmdRotateClock_0.CellIndex = 0
        Me._cmdRotateClock_0.CellLeft = 0
        Me._cmdRotateClock_0.CellTop = 0
        Me._cmdRotateClock_0.CellWidth = 0
        Me._cmdRotateClock_0.Image = CType(resources.GetObject("_cmdRotateClock_0.Image"), System.Drawing.Image)
        Me._cmdRotateClock_0.Location = New System.Drawing.Point(264, 14)
        Me._cmdRotateClock_0.Name = "_cmdRotateClock_0"
        Me._cmdRotateClock_0.Size = New System.Drawing.Size(27, 27)
        Me._cmdRotateClock_0.TabIndex = 10
        Me._cmdRotateClock_0.ToolTipText = ""
        Me._cmdRotateClock_0.Value = 0
        '
        '_cmdRotateCounter_0
        '
        Me._cmdRotateCounter_0.BorderWidth = 0
        Me._cmdRotateCounter_0.CellCount = 0
        Me._cmdRotateCounter_0.CellHeight = 0
        Me._cmdRotateCounter_0.CellIndex = 0
        Me._cmdRotateCounter_0.CellLeft = 0
        Me._cmdRotateCounter_0.CellTop = 0
        Me._cmdRotateCounter_0.CellWidth = 0
        Me._cmdRotateCounter_0.Image = CType(resources.GetObject("_cmdRotateCounter_0.Image"), System.Drawing.Image)
        Me._cmdRotateCounter_0.Location = New System.Drawing.Point(291, 14)
        Me._cmdRotateCounter_0.Name = "_cmdRotateCounter_0"
        Me._cmdRotateCounter_0.Size = New System.Drawing.Size(27, 27)
        Me._cmdRotateCounter_0.TabIndex = 11
        Me._cmdRotateCounter_0.ToolTipText = ""
        Me._cmdRotateCounter_0.Value = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(654, 287)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(573, 287)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        '_cmdStartScan
        '
        Me._cmdStartScan.BorderWidth = 0
        Me._cmdStartScan.CellCount = 0
        Me._cmdStartScan.CellHeight = 0
        Me._cmdStartScan.CellIndex = 0
        Me._cmdStartScan.CellLeft = 0
        Me._cmdStartScan.CellTop = 0
        Me._cmdStartScan.CellWidth = 0
        Me._cmdStartScan.Image = CType(resources.GetObject("_cmdStartScan.Image"), System.Drawing.Image)
        Me._cmdStartScan.Location = New System.Drawing.Point(8, 24)
        Me._cmdStartScan.Name = "_cmdStartScan"
        Me._cmdStartScan.Size = New System.Drawing.Size(20, 20)
        Me._cmdStartScan.TabIndex = 0
        Me._cmdStartScan.ToolTipText = ""
        Me._cmdStartScan.Value = 0
        '
        '_cmdStartScan_1
        '
        Me._cmdStartScan_1.BorderWidth = 0
        Me._cmdStartScan_1.CellCount = 0
        Me._cmdStartScan_1.CellHeight = 0
        Me._cmdStartScan_1.CellIndex = 0
        Me._cmdStartScan_1.CellLeft = 0
        Me._cmdStartScan_1.CellTop = 0
        Me._cmdStartScan_1.CellWidth = 0
        Me._cmdStartScan_1.Image = CType(resources.GetObject("_cmdStartScan_1.Image"), System.Drawing.Image)
        Me._cmdStartScan_1.Location = New System.Drawing.Point(368, 108)
        Me._cmdStartScan_1.Name = "_cmdStartScan_1"
        Me._cmdStartScan_1.Size = New System.Drawing.Size(20, 20)
        Me._cmdStartScan_1.TabIndex = 1
        Me._cmdStartScan_1.ToolTipText = ""
        Me._cmdStartScan_1.Value = 0
        '
        '_lblImage_0
        '
        Me._lblImage_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblImage_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblImage_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblImage_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblImage_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblImage_0.Location = New System.Drawing.Point(34, 9)
        Me._lblImage_0.Name = "_lblImage_0"
        Me._lblImage_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblImage_0.Size = New System.Drawing.Size(121, 13)
        Me._lblImage_0.TabIndex = 13
        Me._lblImage_0.Text = "Front:"
        '
        '_lblImage_1
        '
        Me._lblImage_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblImage_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblImage_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblImage_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblImage_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblImage_1.Location = New System.Drawing.Point(401, 9)
        Me._lblImage_1.Name = "_lblImage_1"
        Me._lblImage_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblImage_1.Size = New System.Drawing.Size(108, 13)
        Me._lblImage_1.TabIndex = 2
        Me._lblImage_1.Text = "Back:"
        '
        '_lblImage_2
        '
        Me._lblImage_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblImage_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblImage_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblImage_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblImage_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblImage_2.Location = New System.Drawing.Point(401, 20)
        Me._lblImage_2.Name = "_lblImage_2"
        Me._lblImage_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblImage_2.Size = New System.Drawing.Size(108, 13)
        Me._lblImage_2.TabIndex = 2
        Me._lblImage_2.Text = "Description:"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(58, 291)
        Me.txtDescription.MaxLength = 80
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(177, 20)
        Me.txtDescription.TabIndex = 16
        '
        'igScan1
        '
        Me.igScan1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.igScan1.Display = Nothing
        Me.igScan1.Location = New System.Drawing.Point(37, 24)
        Me.igScan1.Name = "igScan1"
        Me.igScan1.Page = Nothing
        Me.igScan1.Size = New System.Drawing.Size(325, 199)
        Me.igScan1.TabIndex = 18
        '
        'igScan2
        '
        Me.igScan2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.igScan2.Display = Nothing
        Me.igScan2.Location = New System.Drawing.Point(404, 24)
        Me.igScan2.Name = "igScan2"
        Me.igScan2.Page = Nothing
        Me.igScan2.Size = New System.Drawing.Size(325, 199)
        Me.igScan2.TabIndex = 17
        '
        'frmScanner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(738, 321)
        Me.Controls.Add(Me._fraScan_1)
        Me.Controls.Add(Me.igScan1)
        Me.Controls.Add(Me.igScan2)
        Me.Controls.Add(Me._fraScan_0)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me._cmdStartScan)
        Me.Controls.Add(Me._cmdStartScan_1)
        Me.Controls.Add(Me._lblImage_0)
        Me.Controls.Add(Me._lblImage_1)
        Me.Controls.Add(Me._lblImage_2)
        Me.Controls.Add(Me.txtDescription)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(37, 147)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScanner"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scanning Device Input"
        Me._fraScan_1.ResumeLayout(False)
        CType(Me._cmdRotateClock_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdRotateCounter_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._fraScan_0.ResumeLayout(False)
        CType(Me._cmdRotateClock_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdRotateCounter_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdStartScan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdStartScan_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fraScan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hsbSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optScroll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents igScan2 As ImageGear.Windows.Forms.ImGearPageView
    Friend WithEvents igScan1 As ImageGear.Windows.Forms.ImGearPageView


#End Region
End Class
