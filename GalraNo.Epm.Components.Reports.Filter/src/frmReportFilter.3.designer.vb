Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	Public WithEvents chkTempTable As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents cmdDemote As MITAREXFpBtnArray
	Public WithEvents cmdDrill As MITAREXFpBtnArray
	Public WithEvents cmdPromote As MITAREXFpBtnArray
	
	Public WithEvents lblChargeAge As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblCustomField As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblCustomFilter As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblFilterField As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblTempTable As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linVerticalSep As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lstTempTable As MITAREXListBoxArray
	Public WithEvents optBadDebt As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optIndicator As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optStmt As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optUnapplied As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optUnposted As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents pnlIndicator As MITAREXPanelArray
	Public WithEvents spnAge As MITAREXSpinnerArray
	
	Public WithEvents txtCustomBool As MITAREXMaskedTextBoxExArray
	Public WithEvents txtCustomChar As MITAREXMaskedTextBoxExArray
	Public WithEvents txtCustomDate As MITAREXDateComboArray
	Public WithEvents txtCustomDecimal As MITAREXMaskedNumericBoxExArray
	Public WithEvents txtCustomInt As MITAREXMaskedNumericBoxExArray
	Public WithEvents txtCustomMoney As MITAREXMaskedCurrencyBoxExArray
	Public WithEvents txtCustomCharTo As MITAREXMaskedTextBoxExArray
	Public WithEvents txtCustomDateTo As MITAREXDateComboArray
	Public WithEvents txtCustomDecimalTo As MITAREXMaskedNumericBoxExArray
	Public WithEvents txtCustomIntTo As MITAREXMaskedNumericBoxExArray
	Public WithEvents txtCustomMoneyTo As MITAREXMaskedCurrencyBoxExArray
	Public WithEvents txtCustomDateTime As MITAREXDateComboArray
	Public WithEvents txtCustomDateTimeTo As MITAREXDateComboArray
	Public WithEvents txtFilterEndDate As MITAREXDateComboArray
	
End Class
