Partial Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	Public WithEvents txtCustomMoney As GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxExArray
	Public WithEvents txtMFilter As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
	Public WithEvents txtObservValue As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
	Public WithEvents txtTask As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
	Public WithEvents vscrSearch As Microsoft.VisualBasic.Compatibility.VB6.VScrollBarArray
	Public WithEvents vseTab As GalraNo.Epm.Components.UI.MITAREXTabPageArray
End Class
