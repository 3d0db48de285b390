Partial Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public WithEvents cboServiceItemLib As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboPatSIMExc As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboDiagCodeLib As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboClaimEditsLib As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboClaimPrintLib As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _lblLabel_60 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_33 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_18 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_38 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_37 As System.Windows.Forms.Label
    Public WithEvents fraLibDefaults As System.Windows.Forms.GroupBox
    Public WithEvents txtNYHCRASurSIM As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents txtNYHCRASurSIMDesc As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents _lblLabel_66 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_67 As System.Windows.Forms.Label
    Public WithEvents _vsePracPref_18 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents chkPatPayBudget As System.Windows.Forms.CheckBox
    Public WithEvents chkPatPayDesc As System.Windows.Forms.CheckBox
    Public WithEvents chkPatPayBadDebt As System.Windows.Forms.CheckBox
    Public WithEvents cboPatPayTransCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _lblLabel_10 As System.Windows.Forms.Label
    Public WithEvents _fraERA_1 As System.Windows.Forms.GroupBox
    Public WithEvents _vsePracPref_17 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents sprContractEdits As GalraNo.Epm.Components.UI.MITAREXSpread
    Public WithEvents _cmdContractEditPromote_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdContractEditDemote_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdContractEditPromote_1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdContractEditDemote_1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _vsePracPref_16 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents sprPeopleProvider As GalraNo.Epm.Components.UI.MITAREXSpread
    Public WithEvents _lblInfo_16 As System.Windows.Forms.Label
    Public WithEvents _vsePracPref_15 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents sprTasks As GalraNo.Epm.Components.UI.MITAREXSpread
    Public WithEvents _lblLabel_69 As System.Windows.Forms.Label
    Public WithEvents _vsePracPref_14 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents _chkFeeTicket_3 As System.Windows.Forms.CheckBox
    Public WithEvents _optFeeTicketEnc_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optFeeTicketEnc_0 As System.Windows.Forms.RadioButton
    Public WithEvents _fraFeeTicket_4 As System.Windows.Forms.GroupBox
    Public WithEvents _optFeeTicketAppt_0 As System.Windows.Forms.RadioButton
    Public WithEvents _optFeeTicketAppt_1 As System.Windows.Forms.RadioButton
    Public WithEvents _fraFeeTicket_3 As System.Windows.Forms.GroupBox
    Public WithEvents _chkFeeTicket_4 As System.Windows.Forms.CheckBox
End Class
