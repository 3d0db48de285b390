Partial Class frmAMIns
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	Public WithEvents txtActivateDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents txtExpDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents txtEffDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents _lblLabel_15 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_14 As System.Windows.Forms.Label
	Public WithEvents fraActivation As System.Windows.Forms.GroupBox
	Public WithEvents chkEmployer As System.Windows.Forms.CheckBox
	Public WithEvents chkNotify As System.Windows.Forms.CheckBox
	Public WithEvents chkPrecert As System.Windows.Forms.CheckBox
	Public WithEvents chkVerify As System.Windows.Forms.CheckBox
	Public WithEvents txtPracCoPay As GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
	Public WithEvents cboPracCopayAmt As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents chkPracNotify As System.Windows.Forms.CheckBox
	Public WithEvents chkPracPrecert As System.Windows.Forms.CheckBox
	Public WithEvents chkPracVerify As System.Windows.Forms.CheckBox
	Public WithEvents _optPracCopayType_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optPracCopayType_0 As System.Windows.Forms.RadioButton
	Public WithEvents txtPracDeductible As GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
	Public WithEvents txtPracCopayPercent As GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx
	Public WithEvents _lblLabel_34 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_35 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_36 As System.Windows.Forms.Label
	Public WithEvents fraPracticeLevel As System.Windows.Forms.GroupBox
	Public WithEvents cmdDrill As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents txtPolicyNbr As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtGroupName As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtContact_Last As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtGroupNbr As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtPlanName As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtPlanNbr As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtContactPhone As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtContactExt As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtContactFax As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtEmail As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents cboSigSource As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents txtCopayPercent As GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx
	Public WithEvents txtCoPay As GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
#End Region
End Class
