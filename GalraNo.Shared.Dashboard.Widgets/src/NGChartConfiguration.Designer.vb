<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NGChartConfiguration
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NGChartConfiguration))
        Me.lblChartType = New System.Windows.Forms.Label
        Me.cboChartType = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.tbZAxis = New System.Windows.Forms.TrackBar
        Me.lblZAxis = New System.Windows.Forms.Label
        Me.lblXAxis = New System.Windows.Forms.Label
        Me.tbXAxis = New System.Windows.Forms.TrackBar
        Me.tbYAxis = New System.Windows.Forms.TrackBar
        Me.lblYAxis = New System.Windows.Forms.Label
        Me.dialogColor = New System.Windows.Forms.ColorDialog
        Me.cmdColor = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.txtColor = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.lblColor = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.imgImage = New System.Windows.Forms.PictureBox
        Me.cboSeries = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.lblSeries = New System.Windows.Forms.Label
        Me.cboLegend = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.lblLegend = New System.Windows.Forms.Label
        Me.lblZoom = New System.Windows.Forms.Label
        Me.tbZoom = New System.Windows.Forms.TrackBar
        Me.fraOrientation = New System.Windows.Forms.GroupBox
        Me.fraFormatting = New System.Windows.Forms.GroupBox
        Me.cboChartNumber = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.lblChartNumber = New System.Windows.Forms.Label
        CType(Me.cboChartType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbZAxis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbXAxis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbYAxis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSeries, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboLegend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrientation.SuspendLayout()
        Me.fraFormatting.SuspendLayout()
        CType(Me.cboChartNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblChartType
        '
        Me.lblChartType.AutoSize = True
        Me.lblChartType.BackColor = System.Drawing.Color.Transparent
        Me.lblChartType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblChartType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChartType.ForeColor = System.Drawing.Color.Black
        Me.lblChartType.Location = New System.Drawing.Point(8, 20)
        Me.lblChartType.Margin = New System.Windows.Forms.Padding(0)
        Me.lblChartType.Name = "lblChartType"
        Me.lblChartType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblChartType.Size = New System.Drawing.Size(59, 13)
        Me.lblChartType.TabIndex = 20
        Me.lblChartType.Text = "Chart Type"
        '
        'cboChartType
        '
        Me.cboChartType.AddSelectedItemTextToCombo = True
        Me.cboChartType.AutoKeySearch = True
        Me.cboChartType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboChartType.BulkUpdate = False
        Me.cboChartType.CheckList = False
        Me.cboChartType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboChartType.Indented = False
        Me.cboChartType.Location = New System.Drawing.Point(8, 34)
        Me.cboChartType.MaxDropDownLines = 8
        Me.cboChartType.MaxListItems = 2147483647
        Me.cboChartType.MultiSelect = False
        Me.cboChartType.Name = "cboChartType"
        Me.cboChartType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboChartType.Separator = ";"
        Me.cboChartType.Size = New System.Drawing.Size(188, 21)
        Me.cboChartType.TabIndex = 19
        '
        'tbZAxis
        '
        Me.tbZAxis.AutoSize = False
        Me.tbZAxis.Location = New System.Drawing.Point(8, 31)
        Me.tbZAxis.Maximum = 360
        Me.tbZAxis.Name = "tbZAxis"
        Me.tbZAxis.Size = New System.Drawing.Size(188, 22)
        Me.tbZAxis.TabIndex = 21
        '
        'lblZAxis
        '
        Me.lblZAxis.AutoSize = True
        Me.lblZAxis.BackColor = System.Drawing.Color.Transparent
        Me.lblZAxis.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblZAxis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZAxis.ForeColor = System.Drawing.Color.Black
        Me.lblZAxis.Location = New System.Drawing.Point(7, 17)
        Me.lblZAxis.Name = "lblZAxis"
        Me.lblZAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZAxis.Size = New System.Drawing.Size(36, 13)
        Me.lblZAxis.TabIndex = 22
        Me.lblZAxis.Text = "Z-Axis"
        '
        'lblXAxis
        '
        Me.lblXAxis.AutoSize = True
        Me.lblXAxis.BackColor = System.Drawing.Color.Transparent
        Me.lblXAxis.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblXAxis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXAxis.ForeColor = System.Drawing.Color.Black
        Me.lblXAxis.Location = New System.Drawing.Point(7, 55)
        Me.lblXAxis.Name = "lblXAxis"
        Me.lblXAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblXAxis.Size = New System.Drawing.Size(36, 13)
        Me.lblXAxis.TabIndex = 24
        Me.lblXAxis.Text = "X-Axis"
        '
        'tbXAxis
        '
        Me.tbXAxis.AutoSize = False
        Me.tbXAxis.Location = New System.Drawing.Point(8, 69)
        Me.tbXAxis.Maximum = 360
        Me.tbXAxis.Name = "tbXAxis"
        Me.tbXAxis.Size = New System.Drawing.Size(188, 22)
        Me.tbXAxis.TabIndex = 23
        '
        'tbYAxis
        '
        Me.tbYAxis.AutoSize = False
        Me.tbYAxis.Location = New System.Drawing.Point(8, 108)
        Me.tbYAxis.Maximum = 360
        Me.tbYAxis.Name = "tbYAxis"
        Me.tbYAxis.Size = New System.Drawing.Size(188, 22)
        Me.tbYAxis.TabIndex = 25
        '
        'lblYAxis
        '
        Me.lblYAxis.AutoSize = True
        Me.lblYAxis.BackColor = System.Drawing.Color.Transparent
        Me.lblYAxis.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblYAxis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYAxis.ForeColor = System.Drawing.Color.Black
        Me.lblYAxis.Location = New System.Drawing.Point(7, 94)
        Me.lblYAxis.Name = "lblYAxis"
        Me.lblYAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblYAxis.Size = New System.Drawing.Size(36, 13)
        Me.lblYAxis.TabIndex = 26
        Me.lblYAxis.Text = "Y-Axis"
        '
        'cmdColor
        '
        Me.cmdColor.BorderWidth = 0
        Me.cmdColor.CellCount = 0
        Me.cmdColor.CellHeight = 0
        Me.cmdColor.CellIndex = 0
        Me.cmdColor.CellLeft = 0
        Me.cmdColor.CellTop = 0
        Me.cmdColor.CellWidth = 0
        Me.cmdColor.Image = CType(resources.GetObject("cmdColor.Image"), System.Drawing.Image)
        Me.cmdColor.Location = New System.Drawing.Point(83, 115)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Size = New System.Drawing.Size(18, 17)
        Me.cmdColor.TabIndex = 99
        Me.cmdColor.ToolTipText = ""
        Me.cmdColor.Value = 0
        '
        'txtColor
        '
        Me.txtColor.AllowCharacterTableCharacters = False
        Me.txtColor.AllowSpaces = False
        Me.txtColor.AnyCharacter = False
        Me.txtColor.CapitalizeFirsCharacterofWords = True
        Me.txtColor.HidePromptOnLeave = True
        Me.txtColor.Location = New System.Drawing.Point(8, 114)
        Me.txtColor.LowerCaseathruz = False
        Me.txtColor.Name = "txtColor"
        Me.txtColor.Numeric0thru9 = False
        Me.txtColor.Size = New System.Drawing.Size(94, 20)
        Me.txtColor.TabIndex = 100
        Me.txtColor.UpperCaseAthruZ = False
        '
        'lblColor
        '
        Me.lblColor.AutoSize = True
        Me.lblColor.BackColor = System.Drawing.Color.Transparent
        Me.lblColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblColor.Location = New System.Drawing.Point(8, 100)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColor.Size = New System.Drawing.Size(59, 13)
        Me.lblColor.TabIndex = 101
        Me.lblColor.Text = "Chart Color"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(387, 288)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 102
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'imgImage
        '
        Me.imgImage.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgImage.Location = New System.Drawing.Point(430, 8)
        Me.imgImage.Name = "imgImage"
        Me.imgImage.Size = New System.Drawing.Size(32, 32)
        Me.imgImage.TabIndex = 104
        Me.imgImage.TabStop = False
        '
        'cboSeries
        '
        Me.cboSeries.AddSelectedItemTextToCombo = True
        Me.cboSeries.AutoKeySearch = True
        Me.cboSeries.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboSeries.BulkUpdate = False
        Me.cboSeries.CheckList = False
        Me.cboSeries.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboSeries.Indented = False
        Me.cboSeries.Location = New System.Drawing.Point(8, 74)
        Me.cboSeries.MaxDropDownLines = 8
        Me.cboSeries.MaxListItems = 2147483647
        Me.cboSeries.MultiSelect = False
        Me.cboSeries.Name = "cboSeries"
        Me.cboSeries.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboSeries.Separator = ";"
        Me.cboSeries.Size = New System.Drawing.Size(109, 21)
        Me.cboSeries.TabIndex = 105
        '
        'lblSeries
        '
        Me.lblSeries.AutoSize = True
        Me.lblSeries.BackColor = System.Drawing.Color.Transparent
        Me.lblSeries.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeries.ForeColor = System.Drawing.Color.Black
        Me.lblSeries.Location = New System.Drawing.Point(8, 60)
        Me.lblSeries.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSeries.Name = "lblSeries"
        Me.lblSeries.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSeries.Size = New System.Drawing.Size(64, 13)
        Me.lblSeries.TabIndex = 106
        Me.lblSeries.Text = "Chart Series"
        '
        'cboLegend
        '
        Me.cboLegend.AddSelectedItemTextToCombo = True
        Me.cboLegend.AutoKeySearch = True
        Me.cboLegend.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboLegend.BulkUpdate = False
        Me.cboLegend.CheckList = False
        Me.cboLegend.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboLegend.Indented = False
        Me.cboLegend.Location = New System.Drawing.Point(8, 153)
        Me.cboLegend.MaxDropDownLines = 8
        Me.cboLegend.MaxListItems = 2147483647
        Me.cboLegend.MultiSelect = False
        Me.cboLegend.Name = "cboLegend"
        Me.cboLegend.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboLegend.Separator = ";"
        Me.cboLegend.Size = New System.Drawing.Size(109, 21)
        Me.cboLegend.TabIndex = 107
        '
        'lblLegend
        '
        Me.lblLegend.AutoSize = True
        Me.lblLegend.BackColor = System.Drawing.Color.Transparent
        Me.lblLegend.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLegend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLegend.ForeColor = System.Drawing.Color.Black
        Me.lblLegend.Location = New System.Drawing.Point(8, 139)
        Me.lblLegend.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLegend.Name = "lblLegend"
        Me.lblLegend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLegend.Size = New System.Drawing.Size(115, 13)
        Me.lblLegend.TabIndex = 108
        Me.lblLegend.Text = "Chart Legend Location"
        '
        'lblZoom
        '
        Me.lblZoom.AutoSize = True
        Me.lblZoom.BackColor = System.Drawing.Color.Transparent
        Me.lblZoom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblZoom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZoom.ForeColor = System.Drawing.Color.Black
        Me.lblZoom.Location = New System.Drawing.Point(8, 133)
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZoom.Size = New System.Drawing.Size(63, 13)
        Me.lblZoom.TabIndex = 110
        Me.lblZoom.Text = "Zoom Level"
        '
        'tbZoom
        '
        Me.tbZoom.AutoSize = False
        Me.tbZoom.LargeChange = 15
        Me.tbZoom.Location = New System.Drawing.Point(8, 147)
        Me.tbZoom.Maximum = 100
        Me.tbZoom.Minimum = 1
        Me.tbZoom.Name = "tbZoom"
        Me.tbZoom.Size = New System.Drawing.Size(188, 22)
        Me.tbZoom.SmallChange = 5
        Me.tbZoom.TabIndex = 109
        Me.tbZoom.Value = 60
        '
        'fraOrientation
        '
        Me.fraOrientation.Controls.Add(Me.tbXAxis)
        Me.fraOrientation.Controls.Add(Me.lblZoom)
        Me.fraOrientation.Controls.Add(Me.tbZAxis)
        Me.fraOrientation.Controls.Add(Me.tbZoom)
        Me.fraOrientation.Controls.Add(Me.lblZAxis)
        Me.fraOrientation.Controls.Add(Me.lblXAxis)
        Me.fraOrientation.Controls.Add(Me.tbYAxis)
        Me.fraOrientation.Controls.Add(Me.lblYAxis)
        Me.fraOrientation.Location = New System.Drawing.Point(8, 48)
        Me.fraOrientation.Name = "fraOrientation"
        Me.fraOrientation.Size = New System.Drawing.Size(204, 182)
        Me.fraOrientation.TabIndex = 111
        Me.fraOrientation.TabStop = False
        Me.fraOrientation.Text = "Orientation"
        '
        'fraFormatting
        '
        Me.fraFormatting.Controls.Add(Me.cboChartType)
        Me.fraFormatting.Controls.Add(Me.lblChartType)
        Me.fraFormatting.Controls.Add(Me.cboLegend)
        Me.fraFormatting.Controls.Add(Me.cboSeries)
        Me.fraFormatting.Controls.Add(Me.cmdColor)
        Me.fraFormatting.Controls.Add(Me.txtColor)
        Me.fraFormatting.Controls.Add(Me.lblColor)
        Me.fraFormatting.Controls.Add(Me.lblSeries)
        Me.fraFormatting.Controls.Add(Me.lblLegend)
        Me.fraFormatting.Location = New System.Drawing.Point(218, 48)
        Me.fraFormatting.Name = "fraFormatting"
        Me.fraFormatting.Size = New System.Drawing.Size(204, 182)
        Me.fraFormatting.TabIndex = 112
        Me.fraFormatting.TabStop = False
        Me.fraFormatting.Text = "Presentation"
        '
        'cboChartNumber
        '
        Me.cboChartNumber.AddSelectedItemTextToCombo = True
        Me.cboChartNumber.AutoKeySearch = True
        Me.cboChartNumber.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboChartNumber.BulkUpdate = False
        Me.cboChartNumber.CheckList = False
        Me.cboChartNumber.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboChartNumber.Indented = False
        Me.cboChartNumber.Location = New System.Drawing.Point(8, 22)
        Me.cboChartNumber.MaxDropDownLines = 8
        Me.cboChartNumber.MaxListItems = 2147483647
        Me.cboChartNumber.MultiSelect = False
        Me.cboChartNumber.Name = "cboChartNumber"
        Me.cboChartNumber.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboChartNumber.Separator = ";"
        Me.cboChartNumber.Size = New System.Drawing.Size(109, 21)
        Me.cboChartNumber.TabIndex = 113
        '
        'lblChartNumber
        '
        Me.lblChartNumber.AutoSize = True
        Me.lblChartNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblChartNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblChartNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChartNumber.ForeColor = System.Drawing.Color.Black
        Me.lblChartNumber.Location = New System.Drawing.Point(8, 8)
        Me.lblChartNumber.Margin = New System.Windows.Forms.Padding(0)
        Me.lblChartNumber.Name = "lblChartNumber"
        Me.lblChartNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblChartNumber.Size = New System.Drawing.Size(72, 13)
        Me.lblChartNumber.TabIndex = 114
        Me.lblChartNumber.Text = "Chart Number"
        '
        'NGChartConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 327)
        Me.Controls.Add(Me.cboChartNumber)
        Me.Controls.Add(Me.lblChartNumber)
        Me.Controls.Add(Me.fraFormatting)
        Me.Controls.Add(Me.fraOrientation)
        Me.Controls.Add(Me.imgImage)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NGChartConfiguration"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Chart Configuration"
        CType(Me.cboChartType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbZAxis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbXAxis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbYAxis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSeries, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboLegend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrientation.ResumeLayout(False)
        Me.fraOrientation.PerformLayout()
        Me.fraFormatting.ResumeLayout(False)
        Me.fraFormatting.PerformLayout()
        CType(Me.cboChartNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lblChartType As System.Windows.Forms.Label
    Public WithEvents cboChartType As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents tbZAxis As System.Windows.Forms.TrackBar
    Public WithEvents lblZAxis As System.Windows.Forms.Label
    Public WithEvents lblXAxis As System.Windows.Forms.Label
    Friend WithEvents tbXAxis As System.Windows.Forms.TrackBar
    Friend WithEvents tbYAxis As System.Windows.Forms.TrackBar
    Public WithEvents lblYAxis As System.Windows.Forms.Label
    Friend WithEvents dialogColor As System.Windows.Forms.ColorDialog
    Public WithEvents cmdColor As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents txtColor As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents lblColor As System.Windows.Forms.Label
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents imgImage As System.Windows.Forms.PictureBox
    Public WithEvents cboSeries As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblSeries As System.Windows.Forms.Label
    Public WithEvents cboLegend As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblLegend As System.Windows.Forms.Label
    Public WithEvents lblZoom As System.Windows.Forms.Label
    Friend WithEvents tbZoom As System.Windows.Forms.TrackBar
    Friend WithEvents fraOrientation As System.Windows.Forms.GroupBox
    Friend WithEvents fraFormatting As System.Windows.Forms.GroupBox
    Public WithEvents cboChartNumber As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblChartNumber As System.Windows.Forms.Label
End Class
