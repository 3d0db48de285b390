Partial Class frmAMEmployer
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	Public WithEvents txtFax As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtContactPhone As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtZip As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents cboCountry As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboCounty As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboState As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents txtEmpPhone As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtEmpPhoneExt As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtSecContactExt As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtSecContactPhone As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents optCorporateAddress As System.Windows.Forms.RadioButton
	Public WithEvents _lblLabel_2 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_4 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_3 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_10 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_9 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_8 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_1 As System.Windows.Forms.Label
	Public WithEvents _linLine_0 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _linLine_1 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _lblLabel_11 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_15 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_17 As System.Windows.Forms.Label
	Public WithEvents lblCounty As System.Windows.Forms.Label
	Public WithEvents lblCountry As System.Windows.Forms.Label
	Public WithEvents _lblLabel_5 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_6 As System.Windows.Forms.Label
	Public WithEvents lblEmpPhone As System.Windows.Forms.Label
	Public WithEvents lblEmpExt As System.Windows.Forms.Label
	Public WithEvents lblTypeBus As System.Windows.Forms.Label
	Public WithEvents lblNote As System.Windows.Forms.Label
	Public WithEvents _lblLabel_7 As System.Windows.Forms.Label
	Public WithEvents _linLine_2 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _linLine_3 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _lblLabel_12 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_13 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_14 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_16 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_18 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_19 As System.Windows.Forms.Label
	Public WithEvents _linLine_4 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _linLine_5 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents fraEmpInfo As System.Windows.Forms.GroupBox
	Public WithEvents txtEmployer As System.Windows.Forms.TextBox
	Public WithEvents chkPrimaryInd As System.Windows.Forms.CheckBox
	Public WithEvents txtRetiredDt As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents cboEmpStatus As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboOccupation As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents txtWorkPhone As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtWorkPhoneExt As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _lblLabel_20 As System.Windows.Forms.Label
#End Region 
End Class
