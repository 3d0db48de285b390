Partial Class frmPracticePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	Public WithEvents cboLetterFinal As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboLetterDeliquent As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboLetterDefunct As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboLetterUnderpay As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboLetterMissed As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents _lblLabel_84 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_70 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_76 As System.Windows.Forms.Label
	Public WithEvents _lblBud13 As System.Windows.Forms.Label
	Public WithEvents _lblBud0 As System.Windows.Forms.Label
	Public WithEvents _lblBud1 As System.Windows.Forms.Label
	Public WithEvents _lblBud2 As System.Windows.Forms.Label
	Public WithEvents fraBudgetLetters As System.Windows.Forms.GroupBox
	Public WithEvents _spnData_2 As GalraNo.Epm.Components.UI.MITAREXSpinner
	Public WithEvents _spnData_3 As GalraNo.Epm.Components.UI.MITAREXSpinner
	Public WithEvents _spnData_16 As GalraNo.Epm.Components.UI.MITAREXSpinner
	Public WithEvents _spnData_18 As GalraNo.Epm.Components.UI.MITAREXSpinner
	Public WithEvents _lblLabel_89 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_88 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_48 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_47 As System.Windows.Forms.Label
	Public WithEvents _vsePracPref_6 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Public WithEvents _chkBillMod_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkBillMod_1 As System.Windows.Forms.CheckBox
	Public WithEvents chkSupZeroItmBill As System.Windows.Forms.CheckBox
	Public WithEvents _chkBillMod_0 As System.Windows.Forms.CheckBox
	Public WithEvents _optIBMode_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optIBMode_0 As System.Windows.Forms.RadioButton
	Public WithEvents fraIBMode As System.Windows.Forms.GroupBox
	Public WithEvents chkAutoItemBill As System.Windows.Forms.CheckBox
	Public WithEvents txtItemBillUD2 As System.Windows.Forms.TextBox
	Public WithEvents txtItemBillUD1 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _lblLabel_46 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_45 As System.Windows.Forms.Label
	Public WithEvents _vsePracPref_5 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Public WithEvents _chkInvoice_5 As System.Windows.Forms.CheckBox
	Public WithEvents _chkInvoice_4 As System.Windows.Forms.CheckBox
	Public WithEvents _chkInvoice_1 As System.Windows.Forms.CheckBox
	Public WithEvents txtInvUD2 As System.Windows.Forms.TextBox
	Public WithEvents _chkInvoice_3 As System.Windows.Forms.CheckBox
	Public WithEvents _chkInvoice_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkInvoice_0 As System.Windows.Forms.CheckBox
	Public WithEvents txtInvUD1 As System.Windows.Forms.TextBox
	Public WithEvents txtMinInvAmt As GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
	Public WithEvents cboInvoiceSort As GalraNo.Epm.Components.UI.MITAREXComboEx
#End Region
End Class
