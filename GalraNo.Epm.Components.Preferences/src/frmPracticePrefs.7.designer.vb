Partial Class frmPracticePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	Public WithEvents cboVis2Acct_credit As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboVis2Acct_debit As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboAppAcctDeb As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboAppAcctCr As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboAppVisDeb As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboAppVisCr As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents _lblLabel_53 As System.Windows.Forms.Label
	Public WithEvents _Line1_17 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _lblInfo_13 As System.Windows.Forms.Label
	Public WithEvents _Line1_14 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _lblInfo_12 As System.Windows.Forms.Label
	Public WithEvents _lblPreList_0 As System.Windows.Forms.Label
	Public WithEvents _lblPreList_1 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_52 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_51 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_13 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_19 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_20 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_21 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_27 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_28 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_49 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_50 As System.Windows.Forms.Label
	Public WithEvents _vsePracPref_8 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Public WithEvents cboBudgetTypeDefault As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents txtMinPay As GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
	Public WithEvents txtPercentOfSelfPay As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _spnData_17 As GalraNo.Epm.Components.UI.MITAREXSpinner
	Public WithEvents _lblLabel_81 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_78 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_80 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_79 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_77 As System.Windows.Forms.Label
	Public WithEvents _fraBud0 As System.Windows.Forms.GroupBox
	Public WithEvents cboLetterFirst As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboLetterNormal As GalraNo.Epm.Components.UI.MITAREXComboEx
End Class
