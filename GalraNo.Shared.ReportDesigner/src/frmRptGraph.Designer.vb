<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRptGraph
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cboRow As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cmdApply As System.Windows.Forms.Button
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents cboColumn As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _lblSelect_0 As System.Windows.Forms.Label
    Public WithEvents _lblSelect_1 As System.Windows.Forms.Label
    Public WithEvents pnlSelect As System.Windows.Forms.Panel
    Public WithEvents _cmdSmallTool_0 As GalraNo.Epm.Components.UI.MITAREXToolButton
    Public WithEvents _linSeparator_0 As System.Windows.Forms.Label
    Public WithEvents _linSeparatorShadow_0 As System.Windows.Forms.Label
    Public WithEvents pnlSmallTool As System.Windows.Forms.Panel
    Public WithEvents cmdSmallTool As GalraNo.Epm.Components.UI.MITAREXToolButtonArray
    Public WithEvents lblSelect As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents linSeparator As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents linSeparatorShadow As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRptGraph))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlSelect = New System.Windows.Forms.Panel()
        Me.cboRow = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.cboColumn = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._lblSelect_0 = New System.Windows.Forms.Label()
        Me._lblSelect_1 = New System.Windows.Forms.Label()
        Me.pnlSmallTool = New System.Windows.Forms.Panel()
        Me._cmdSmallTool_0 = New GalraNo.Epm.Components.UI.MITAREXToolButton()
        Me._linSeparator_0 = New System.Windows.Forms.Label()
        Me._linSeparatorShadow_0 = New System.Windows.Forms.Label()
        Me.lblSelect = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.linSeparator = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.linSeparatorShadow = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.chartRptGraph = New GalraNo.Epm.Components.UI.NGEPMPieChart()
        Me.pnlSelect.SuspendLayout()
        CType(Me.cboRow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboColumn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSmallTool.SuspendLayout()
        CType(Me._cmdSmallTool_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linSeparatorShadow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlSelect
        '
        Me.pnlSelect.Controls.Add(Me.cboRow)
        Me.pnlSelect.Controls.Add(Me.cmdApply)
        Me.pnlSelect.Controls.Add(Me.Picture1)
        Me.pnlSelect.Controls.Add(Me.cboColumn)
        Me.pnlSelect.Controls.Add(Me._lblSelect_0)
        Me.pnlSelect.Controls.Add(Me._lblSelect_1)
        Me.pnlSelect.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelect.Location = New System.Drawing.Point(0, 30)
        Me.pnlSelect.Name = "pnlSelect"
        Me.pnlSelect.Size = New System.Drawing.Size(592, 50)
        Me.pnlSelect.TabIndex = 0
        '
        'cboRow
        '
        Me.cboRow.AddSelectedItemTextToCombo = True
        Me.cboRow.AutoKeySearch = True
        Me.cboRow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboRow.BulkUpdate = False
        Me.cboRow.CheckList = False
        Me.cboRow.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me.cboRow.Indented = False
        Me.cboRow.Location = New System.Drawing.Point(8, 22)
        Me.cboRow.MaxDropDownLines = 8
        Me.cboRow.MaxListItems = 2147483647
        Me.cboRow.MultiSelect = False
        Me.cboRow.Name = "cboRow"
        Me.cboRow.Separator = ""
        Me.cboRow.Size = New System.Drawing.Size(174, 22)
        Me.cboRow.TabIndex = 8
        '
        'cmdApply
        '
        Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
        Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdApply.Location = New System.Drawing.Point(368, 18)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdApply.Size = New System.Drawing.Size(75, 27)
        Me.cmdApply.TabIndex = 4
        Me.cmdApply.Text = "&Graph"
        Me.cmdApply.UseVisualStyleBackColor = False
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(84, 345)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(2, 1)
        Me.Picture1.TabIndex = 3
        Me.Picture1.TabStop = False
        '
        'cboColumn
        '
        Me.cboColumn.AddSelectedItemTextToCombo = True
        Me.cboColumn.AutoKeySearch = True
        Me.cboColumn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboColumn.BulkUpdate = False
        Me.cboColumn.CheckList = False
        Me.cboColumn.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me.cboColumn.Indented = False
        Me.cboColumn.Location = New System.Drawing.Point(187, 22)
        Me.cboColumn.MaxDropDownLines = 8
        Me.cboColumn.MaxListItems = 2147483647
        Me.cboColumn.MultiSelect = False
        Me.cboColumn.Name = "cboColumn"
        Me.cboColumn.Separator = ""
        Me.cboColumn.Size = New System.Drawing.Size(174, 22)
        Me.cboColumn.TabIndex = 9
        '
        '_lblSelect_0
        '
        Me._lblSelect_0.BackColor = System.Drawing.Color.Transparent
        Me._lblSelect_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblSelect_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblSelect_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelect.SetIndex(Me._lblSelect_0, CType(0, Short))
        Me._lblSelect_0.Location = New System.Drawing.Point(187, 7)
        Me._lblSelect_0.Name = "_lblSelect_0"
        Me._lblSelect_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblSelect_0.Size = New System.Drawing.Size(145, 13)
        Me._lblSelect_0.TabIndex = 2
        Me._lblSelect_0.Text = "Select column for the graph"
        '
        '_lblSelect_1
        '
        Me._lblSelect_1.BackColor = System.Drawing.Color.Transparent
        Me._lblSelect_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblSelect_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblSelect_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelect.SetIndex(Me._lblSelect_1, CType(1, Short))
        Me._lblSelect_1.Location = New System.Drawing.Point(8, 8)
        Me._lblSelect_1.Name = "_lblSelect_1"
        Me._lblSelect_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblSelect_1.Size = New System.Drawing.Size(123, 13)
        Me._lblSelect_1.TabIndex = 1
        Me._lblSelect_1.Text = "Select row for the graph"
        '
        'pnlSmallTool
        '
        Me.pnlSmallTool.Controls.Add(Me._cmdSmallTool_0)
        Me.pnlSmallTool.Controls.Add(Me._linSeparator_0)
        Me.pnlSmallTool.Controls.Add(Me._linSeparatorShadow_0)
        Me.pnlSmallTool.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSmallTool.Location = New System.Drawing.Point(0, 0)
        Me.pnlSmallTool.Name = "pnlSmallTool"
        Me.pnlSmallTool.Size = New System.Drawing.Size(592, 30)
        Me.pnlSmallTool.TabIndex = 5
        '
        '_cmdSmallTool_0
        '
        Me._cmdSmallTool_0.BackColor = System.Drawing.Color.Transparent
        Me._cmdSmallTool_0.ButtonStyle = GalraNo.Epm.Components.UI.ButtonStyleConstants.epmRoundedButton
        Me._cmdSmallTool_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdSmallTool_0.Font3D = GalraNo.Epm.Components.UI.Font3DConstants.None
        Me._cmdSmallTool_0.GroupAllowAllUp = False
        Me._cmdSmallTool_0.GroupNumber = 0
        Me._cmdSmallTool_0.Image = CType(resources.GetObject("_cmdSmallTool_0.Image"), System.Drawing.Image)
        Me._cmdSmallTool_0.Location = New System.Drawing.Point(4, 2)
        Me._cmdSmallTool_0.Name = "_cmdSmallTool_0"
        Me._cmdSmallTool_0.Picture = CType(resources.GetObject("_cmdSmallTool_0.Picture"), System.Drawing.Image)
        Me._cmdSmallTool_0.PictureAlignment = GalraNo.Epm.Components.UI.ControlAlignments.epmAlignCenter
        Me._cmdSmallTool_0.PictureDisabled = Nothing
        Me._cmdSmallTool_0.Size = New System.Drawing.Size(24, 24)
        Me._cmdSmallTool_0.TabIndex = 6
        Me._cmdSmallTool_0.TagVariant = Nothing
        Me._cmdSmallTool_0.UseVisualStyleBackColor = False
        Me._cmdSmallTool_0.Value = False
        '
        '_linSeparator_0
        '
        Me._linSeparator_0.BackColor = System.Drawing.SystemColors.ControlText
        Me.linSeparator.SetIndex(Me._linSeparator_0, CType(0, Short))
        Me._linSeparator_0.Location = New System.Drawing.Point(33, 2)
        Me._linSeparator_0.Name = "_linSeparator_0"
        Me._linSeparator_0.Size = New System.Drawing.Size(1, 25)
        Me._linSeparator_0.TabIndex = 7
        Me._linSeparator_0.Visible = False
        '
        '_linSeparatorShadow_0
        '
        Me._linSeparatorShadow_0.BackColor = System.Drawing.SystemColors.WindowText
        Me.linSeparatorShadow.SetIndex(Me._linSeparatorShadow_0, CType(0, Short))
        Me._linSeparatorShadow_0.Location = New System.Drawing.Point(76, 4)
        Me._linSeparatorShadow_0.Name = "_linSeparatorShadow_0"
        Me._linSeparatorShadow_0.Size = New System.Drawing.Size(1, 22)
        Me._linSeparatorShadow_0.TabIndex = 8
        Me._linSeparatorShadow_0.Visible = False
        '
        'chartRptGraph
        '
        Me.chartRptGraph.ChartXRotation = 45.0!
        Me.chartRptGraph.ChartYRotation = 0!
        Me.chartRptGraph.ChartZRotation = 0!
        Me.chartRptGraph.ChartColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(108, 162, 36), System.Drawing.Color.FromArgb(7, 108, 176), System.Drawing.Color.FromArgb(230, 190, 2), System.Drawing.Color.FromArgb(215, 0, 5), System.Drawing.Color.FromArgb(252, 122, 10)}
        Me.chartRptGraph.ChartLegend = 3
        Me.chartRptGraph.ChartType = 13
        Me.chartRptGraph.ChartZoom = 100.0!
        Me.chartRptGraph.DataSeries = Nothing
        Me.chartRptGraph.Loading = False
        Me.chartRptGraph.Location = New System.Drawing.Point(-3, 92)
        Me.chartRptGraph.Name = "chartRptGraph"
        Me.chartRptGraph.RowLabelColumn = -1
        Me.chartRptGraph.Size = New System.Drawing.Size(401, 383)
        Me.chartRptGraph.TabIndex = 8
        Me.chartRptGraph.ToggleWaitPicture = False
        Me.chartRptGraph.WaitPicture = Nothing
        '
        'frmRptGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(592, 423)
        Me.Controls.Add(Me.chartRptGraph)
        Me.Controls.Add(Me.pnlSelect)
        Me.Controls.Add(Me.pnlSmallTool)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(154, 165)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRptGraph"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Graphs"
        Me.pnlSelect.ResumeLayout(False)
        CType(Me.cboRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboColumn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSmallTool.ResumeLayout(False)
        CType(Me._cmdSmallTool_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linSeparatorShadow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chartRptGraph As GalraNo.Epm.Components.UI.NGEPMPieChart
#End Region
End Class
