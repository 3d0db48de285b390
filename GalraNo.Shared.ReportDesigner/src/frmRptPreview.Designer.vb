Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Printer

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRptPreview
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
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
    Public WithEvents vsPrinter As GalraNo.Epm.Components.Printer.MITAREXPrintControl
    Public WithEvents _linSeparatorShadow_0 As System.Windows.Forms.Label
    Public WithEvents _linSeparator_0 As System.Windows.Forms.Label
    Public WithEvents _cmdSmallTool_0 As GalraNo.Epm.Components.UI.MITAREXToolButton
    Public WithEvents pnlSmallTool As System.Windows.Forms.Panel
    Public WithEvents cmdSmallTool As GalraNo.Epm.Components.UI.MITAREXToolButtonArray
	Public WithEvents linSeparator As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linSeparatorShadow As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRptPreview))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
Me.vsPrinter = New GalraNo.Epm.Components.Printer.MITAREXPrintControl
Me.pnlSmallTool = New System.Windows.Forms.Panel
Me._linSeparatorShadow_0 = New System.Windows.Forms.Label
Me._linSeparator_0 = New System.Windows.Forms.Label
Me._cmdSmallTool_0 = New GalraNo.Epm.Components.UI.MITAREXToolButton
Me.linSeparator = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
Me.linSeparatorShadow = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
Me.imgIcon = New System.Windows.Forms.PictureBox
CType(Me.vsPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
Me.pnlSmallTool.SuspendLayout()
CType(Me._cmdSmallTool_0, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.linSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.linSeparatorShadow, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'vsPrinter
'
Me.vsPrinter.AutoRtf = False
Me.vsPrinter.BackgroundColor = System.Drawing.Color.Empty
Me.vsPrinter.Dock = System.Windows.Forms.DockStyle.Fill
Me.vsPrinter.Error = GalraNo.Epm.Components.Printer.MITAREXPrintControl.PrinterErrorSettings.pceDisplayMessage
Me.vsPrinter.Left_Renamed = 0
Me.vsPrinter.Location = New System.Drawing.Point(0, 31)
Me.vsPrinter.Name = "vsPrinter"
Me.vsPrinter.NavBar = GalraNo.Epm.Components.Printer.MITAREXPrintControl.NavBarSettings.pnbNone
Me.vsPrinter.Size = New System.Drawing.Size(832, 613)
Me.vsPrinter.TabIndex = 0
Me.vsPrinter.Top_Renamed = 0
Me.vsPrinter.ZoomMode = 0
'
'pnlSmallTool
'
Me.pnlSmallTool.Controls.Add(Me._linSeparatorShadow_0)
Me.pnlSmallTool.Controls.Add(Me._linSeparator_0)
Me.pnlSmallTool.Controls.Add(Me._cmdSmallTool_0)
Me.pnlSmallTool.Dock = System.Windows.Forms.DockStyle.Top
Me.pnlSmallTool.Location = New System.Drawing.Point(0, 0)
Me.pnlSmallTool.Name = "pnlSmallTool"
Me.pnlSmallTool.Size = New System.Drawing.Size(832, 31)
Me.pnlSmallTool.TabIndex = 1
'
'_linSeparatorShadow_0
'
Me._linSeparatorShadow_0.BackColor = System.Drawing.SystemColors.WindowText
Me.linSeparatorShadow.SetIndex(Me._linSeparatorShadow_0, CType(0, Short))
Me._linSeparatorShadow_0.Location = New System.Drawing.Point(76, 4)
Me._linSeparatorShadow_0.Name = "_linSeparatorShadow_0"
Me._linSeparatorShadow_0.Size = New System.Drawing.Size(1, 22)
Me._linSeparatorShadow_0.TabIndex = 0
Me._linSeparatorShadow_0.Visible = False
'
'_linSeparator_0
'
Me._linSeparator_0.BackColor = System.Drawing.SystemColors.ControlText
Me.linSeparator.SetIndex(Me._linSeparator_0, CType(0, Short))
Me._linSeparator_0.Location = New System.Drawing.Point(33, 2)
Me._linSeparator_0.Name = "_linSeparator_0"
Me._linSeparator_0.Size = New System.Drawing.Size(1, 25)
Me._linSeparator_0.TabIndex = 1
Me._linSeparator_0.Visible = False
'
'_cmdSmallTool_0
'
Me._cmdSmallTool_0.BackColor = System.Drawing.Color.Transparent
Me._cmdSmallTool_0.ButtonStyle = GalraNo.Epm.Components.UI.ButtonStyleConstants.scNormalButtonStyle
Me._cmdSmallTool_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me._cmdSmallTool_0.Font3D = GalraNo.Epm.Components.UI.Font3DConstants.sc3DNone
Me._cmdSmallTool_0.GroupAllowAllUp = False
Me._cmdSmallTool_0.GroupNumber = 0
Me._cmdSmallTool_0.Image = CType(resources.GetObject("_cmdSmallTool_0.Image"), System.Drawing.Image)
Me._cmdSmallTool_0.Location = New System.Drawing.Point(4, 2)
Me._cmdSmallTool_0.Name = "_cmdSmallTool_0"
Me._cmdSmallTool_0.Picture = CType(resources.GetObject("_cmdSmallTool_0.Picture"), System.Drawing.Image)
Me._cmdSmallTool_0.PictureAlignment = GalraNo.Epm.Components.UI.ControlAlignments.scTopLeftWithScale
Me._cmdSmallTool_0.PictureDisabled = Nothing
Me._cmdSmallTool_0.Size = New System.Drawing.Size(24, 24)
Me._cmdSmallTool_0.TabIndex = 2
Me._cmdSmallTool_0.TagVariant = Nothing
Me._cmdSmallTool_0.UseVisualStyleBackColor = False
Me._cmdSmallTool_0.Value = False
'
'imgIcon
'
Me.imgIcon.Cursor = System.Windows.Forms.Cursors.Default
Me.imgIcon.Location = New System.Drawing.Point(785, 585)
Me.imgIcon.Name = "imgIcon"
Me.imgIcon.Size = New System.Drawing.Size(35, 35)
Me.imgIcon.TabIndex = 11
Me.imgIcon.TabStop = False
'
'frmRptPreview
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.SystemColors.Control
Me.ClientSize = New System.Drawing.Size(832, 644)
Me.Controls.Add(Me.imgIcon)
Me.Controls.Add(Me.vsPrinter)
Me.Controls.Add(Me.pnlSmallTool)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Location = New System.Drawing.Point(320, 110)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "frmRptPreview"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowInTaskbar = False
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
Me.Text = "Report Preview"
CType(Me.vsPrinter, System.ComponentModel.ISupportInitialize).EndInit()
Me.pnlSmallTool.ResumeLayout(False)
CType(Me._cmdSmallTool_0, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.linSeparator, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.linSeparatorShadow, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

End Sub
	Public WithEvents imgIcon As System.Windows.Forms.PictureBox
#End Region 
End Class
