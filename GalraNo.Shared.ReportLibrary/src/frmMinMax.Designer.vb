<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMinMax
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents cboMonthEntries As System.Windows.Forms.ComboBox
    Public WithEvents _lblYearMonthDay_1 As System.Windows.Forms.Label
    Public WithEvents fraInterval As System.Windows.Forms.GroupBox
    Public WithEvents txtFromValue As System.Windows.Forms.TextBox
    Public WithEvents txtToValue As System.Windows.Forms.TextBox
    Public WithEvents optFixed As System.Windows.Forms.RadioButton
    Public WithEvents optVariable As System.Windows.Forms.RadioButton
    Public WithEvents cboDay As System.Windows.Forms.ComboBox
    Public WithEvents cboMonth As System.Windows.Forms.ComboBox
    Public WithEvents cboYear As System.Windows.Forms.ComboBox
    Public WithEvents txtToDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents txtFromDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents lblFrom As System.Windows.Forms.Label
    Public WithEvents lblTo As System.Windows.Forms.Label
    Public WithEvents _lblYearMonthDay_0 As System.Windows.Forms.Label
    Public WithEvents lblToday As System.Windows.Forms.Label
    Public WithEvents fraTimeRange As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Public WithEvents lblYearMonthDay As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraInterval = New System.Windows.Forms.GroupBox()
        Me.cboMonthEntries = New System.Windows.Forms.ComboBox()
        Me._lblYearMonthDay_1 = New System.Windows.Forms.Label()
        Me.fraTimeRange = New System.Windows.Forms.GroupBox()
        Me.txtFromValue = New System.Windows.Forms.TextBox()
        Me.txtToValue = New System.Windows.Forms.TextBox()
        Me.optFixed = New System.Windows.Forms.RadioButton()
        Me.optVariable = New System.Windows.Forms.RadioButton()
        Me.cboDay = New System.Windows.Forms.ComboBox()
        Me.cboMonth = New System.Windows.Forms.ComboBox()
        Me.cboYear = New System.Windows.Forms.ComboBox()
        Me.txtToDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtFromDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.lblTo = New System.Windows.Forms.Label()
        Me._lblYearMonthDay_0 = New System.Windows.Forms.Label()
        Me.lblToday = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lblYearMonthDay = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.fraInterval.SuspendLayout()
        Me.fraTimeRange.SuspendLayout()
        CType(Me.txtToDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFromDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblYearMonthDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraInterval
        '
        Me.fraInterval.BackColor = System.Drawing.SystemColors.Control
        Me.fraInterval.Controls.Add(Me.cboMonthEntries)
        Me.fraInterval.Controls.Add(Me._lblYearMonthDay_1)
        Me.fraInterval.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInterval.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInterval.Location = New System.Drawing.Point(6, 172)
        Me.fraInterval.Name = "fraInterval"
        Me.fraInterval.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraInterval.Size = New System.Drawing.Size(175, 47)
        Me.fraInterval.TabIndex = 17
        Me.fraInterval.TabStop = False
        Me.fraInterval.Text = "Time Between Entries"
        '
        'cboMonthEntries
        '
        Me.cboMonthEntries.BackColor = System.Drawing.SystemColors.Window
        Me.cboMonthEntries.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboMonthEntries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonthEntries.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMonthEntries.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMonthEntries.Location = New System.Drawing.Point(74, 16)
        Me.cboMonthEntries.Name = "cboMonthEntries"
        Me.cboMonthEntries.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboMonthEntries.Size = New System.Drawing.Size(45, 22)
        Me.cboMonthEntries.TabIndex = 5
        '
        '_lblYearMonthDay_1
        '
        Me._lblYearMonthDay_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblYearMonthDay_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblYearMonthDay_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblYearMonthDay_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblYearMonthDay.SetIndex(Me._lblYearMonthDay_1, CType(1, Short))
        Me._lblYearMonthDay_1.Location = New System.Drawing.Point(22, 18)
        Me._lblYearMonthDay_1.Name = "_lblYearMonthDay_1"
        Me._lblYearMonthDay_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblYearMonthDay_1.Size = New System.Drawing.Size(43, 17)
        Me._lblYearMonthDay_1.TabIndex = 18
        Me._lblYearMonthDay_1.Text = "Month  "
        '
        'fraTimeRange
        '
        Me.fraTimeRange.BackColor = System.Drawing.SystemColors.Control
        Me.fraTimeRange.Controls.Add(Me.txtFromValue)
        Me.fraTimeRange.Controls.Add(Me.txtToValue)
        Me.fraTimeRange.Controls.Add(Me.optFixed)
        Me.fraTimeRange.Controls.Add(Me.optVariable)
        Me.fraTimeRange.Controls.Add(Me.cboDay)
        Me.fraTimeRange.Controls.Add(Me.cboMonth)
        Me.fraTimeRange.Controls.Add(Me.cboYear)
        Me.fraTimeRange.Controls.Add(Me.txtToDate)
        Me.fraTimeRange.Controls.Add(Me.txtFromDate)
        Me.fraTimeRange.Controls.Add(Me.lblFrom)
        Me.fraTimeRange.Controls.Add(Me.lblTo)
        Me.fraTimeRange.Controls.Add(Me._lblYearMonthDay_0)
        Me.fraTimeRange.Controls.Add(Me.lblToday)
        Me.fraTimeRange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTimeRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTimeRange.Location = New System.Drawing.Point(6, 2)
        Me.fraTimeRange.Name = "fraTimeRange"
        Me.fraTimeRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTimeRange.Size = New System.Drawing.Size(177, 165)
        Me.fraTimeRange.TabIndex = 8
        Me.fraTimeRange.TabStop = False
        Me.fraTimeRange.Text = "Time Range"
        '
        'txtFromValue
        '
        Me.txtFromValue.AcceptsReturn = True
        Me.txtFromValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtFromValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFromValue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFromValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFromValue.Location = New System.Drawing.Point(76, 32)
        Me.txtFromValue.MaxLength = 0
        Me.txtFromValue.Name = "txtFromValue"
        Me.txtFromValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFromValue.Size = New System.Drawing.Size(89, 20)
        Me.txtFromValue.TabIndex = 0
        '
        'txtToValue
        '
        Me.txtToValue.AcceptsReturn = True
        Me.txtToValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtToValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtToValue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtToValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtToValue.Location = New System.Drawing.Point(76, 56)
        Me.txtToValue.MaxLength = 0
        Me.txtToValue.Name = "txtToValue"
        Me.txtToValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtToValue.Size = New System.Drawing.Size(89, 20)
        Me.txtToValue.TabIndex = 1
        '
        'optFixed
        '
        Me.optFixed.BackColor = System.Drawing.SystemColors.Control
        Me.optFixed.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFixed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFixed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFixed.Location = New System.Drawing.Point(6, 14)
        Me.optFixed.Name = "optFixed"
        Me.optFixed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFixed.Size = New System.Drawing.Size(129, 18)
        Me.optFixed.TabIndex = 10
        Me.optFixed.TabStop = True
        Me.optFixed.Text = "Fixed Range"
        Me.optFixed.UseVisualStyleBackColor = False
        '
        'optVariable
        '
        Me.optVariable.BackColor = System.Drawing.SystemColors.Control
        Me.optVariable.Cursor = System.Windows.Forms.Cursors.Default
        Me.optVariable.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optVariable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVariable.Location = New System.Drawing.Point(6, 82)
        Me.optVariable.Name = "optVariable"
        Me.optVariable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optVariable.Size = New System.Drawing.Size(135, 19)
        Me.optVariable.TabIndex = 9
        Me.optVariable.TabStop = True
        Me.optVariable.Text = "Variable Range"
        Me.optVariable.UseVisualStyleBackColor = False
        '
        'cboDay
        '
        Me.cboDay.BackColor = System.Drawing.SystemColors.Window
        Me.cboDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDay.Location = New System.Drawing.Point(112, 138)
        Me.cboDay.Name = "cboDay"
        Me.cboDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDay.Size = New System.Drawing.Size(49, 22)
        Me.cboDay.TabIndex = 4
        '
        'cboMonth
        '
        Me.cboMonth.BackColor = System.Drawing.SystemColors.Window
        Me.cboMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMonth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMonth.Location = New System.Drawing.Point(54, 138)
        Me.cboMonth.Name = "cboMonth"
        Me.cboMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboMonth.Size = New System.Drawing.Size(53, 22)
        Me.cboMonth.TabIndex = 3
        '
        'cboYear
        '
        Me.cboYear.BackColor = System.Drawing.SystemColors.Window
        Me.cboYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboYear.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboYear.Location = New System.Drawing.Point(4, 138)
        Me.cboYear.Name = "cboYear"
        Me.cboYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboYear.Size = New System.Drawing.Size(45, 22)
        Me.cboYear.TabIndex = 2
        '
        'txtToDate
        '
        Me.txtToDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtToDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtToDate.Location = New System.Drawing.Point(76, 55)
        Me.txtToDate.Name = "txtToDate"
        Me.txtToDate.Size = New System.Drawing.Size(89, 20)
        Me.txtToDate.TabIndex = 11
        '
        'txtFromDate
        '
        Me.txtFromDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtFromDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFromDate.Location = New System.Drawing.Point(76, 33)
        Me.txtFromDate.Name = "txtFromDate"
        Me.txtFromDate.Size = New System.Drawing.Size(89, 20)
        Me.txtFromDate.TabIndex = 12
        '
        'lblFrom
        '
        Me.lblFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFrom.Location = New System.Drawing.Point(6, 35)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFrom.Size = New System.Drawing.Size(65, 17)
        Me.lblFrom.TabIndex = 16
        Me.lblFrom.Text = "From Date:"
        '
        'lblTo
        '
        Me.lblTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTo.Location = New System.Drawing.Point(6, 59)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTo.Size = New System.Drawing.Size(65, 17)
        Me.lblTo.TabIndex = 15
        Me.lblTo.Text = "To Date:"
        '
        '_lblYearMonthDay_0
        '
        Me._lblYearMonthDay_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblYearMonthDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblYearMonthDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblYearMonthDay_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblYearMonthDay.SetIndex(Me._lblYearMonthDay_0, CType(0, Short))
        Me._lblYearMonthDay_0.Location = New System.Drawing.Point(4, 120)
        Me._lblYearMonthDay_0.Name = "_lblYearMonthDay_0"
        Me._lblYearMonthDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblYearMonthDay_0.Size = New System.Drawing.Size(157, 17)
        Me._lblYearMonthDay_0.TabIndex = 14
        Me._lblYearMonthDay_0.Text = " Year         Month         Day "
        '
        'lblToday
        '
        Me.lblToday.BackColor = System.Drawing.SystemColors.Control
        Me.lblToday.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblToday.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToday.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblToday.Location = New System.Drawing.Point(4, 104)
        Me.lblToday.Name = "lblToday"
        Me.lblToday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblToday.Size = New System.Drawing.Size(161, 15)
        Me.lblToday.TabIndex = 13
        Me.lblToday.Text = "Today Minus"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(12, 226)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(94, 226)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(81, 25)
        Me.cmdOk.TabIndex = 6
        Me.cmdOk.Text = "&OK"
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'frmMinMax
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(189, 256)
        Me.Controls.Add(Me.fraInterval)
        Me.Controls.Add(Me.fraTimeRange)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(3, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMinMax"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Date Range"
        Me.fraInterval.ResumeLayout(False)
        Me.fraTimeRange.ResumeLayout(False)
        Me.fraTimeRange.PerformLayout()
        CType(Me.txtToDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFromDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblYearMonthDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
