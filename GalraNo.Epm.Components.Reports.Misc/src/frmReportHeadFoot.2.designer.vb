Partial Class frmReportHeadFoot
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public WithEvents cboHeaderDateTime As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents fraHeader As System.Windows.Forms.GroupBox
    Public WithEvents chkFooter As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents chkHeader As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents optFooterCenter As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optFooterLeft As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optFooterRight As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optHeaderCenter As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optHeaderLeft As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optHeaderRight As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents pnlFooterOptions As Microsoft.VisualBasic.Compatibility.VB6.PanelArray
    Public WithEvents pnlHeaderOptions As Microsoft.VisualBasic.Compatibility.VB6.PanelArray
End Class
