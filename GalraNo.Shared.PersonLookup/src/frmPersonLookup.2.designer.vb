Partial Class frmPersonLookup
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	Public WithEvents txtMothMaidName As System.Windows.Forms.TextBox
	Public WithEvents _imgBolt_5 As System.Windows.Forms.PictureBox
	Public WithEvents _lblLabel_45 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_43 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_42 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_41 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_40 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_39 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_38 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_37 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_36 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_35 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_34 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_33 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_31 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_30 As System.Windows.Forms.Label
    Public WithEvents _vseSearch_2 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Public WithEvents tabEMPI As GalraNo.Epm.Components.UI.MITAREXTabControl
	Public WithEvents fraEMPI As System.Windows.Forms.GroupBox
    Public WithEvents txtPolicyNbr As System.Windows.Forms.TextBox
    Public WithEvents _optOrders_3 As System.Windows.Forms.RadioButton
	Public WithEvents txtOrdEndDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents txtOrdStartDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents _optOrders_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optOrders_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optOrders_0 As System.Windows.Forms.RadioButton
	Public WithEvents cboJobType As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents _lblLabel_22 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_21 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_20 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_19 As System.Windows.Forms.Label
	Public WithEvents fraOrders As System.Windows.Forms.GroupBox
	Public WithEvents txtHomePhone As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtSSN As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents chkRelations As System.Windows.Forms.CheckBox
    Public WithEvents txtExternalID As System.Windows.Forms.TextBox
	Public WithEvents cmdProvider As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents txtProvider As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtApptDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents txtRoom As System.Windows.Forms.TextBox
	Public WithEvents txtMedRec As System.Windows.Forms.TextBox
	Public WithEvents txtCity As System.Windows.Forms.TextBox
	Public WithEvents txtLast As System.Windows.Forms.TextBox
	Public WithEvents txtFirst As System.Windows.Forms.TextBox
	Public WithEvents txtMiddle As System.Windows.Forms.TextBox
	Public WithEvents txtPrev As System.Windows.Forms.TextBox
	Public WithEvents txtMaidenName As System.Windows.Forms.TextBox
	Public WithEvents chkExpired As System.Windows.Forms.CheckBox
	Public WithEvents txtBirthDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents cboSex As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboViewBy As GalraNo.Epm.Components.UI.MITAREXComboEx
#End Region 
End Class
