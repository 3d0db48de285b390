<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> 
Partial Class frmRptDesigner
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
	Public WithEvents cmdFlow As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents cmdArrow As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _linResize_1 As System.Windows.Forms.Label
	Public WithEvents _linResize_0 As System.Windows.Forms.Label
	Public WithEvents picResize As System.Windows.Forms.Panel
	Public WithEvents sprReport As GalraNo.Epm.Components.UI.MITAREXSpread
	Public WithEvents sprHeader As GalraNo.Epm.Components.UI.MITAREXSpread
	Public WithEvents pnlReport As System.Windows.Forms.Panel
	Public WithEvents sprExport As GalraNo.Epm.Components.UI.MITAREXSpread
	Public WithEvents _linSeparatorShadow_0 As System.Windows.Forms.Label
	Public WithEvents _linSeparator_0 As System.Windows.Forms.Label
	Public WithEvents _cmdSmallTool_0 As GalraNo.Epm.Components.UI.MITAREXToolButton
	Public WithEvents pnlSmallTool As System.Windows.Forms.Panel
	Public WithEvents imgIcon As System.Windows.Forms.PictureBox
	Public WithEvents cmdSmallTool As GalraNo.Epm.Components.UI.MITAREXToolButtonArray
	Public WithEvents linResize As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linSeparator As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linSeparatorShadow As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Friend WithEvents picPointerLeft As System.Windows.Forms.PictureBox
	Friend WithEvents picPointerRight As System.Windows.Forms.PictureBox
#End Region 
End Class
