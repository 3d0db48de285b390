Partial Class frmEnterprisePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public WithEvents txtAppName As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents _lblStoredProc_4 As System.Windows.Forms.Label
    Public WithEvents _lblStoredProc_0 As System.Windows.Forms.Label
    Public WithEvents tabEntity As GalraNo.Epm.Components.UI.MITAREXTabControl
    Public WithEvents chkShowDur As System.Windows.Forms.CheckBox
    Public WithEvents chkEntCaseMgmt As System.Windows.Forms.CheckBox
    Public WithEvents chkReqHOH As System.Windows.Forms.CheckBox
    Public WithEvents chkReqTribalClassification As System.Windows.Forms.CheckBox
    Public WithEvents chkReqIHSEligStatus As System.Windows.Forms.CheckBox
    Public WithEvents chkReqFamilyInfo As System.Windows.Forms.CheckBox
    Public WithEvents chkReqDecendancy As System.Windows.Forms.CheckBox
    Public WithEvents chkReqVeteranStatus As System.Windows.Forms.CheckBox
    Public WithEvents sprClientDefined As GalraNo.Epm.Components.UI.MITAREXSpread
    Public WithEvents imgCheck As System.Windows.Forms.PictureBox
    Public WithEvents lblClientDefined As System.Windows.Forms.Label
    Public WithEvents chkAllowDemogExEdit As System.Windows.Forms.CheckBox
    Public WithEvents lblLockInterval As System.Windows.Forms.Label
    Friend WithEvents sprCCProcessing As UI.MITAREXSpread
    Public WithEvents chkCCProcessing As System.Windows.Forms.CheckBox
    Friend WithEvents txtLockInterval As UI.MITAREXMaskedLongBoxEx
    Public WithEvents _vsEntity_7 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lblDefPricingRegionLib As System.Windows.Forms.Label
    Public WithEvents cboDefPricingRegionLib As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblDefPricingRegionSelfPay As System.Windows.Forms.Label
    Public WithEvents cboDefPricingRegionSelfPay As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents chkEnableAdvSim As System.Windows.Forms.CheckBox
    Public WithEvents txtUserDefinedPrice2 As UI.MITAREXMaskedTextBoxEx
    Public WithEvents Label2 As Label
    Public WithEvents txtUserDefinedPrice1 As UI.MITAREXMaskedTextBoxEx
    Public WithEvents Label1 As Label
    Public WithEvents chkBatchTransaction As CheckBox
    Public WithEvents txtBatchTransaction As UI.MITAREXMaskedTextBoxEx
    Public WithEvents lblBatchTransaction As Label
    Public WithEvents lblInsuranceClientDef As Label
    Friend WithEvents sprInsuranceClientDef As UI.MITAREXSpread
    Public WithEvents chkRSMClientOnly As CheckBox
    Public WithEvents chkRSMServerClient As CheckBox
    Public WithEvents txtImmQuerySerUrl As TextBox
    Public WithEvents Label3 As Label
    Public WithEvents txtTaskSubGrp1 As TextBox
    Public WithEvents lblTaskSub1 As Label
End Class
